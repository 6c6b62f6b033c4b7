/*
 * Draws the cylinder at the centre of a radial scale, which owns it and supplies its gauge; by
 * default it shows only on the main scale. Each update clears the node and adds one image, scaled
 * by Size and clipped by the gauge shadow provider. If the style's metadata says the cap rotates
 * with a needle, the image is moved like the first Needle on the scale. When the image has a light
 * effect, a second, unmoved copy showing that effect is added. Last, VerticalPosition puts the
 * children in the background or foreground layer.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Imaging;

using ChartFX.WinForms.Gauge.VectorialEngine;
using ChartFX.WinForms.Gauge.Primitives;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.Designer;
using ChartFX.WinForms.Gauge.Customization;

namespace ChartFX.WinForms.Gauge
{
	///<summary>
	///A RadialCap is a basic cylinder located in the center of the radial scale.
	///</summary>
	public sealed class RadialCap : BaseElement,ISizeable,IHitTestTarget
	{
		const float						DefaultSizeOfCap=0.1f;
		static readonly RadialCapStyle	DefaultStyle=RadialCapStyle.Cap01;
		/// <summary>
		/// Stored under the key "BehindNeedle" in SerializeImpl; that key is what saved data is
		/// read by.
		/// </summary>
		const RadialCapVerticalPosition	DefaultBehindNeedle=RadialCapVerticalPosition.AboveNeedles;

		RadialCapStyle			_Style=DefaultStyle;
		RadialCapVerticalPosition	_VerticalPosition=DefaultBehindNeedle;
		float						_Size=DefaultSizeOfCap;
		/// <summary>
		/// Set once by the internal constructor; RelatedGauge and DefaultVisible both read through
		/// it.
		/// </summary>
		readonly RadialScale	_Scale;

		internal RadialCap(RadialScale scale)
		{
			this._Scale=scale;
		}

		///<exclude/>
		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl (bSaving, pers);

			this._VerticalPosition=(RadialCapVerticalPosition)pers.Serialize("BehindNeedle",this._VerticalPosition,DefaultBehindNeedle);
			pers.Serialize("Size",ref this._Size,DefaultSizeOfCap);
			this._Style=(RadialCapStyle)StyleSerializer.Serialize(bSaving,pers,this._Style,DefaultStyle);
		}

		internal override BaseGauge RelatedGauge
		{
			get {return this._Scale.RelatedGauge;}
		}

		protected internal override bool DefaultVisible
		{
			get 
			{
				// Display the cap when it is on a main scale
				return this._Scale.Main;
			}
		}

		///<exclude/>
		internal Needle FindRotatingNeedle()
		{
			// Stays null when the style does not rotate or no Needle is on the scale.
			Needle found=null;
			MetaDataRadialCap metaData=ResourceLibrary.Current.GetMetaDataRadialCap(this.Style);

			if (metaData.RotateWithNeedle)
			{
				// Needle is sealed, so the exact type test matches every Needle; only the first in
				// collection order is used.
				foreach (Indicator I in this._Scale.Indicators)
					if (I.GetType()==typeof(Needle))
					{
						found=(Needle)I;
						break;
					}
			}

			return found;
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			// Cleared first so repeated updates do not stack images; a hidden cap leaves the node
			// empty.
			this.RootNode.GetElementCollection().Clear();

			if (!this.Visible)
				return;

			MetaDataRadialCap metaData=ResourceLibrary.Current.GetMetaDataRadialCap(this.Style);

			ElementModel gi=e.GetCanvas().GetCustomizableImage(metaData.Image);
			MaskedElement giCap=(MaskedElement)gi.CreateElement(this,this);
			// Unlike the needle, Size is applied as the scale directly, not divided by the image
			// size.
			this.RootNode.GetElementCollection().Add(giCap);
			((IPathNode)giCap).SetScaleLocation(this._Size);
			giCap.SetClipper(((Gauge)this.RelatedGauge).ShadowProvider);

			// The cap moves by the same scale coordinate as the needle's displayed value, so both
			// turn together.
			Needle n=this.FindRotatingNeedle();
			if (n!=null)
			{
				((IPathNode)giCap).SetParalelMove(new Offset(0,this._Scale.GetCoordinate(n.ValueDisplayed)));

				// If the cap has a light effect, make it above all
				if (giCap.GetMaskState().GetMaskData(MaskTypes.LightEffect).Length!=0)
				{
					// The light effect is hidden on the moving copy.
					giCap.GetMaskState().SetMaskDataShowState(MaskTypes.LightEffect,false);

					// A second element from the same model, at the same scale with no move, shows
					// the light effect, so that effect does not turn with the needle; it is added
					// after the moving copy.
					MaskedElement giCap2=(MaskedElement)gi.CreateElement(this,this);
					((IPathNode)giCap2).SetParalelMove(Offset.Empty);
					((IPathNode)giCap2).SetScaleLocation(giCap.GetScale());
					giCap2.GetMaskState().SetMaskDataShowState(MaskTypes.LightEffect,true);
					this.RootNode.GetElementCollection().Add(giCap2);
				}

			}
		
			((IPathNode)this.RootNode).SetChildrenOrder(this.VerticalPosition==RadialCapVerticalPosition.BehindNeedles ? RenderLayer.Background : RenderLayer.Foreground);
		}

		///<summary>
		///Gets or sets the style of the cap.
		///</summary>
		[
		NotifyParentProperty(true),
		SfxCategory(SfxCategoryType.Appearance),
		ResourceKey("RadialCap.Style"),
		Editor("ChartFX.Designer.Gauge.StyleEditor,ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce",typeof(UITypeEditor))
		]
		public RadialCapStyle Style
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

		/// <summary>
		/// Size ratio of the cap.
		/// <para>The ratio is the radius of the cap versus the radius of the respective scale.</para>
		/// </summary>
		[
		NotifyParentProperty(true),
		SfxCategory(SfxCategoryType.Layout),
		ResourceKey("RadialCap.Size"),
		Editor("ChartFX.Designer.Gauge.PercentageEditor, ChartFX.Designer.Gauge, Culture=neutral, PublicKeyToken=a1878e2052c08dce",typeof(UITypeEditor)),
		Percentage(0.02f,0.3f),
		DefaultValue(DefaultSizeOfCap)
		]
		public float Size
		{
			get {return this._Size;}
			// Only zero or negative values throw; the 0.02 to 0.3 range of the Percentage
			// attribute is not checked here.
			set
			{
				// WARNING !
				// We don't accept a value less or equal to zero !
				if (value<=0)
					throw new ArgumentException("The size ratio should be greater than zero.");

				this._Size=value;
				this.Refresh();
			}
		}

		/// <summary>
		/// Define when a cap should be displayed behind or in front of the needles.
		/// </summary>
		[
		NotifyParentProperty(true),
		DefaultValue(RadialCapVerticalPosition.AboveNeedles),
		ResourceKey("RadialCap.VerticalPosition")
		]
		public RadialCapVerticalPosition VerticalPosition
		{
			get {return this._VerticalPosition;}
			set
			{
				// The value is validated before it is stored and Refresh is called.
				EnumValidator.Validate(value);
				this._VerticalPosition=value;
				this.Refresh();
			}
		}
		
		internal override PaletteKind PaletteTarget
		{
			// Picks the palette entries used for radial caps.
			get {return PaletteKind.RadialCap;}
		}
	}
}
