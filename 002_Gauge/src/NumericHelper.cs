using System;

/// <summary>
/// Finds the power of ten a number rounds to, as the place of its first significant digit.
/// </summary>
internal sealed class NumericHelper
{
	private readonly double value;

	public NumericHelper(double value)
	{
		this.value = value;
	}

	/// <summary>
	/// The place of the first significant digit: the count of digits before the point for numbers
	/// of 1 and more (42 gives 2), minus one less the count of zeros after the point below 1 (0.42
	/// gives -1, 0.0042 gives -3); zero gives 0.
	/// </summary>
	public int FirstDigitPlace()
	{
		double magnitude = Math.Abs(this.value);
		if (magnitude == 0.0 || double.IsNaN(magnitude) || double.IsInfinity(magnitude))
		{
			return 0;
		}
		int exponent = (int)Math.Floor(Math.Log10(magnitude) + 1e-9);
		return magnitude >= 1.0 ? exponent + 1 : exponent;
	}
}
