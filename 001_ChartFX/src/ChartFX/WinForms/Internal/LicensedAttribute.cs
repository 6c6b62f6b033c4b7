/*
 * Class-level attribute carrying one string, which GetValue returns as an empty string instead of
 * null.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	[AttributeUsage(AttributeTargets.Class)]
	internal sealed class LicensedAttribute : Attribute
	{
		public string GetValue()
		{
			if (this.ahr != null)
			{
				return this.ahr;
			}
			return string.Empty;
		}
		private readonly string ahr;
		public LicensedAttribute(string A_0)
		{
			this.ahr = A_0;
		}
	}
}
