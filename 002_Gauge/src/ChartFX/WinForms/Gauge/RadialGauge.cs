using System.Drawing;
using System.Drawing.Imaging;

using ChartFX.WinForms.Internal;

using ChartFX.WinForms.Gauge.Primitives;
using System.ComponentModel;
using ChartFX.WinForms.Gauge.Designer;

namespace ChartFX.WinForms.Gauge
{
	///<summary>
	///A RadialGauge is composed of circular scales and radial needles.<br/>
	///It is organized as a multi-layer collections of circular scales and indicators.<br/>
	///Each scale is supposed to feed a different indicator thus allowing to manage multiple parameters values in the same gauge.<br/>
	///</summary>
	[LicenseProvider(typeof(SubscriptionLicenseProvider))][GaugeDesigner(typeof(RadialGauge))]	
	public class RadialGauge : Gauge
	{
		///<exclude/>
		public RadialGauge() : base()
		{

		}

		internal override RenderingSystemFactory CreateRenderingSystemFactory()
		{
			// The factory receives the border so rendering can use the gauge's radial border.
			return new GaugeRenderingSystemFactory(this.GetBorder());
		}
		
		internal override Scale CreateScale()
		{
			return new RadialScale();
		}

		internal override ScaleCollection CreateScaleCollection()
		{
			// The collection is given this gauge so added scales can reach their owner.
			return new RadialScaleCollection(this);
		}

		internal override Indicator CreateDefaultIndicator()
		{
			// A new gauge gets a needle in the default style as its default indicator.
			return new Needle();
		}

		// Public

		/// <summary>
		/// <see cref="ChartFX.WinForms.Gauge.Gauge.DefaultSizeInPixels"/>
		/// </summary>
		protected override Size DefaultSizeInPixels
		{
			// New radial gauges start square, 200 by 200 pixels, matching a circular dial.
			get {return new Size(200,200);}
		}

		/// <summary>
		/// Lists all radial borders used in the gauge.
		/// <para>The border collection can be modified by the user using the Border Editor available either at design-time or run-time and  the Gauge Style Editor available only a design-time.</para>
		/// <para>Borders drawn around inner scales appear on top of the outer scales.</para>
		/// </summary>
		[
		NotifyParentProperty(true),
		SfxCategory(SfxCategoryType.Appearance),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		ResourceKey("RadialGauge.Border")
		]
		public RadialBorder Border
		{
			// The cast relies on CreateBorder returning a RadialBorder for this class.
			get {return ((RadialBorder)this.GetBorder());}
		}

		/// <summary>
		/// <see cref="ChartFX.WinForms.Gauge.Gauge.CreateBorder"/>
		/// </summary>
		protected internal override Border CreateBorder()
		{
			return new RadialBorder(this);
		}

		/// <summary>
		/// Lists all radial scales defined in the gauge.
		/// <para>The scale collection can be modified by the user using the Scale Editor available at design-time.</para>
		/// </summary>
		[
		SfxCategory(SfxCategoryType.Behavior),
		NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		ResourceKey("RadialGauge.Scales")
		]
		public RadialScaleCollection Scales
		{
			// The cast relies on CreateScaleCollection returning a RadialScaleCollection.
			get {return (RadialScaleCollection)this.GetScales();}
		}

		/// <summary>
		/// Gets the radial scale flagged as being the main one.
		/// <para>By default, the first radial scale added to the collection becomes the main one.</para>
		/// </summary>
		[
		SfxCategory(SfxCategoryType.Behavior),
		NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
		ResourceKey("RadialGauge.MainScale")
		]
		public RadialScale MainScale
		{
			// The cast relies on CreateScale returning RadialScale, so the main scale is always
			// radial here.
			get {return (RadialScale)base.GetMainScale();}
		}
	}
}
