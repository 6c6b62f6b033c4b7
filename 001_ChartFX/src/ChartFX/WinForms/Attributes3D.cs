using System;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The chart's 3D view: on or off, oblique or rotated by the X and Y angles, with perspective, depth, shadow
	/// and series clustered one behind the other.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class Attributes3D : IRequiresAmbient, IPersistable
	{
		private IAmbient ambient;
		private bool enabled;
		private bool rotated;
		private bool cluster;
		private int angleX = 30;
		private int angleY = 45;
		private int perspective;
		private int depth;
		private Shadow shadow = Shadow.Fixed;

		public Attributes3D(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		private void Repaint()
		{
			if (ambient != null)
				ambient.Repaint(RepaintFlags.All);
		}

		[DefaultValue(false)]
		public bool Enabled
		{
			get { return enabled; }
			set { enabled = value; Repaint(); }
		}

		/// <summary>True for a view turned by AngleX and AngleY; false for the oblique view.</summary>
		[DefaultValue(false)]
		public bool Rotated
		{
			get { return rotated; }
			set { rotated = value; Repaint(); }
		}

		/// <summary>True when the series stand one behind the other instead of side by side.</summary>
		[DefaultValue(false)]
		public bool Cluster
		{
			get { return cluster; }
			set { cluster = value; Repaint(); }
		}

		/// <summary>The turn about the horizontal axis, in degrees 0..359.</summary>
		[DefaultValue(30)]
		public int AngleX
		{
			get { return angleX; }
			set { angleX = AngleMath.NormalizeDegrees(value); Repaint(); }
		}

		/// <summary>The turn about the vertical axis, in degrees 0..359.</summary>
		[DefaultValue(45)]
		public int AngleY
		{
			get { return angleY; }
			set { angleY = AngleMath.NormalizeDegrees(value); Repaint(); }
		}

		[DefaultValue(0)]
		public int Perspective
		{
			get { return perspective; }
			set { perspective = value; Repaint(); }
		}

		/// <summary>The depth of the chart as a percentage of its width; 0 leaves it to the gallery.</summary>
		[DefaultValue(0)]
		public int Depth
		{
			get { return depth; }
			set { depth = value; Repaint(); }
		}

		[DefaultValue(Shadow.Fixed)]
		public Shadow Shadow
		{
			get { return shadow; }
			set { shadow = value; Repaint(); }
		}

		/// <summary>Where the silhouette of a horizontal round shape starts on its end ellipse: a quarter turn past
		/// the X angle, as the vertical ones start at minus the Y angle.</summary>
		internal int CombinedAngle
		{
			get { return 90 + angleX; }
		}

		/// <summary>A copy of the view, not tied to the chart.</summary>
		internal Attributes3D CloneView()
		{
			Attributes3D copy = (Attributes3D)MemberwiseClone();
			copy.ambient = null;
			return copy;
		}

		/// <summary>Turns a point about the centre (y up): by AngleY about the vertical axis, then by AngleX about the
		/// horizontal one.</summary>
		internal void Rotate(ref Point3D point)
		{
			double ay = AngleMath.ToRad(angleY);
			double ax = AngleMath.ToRad(angleX);
			double x = point.x * Math.Cos(ay) + point.z * Math.Sin(ay);
			double z = -point.x * Math.Sin(ay) + point.z * Math.Cos(ay);
			double y = point.y * Math.Cos(ax) - z * Math.Sin(ax);
			z = point.y * Math.Sin(ax) + z * Math.Cos(ax);
			point.x = (int)Math.Round(x);
			point.y = (int)Math.Round(y);
			point.z = (int)Math.Round(z);
		}

		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			ps.Serialize("Enabled", ref enabled, false);
			ps.Serialize("Rotated", ref rotated, false);
			ps.Serialize("Cluster", ref cluster, false);
			ps.Serialize("AngleX", ref angleX, 30);
			ps.Serialize("AngleY", ref angleY, 45);
			ps.Serialize("Perspective", ref perspective, 0);
			ps.Serialize("Depth", ref depth, 0);
			shadow = (Shadow)ps.Serialize("Shadow", shadow, Shadow.Fixed);
		}
	}
}
