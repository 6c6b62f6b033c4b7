/*
 * Helpers that convert OLE Automation date numbers to DateTime and test strings for null or empty.
 */
using System;

internal class LicenseUtil
{
	internal static DateTime ToDateTime(double value)
	{
		return DateTime.FromOADate(value);
	}

	internal static bool IsBlank(string value)
	{
		return value == null || value == string.Empty;
	}
}
