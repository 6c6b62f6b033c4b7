/*
 * Draws a radial-gauge needle whose picture comes from the metadata for its Style and whose length
 * comes from Size, a ratio to the scale radius. Style and Size are persisted under their defaults,
 * and each setter calls Refresh. On each update, the needle image is clipped by the gauge's shadow
 * provider, scaled, and moved by the scale coordinate of the displayed value. The needle also
 * shares its color with the scale's cap, and hands the cap to hit detection when that cap turns
 * with it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Collections;
using System.Drawing.Imaging;

using ChartFX.WinForms.Gauge.VectorialEngine;
using ChartFX.WinForms.Gauge.Primitives;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.Designer;
using ChartFX.WinForms.Gauge.Customization;

namespace ChartFX.WinForms.Gauge
{
	///<summary>
	///Needle indicator for radial gauges.
	///</summary>
	public sealed class Needle : Indicator, ISizeable, IColorMap
	{
		const float DefaultSizeRatio=0.95f;
		static readonly NeedleStyle DefaultStyle=NeedleStyle.Needle04;

		NeedleStyle _Style=DefaultStyle;
		float _Size=DefaultSizeRatio;

		public Needle(NeedleStyle style,Color color):base(color)
		{
			// Goes through the Style setter, so Refresh also runs while constructing.
			this.Style=style;
			this._Size=DefaultSizeRatio;			
		}

		public Needle(NeedleStyle style):this(style,Color.Empty)
		{
		}

		public Needle():this(DefaultStyle)
		{
		}

		///<exclude/>
		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl (bSaving, pers);
			// StyleSerializer returns the stored or loaded style as an object, so it is cast back
			// to NeedleStyle.
			this._Style=(NeedleStyle)StyleSerializer.Serialize(bSaving,pers,this._Style,DefaultStyle);
			// Passed by ref, so loading writes the field directly without the setter's check or
			// Refresh.
			pers.Serialize("Size",ref this._Size,DefaultSizeRatio);
		}

		// Public properties

		///<summary>
		///Size ratio of the pointer.
		///<para>The ratio is the radius of the pointer versus the radius of the respective scale.</para>
		///</summary>
		[
		ResourceKey("Needle.Size"),
		SfxCategory(SfxCategoryType.Layout),
		NotifyParentProperty(true),
		DefaultValue(DefaultSizeRatio),
		]
		[Editor("ChartFX.Designer.Gauge.PercentageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce",typeof(UITypeEditor))]
		[Percentage(0.3f,1.1f)]
		public float Size
		{
			get {return this._Size;}
			set
			{
				// WARNING !
				// We don't accept a value less or equal to zero !
				if (value<=(float)0)
					throw new ArgumentException("The radius should be greater than zero.");

				// Refresh runs after the store, so the next update reads the new ratio.
				this._Size=value;
				this.Refresh();
			}
		}

		/// <summary>
		/// Style of the needle.
		/// </summary>
		[
		SfxCategory(SfxCategoryType.Appearance),
		Editor("ChartFX.Designer.Gauge.StyleEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce",typeof(UITypeEditor)),
		RefreshProperties(System.ComponentModel.RefreshProperties.All),
		StyleEditor(2,6,0.4f),
		NotifyParentProperty(true),
		ResourceKey("Needle.Style")
		]
		public NeedleStyle Style	
		{
			get 
			{
				return this._Style;
			}
			set
			{	
				 this._Style=value; 	
				 this.Refresh();
			}
		}

		///<exclude/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeStyle()
		{
			return (this.Style!=DefaultStyle);
		}

		///<exclude/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetStyle()
		{
			this.Style=DefaultStyle;
		}

		// Private

		Color[] IColorMap.GetDefinedLinks()
		{
			// The order matches GetDefinedMasks: index 0 is the needle's color for Color, and
			// index 1 is the cap's color for CapColor.
			return new Color[]{this.AppliedColorImpl,((RadialScale)this.RelatedScale).Cap.Color};
		}

		MaskTypes[] IColorMap.GetDefinedMasks()
		{
			return new MaskTypes[] {MaskTypes.Color, MaskTypes.CapColor};
		}

		protected override IHitTestTarget[] GetLinksToIndicator()
		{
			// Starts from the base links; the cap is added only when the gauge is attached, the
			// cap is visible, and the cap reports this needle as the one it rotates with, so a hit
			// on the cap also finds this needle.
			ArrayList list=new ArrayList();
			list.AddRange(base.GetLinksToIndicator());

			if (this.RelatedGauge!=null)
			{
				RadialCap cap=((RadialScale)(this.RelatedScale)).Cap;

				if (cap.Visible
					&& cap.FindRotatingNeedle()==this)
					list.Add(cap);
			}

			return (IHitTestTarget[])list.ToArray(typeof(IHitTestTarget));
		}

		internal override bool	SupportSubHitZone
		{
			get {return true;}
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			base.rootNode_Update (sender, e);

			// The base update has already run, so a hidden needle adds no element.
			if (!this.Visible)
				return;

			MetaDataNeedle metaData=ResourceLibrary.Current.GetMetaDataNeedle(this.Style);

			MaskedElement image=(MaskedElement)e.GetCanvas().GetCustomizableImage(metaData.Image).CreateElement(this,this);
			image.SetClipper(((Gauge)this.RelatedGauge).ShadowProvider);
			// The image is scaled by Size over the image size so its length is a ratio of the
			// scale, e.g. Size 0.95 with image size 200 gives 0.00475; it is then moved by the
			// scale coordinate of ValueDisplayed.
			this.RootNode.GetElementCollection().Add(image);
			((IPathNode)image).SetScaleLocation(this.Size/image.ViewTransform().GetImageSize());
			((IPathNode)image).SetParalelMove(new Offset(0,this.RelatedScale.GetCoordinate(this.ValueDisplayed)));
		}
	}
}
