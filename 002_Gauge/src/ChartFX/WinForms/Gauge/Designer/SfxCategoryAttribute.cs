using System;
using System.ComponentModel;

namespace ChartFX.WinForms.Gauge.Designer
{
	/// <summary>Puts a gauge property in one of the gauge's property grid categories.</summary>
	[AttributeUsage(AttributeTargets.All)]
	internal sealed class SfxCategoryAttribute : CategoryAttribute
	{
		public SfxCategoryAttribute(SfxCategoryType category) : base(category.ToString())
		{
		}
	}
}
