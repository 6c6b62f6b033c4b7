/*
 * Rounds a value up to a coarse figure built from its first significant digit, adding half-steps
 * toward a limit and keeping the sign. RoundToSignificantDigit uses the value itself as the limit.
 * CompareAbsolute judges by magnitude, and treats equal magnitudes as reached only in Inclusive
 * mode.
 */
using System;
using System.Globalization;

//---------- SCALING UTILITIES ----------

internal sealed class SignificantDigitRounder
{
	public static double RoundToSignificantDigit(double d, RoundingMode mode)
	{
		return RoundToSignificant(d, d, mode);
	}

	private static int CompareAbsolute(double dx, double dy, RoundingMode mode)
	{
		double dAbsy = Math.Abs(dy);
		double dAbsx = Math.Abs(dx);

		if (mode == RoundingMode.Inclusive && dAbsx == dAbsy)
			return 0;

		return dAbsx > dAbsy ? 1 : -1;
	}

	public static double RoundToSignificant(double d, double dMax, RoundingMode mode)
	{
		// d must not lie beyond dMax: 5 with limit 3 throws, as does 5 with limit -10.
		if ((d > 0 && d > dMax) || (d < 0 && d < dMax))
			throw new System.ArgumentException();

		if (d == 0)
			return (RoundingMode.Inclusive == mode)
				? 0
				: 100;

		int pow = DesignerUtilities.FirstDigitPlace(Math.Abs(d));

		string absText = string.Format(CultureInfo.InvariantCulture, "{0}", Math.Abs(d));
		int firstDigit = 0;

		foreach (char digit in absText)
		{
			if (digit == '0' || digit == '.')
				continue;

			firstDigit = Int32.Parse(digit.ToString(CultureInfo.InvariantCulture));
			break;
		}

		// When place works out to 3, number is the first digit times 100 and halfStep is 50. For
		// 345 with limit 345, 300 becomes 350, which exceeds the limit, so 350 is returned.
		int place = (pow < 0) ? pow + 1 : pow;

		double halfStep = Math.Pow(10.0, (double) (place - 2)) * 5.0;
		double number = firstDigit * Math.Pow(10.0, (double) (place - 1));

		if (CompareAbsolute(number, dMax, mode) < 0)
			number += halfStep;
		if (CompareAbsolute(number, dMax, mode) < 0)
			number += halfStep;

		return number * Math.Sign(d);
	}
}
