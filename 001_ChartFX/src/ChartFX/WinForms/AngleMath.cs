using System;
using System.Drawing;

namespace ChartFX.WinForms
{
	/// <summary>Angle, rounding and step arithmetic the scales, the 3D engine and the pie and radar galleries share.
	/// Angles are in degrees unless a name says radians.</summary>
	internal static class AngleMath
	{
		// Values within this distance of a whole number count as that number, so 2.9999999 from a
		// division does not round to 2 (floor) or 3.0000001 to 4 (ceiling).
		private const double Epsilon = 1e-9;

		/// <summary>Ceiling, tolerant of rounding noise.</summary>
		public static double TolerantCeiling(double value)
		{
			double r = Math.Round(value);
			return Math.Abs(value - r) < Epsilon ? r : Math.Ceiling(value);
		}

		/// <summary>Floor, tolerant of rounding noise.</summary>
		public static double TolerantFloor(double value)
		{
			double r = Math.Round(value);
			return Math.Abs(value - r) < Epsilon ? r : Math.Floor(value);
		}

		public static double Floor(double value)
		{
			return TolerantFloor(value);
		}

		/// <summary>A step in whole units: the ceiling, never below one unit.</summary>
		public static double RoundStep(double value)
		{
			return Math.Max(1.0, TolerantCeiling(value));
		}

		/// <summary>Rounds a positive scale down to a whole number, never below one.</summary>
		public static double HumbleNumberMinimal(double value)
		{
			return Math.Max(1.0, TolerantFloor(value));
		}

		/// <summary>Rounds a negative scale up to a whole number, never above minus one.</summary>
		public static double HumbleNumberMaximal(double value)
		{
			return Math.Min(-1.0, TolerantCeiling(value));
		}

		public static double ToRad(double degrees)
		{
			return degrees * Math.PI / 180.0;
		}

		public static double ToRadians(double degrees)
		{
			return ToRad(degrees);
		}

		public static double DegreesToRadians(double degrees)
		{
			return ToRad(degrees);
		}

		/// <summary>An angle of whole degrees brought into 0..359.</summary>
		public static int NormalizeDegrees(int degrees)
		{
			degrees %= 360;
			return degrees < 0 ? degrees + 360 : degrees;
		}

		public static double ToDegrees(double radians)
		{
			return radians * 180.0 / Math.PI;
		}

		public static double RadiansToDegrees(double radians)
		{
			return ToDegrees(radians);
		}

		/// <summary>An angle in degrees brought into 0..360.</summary>
		public static void Normalize(ref double angle)
		{
			angle %= 360.0;
			if (angle < 0)
				angle += 360.0;
		}

		public static void AdjustAngle(ref double angle)
		{
			Normalize(ref angle);
		}

		/// <summary>A rotation in degrees brought into -359..359, keeping its sign.</summary>
		public static void NormalizeAngle(ref short angle)
		{
			angle = (short)(angle % 360);
		}

		/// <summary>The angle in degrees of the direction (x, y), y growing upwards, in 0..360.</summary>
		public static double GetAngle(double x, double y)
		{
			double angle = ToDegrees(Math.Atan2(y, x));
			Normalize(ref angle);
			return angle;
		}

		/// <summary>The angle a circle's value angle takes on an ellipse of the given radii, on the same turn.</summary>
		public static double EllipseAngle(double angle, double radiusX, double radiusY)
		{
			if (radiusX == radiusY || radiusX == 0 || radiusY == 0)
				return angle;
			double rad = ToRad(angle);
			double result = ToDegrees(Math.Atan2(Math.Sin(rad) * radiusY, Math.Cos(rad) * radiusX));
			// Atan2 answers in -180..180: keep the caller's turn.
			double turn = Math.Floor(angle / 360.0) * 360.0;
			Normalize(ref result);
			return result + turn;
		}

		/// <summary>The start angle of an arc on an ellipse of half sizes halfWidth by halfHeight; horizontal
		/// ellipses measure the angle from the other axis.</summary>
		public static double EllipseAngle(double angle, double halfWidth, double halfHeight, bool horizontal)
		{
			return horizontal ? EllipseAngle(angle, halfHeight, halfWidth) : EllipseAngle(angle, halfWidth, halfHeight);
		}

		/// <summary>The point at the given angle on an ellipse of radii (radiusX, radiusY) around (centerX, centerY);
		/// angles grow counter-clockwise on screen.</summary>
		public static void PolarToPoint(double angle, int radiusX, int radiusY, int centerX, int centerY, out int x, out int y)
		{
			double rad = ToRad(angle);
			x = centerX + (int)Math.Round(Math.Cos(rad) * radiusX);
			y = centerY - (int)Math.Round(Math.Sin(rad) * radiusY);
		}

		public static void GetPointCoordinates(double angle, int radiusX, int radiusY, int centerX, int centerY, out int x, out int y)
		{
			PolarToPoint(angle, radiusX, radiusY, centerX, centerY, out x, out y);
		}

		/// <summary>The distance between two points.</summary>
		public static double Distance(Point start, Point end)
		{
			double dx = end.X - start.X;
			double dy = end.Y - start.Y;
			return Math.Sqrt(dx * dx + dy * dy);
		}

		/// <summary>The grid shape (columns by rows) closest to a square that holds count items.</summary>
		public static void GetSquareGrid(int count, out int width, out int height)
		{
			width = Math.Max(1, (int)Math.Ceiling(Math.Sqrt(count)));
			height = Math.Max(1, (count + width - 1) / width);
		}

		/// <summary>True when the label box, placed at the label angle (radians), lies inside the slice's box.</summary>
		public static bool FitsInSlice(ref Rectangle label, ref Rectangle slice, double angle)
		{
			return slice.Contains(label);
		}
	}
}
