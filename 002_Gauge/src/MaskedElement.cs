/*
 * Draws one vector model as a masked, colored layer. The constructor copies the model's shape
 * paths into view space once, pairing each with its shape, and hands this element's hit target to
 * the model's path targets. At draw time the colorable's colors are written into the mask data,
 * the view transform is prepended and the model fills itself through the mask state and any
 * clipper. The stored copies back the mask-path queries, and Release disposes them with the
 * transform, clipper and child targets.
 */
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.VectorialEngine;
using ChartFX.WinForms.Internal;
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

internal class MaskedElement : ElementBase, IMaskable
{
	private ChartFX.WinForms.Gauge.Primitives.IColorable color;

	private MaskState maskState;

	private MaskedPath[] paths;

	private Clipper clipper;

	private ViewTransform viewTransform;

	private ElementModel model;

	private PathHitTarget[] children;

	public MaskedElement(IHitTestTarget target, ChartFX.WinForms.Gauge.Primitives.IColorable color, ElementModel model, Orientation2 orientation)
		: this(target, color, model, orientation, Alignment.Near)
	{
	}

	public MaskedElement(IHitTestTarget target, ChartFX.WinForms.Gauge.Primitives.IColorable color, ElementModel model)
		: this(target, color, model, Orientation2.Horizontal)
	{
	}

	public MaskedElement(IHitTestTarget target, ChartFX.WinForms.Gauge.Primitives.IColorable color, ElementModel model, Orientation2 orientation, Alignment alignment)
		: base(target)
	{
		this.color = color;
		this.model = model;
		// The mask state and view transform must exist before the loop below, which applies the
		// transform to every copied path.
		this.maskState = model.CreateMaskState();
		this.viewTransform = new ViewTransform(model, orientation, alignment);
		ArrayList arrayLists = new ArrayList();
		bool separatesEffects = this.model.SeparatesEffects();
		for (int i = 0; i < this.model.Shapes().Count; i++)
		{
			Shape item = this.model.Shapes().GetShape(i);
			// When the model separates effects, shapes with a SpecialEffects bit or no mask type
			// are left out.
			if (separatesEffects && ((item.MaskType() & MaskTypes.SpecialEffects) != 0 || item.MaskType() == 0))
			{
				continue;
			}
			// Cloned so that moving it into view space leaves the model's own path untouched.
			GraphicsPath graphicsPath = (GraphicsPath)item.Path().Clone();
			graphicsPath.Transform(this.ViewTransform().Transform());
			arrayLists.Add(new MaskedPath(graphicsPath, item));
		}
		this.paths = (MaskedPath[])arrayLists.ToArray(typeof(MaskedPath));
		this.AttachChildren();
	}

	/// <summary>
	/// SetMask and ApplyMask both just set the mask state's show flag for the type.
	/// </summary>
	public void SetMask(MaskTypes mType, bool bValue)
	{
		this.maskState.SetMaskDataShowState(mType, bValue);
	}

	void IMaskable.SetMask(MaskTypes mType, bool bValue)
	{
		this.SetMask(mType, bValue);
	}

	public void ApplyMask(MaskTypes mType, bool bValue)
	{
		this.maskState.SetMaskDataShowState(mType, bValue);
	}

	void IMaskable.ApplyMask(MaskTypes mType, bool bValue)
	{
		this.ApplyMask(mType, bValue);
	}

	private void AttachChildren()
	{
		this.children = this.model.HitTargets();
		PathHitTarget[] hitTargets = this.children;
		for (int i = 0; i < hitTargets.Length; i++)
		{
			hitTargets[i].SetTarget(this.Target());
		}
	}

	public ViewTransform ViewTransform()
	{
		return this.viewTransform;
	}

	public Clipper GetClipper()
	{
		return this.clipper;
	}

	/// <summary>
	/// Takes ownership: a previous clipper is disposed before it is replaced.
	/// </summary>
	public void SetClipper(Clipper clipper)
	{
		if (this.clipper != null)
		{
			this.clipper.Dispose();
		}
		this.clipper = clipper;
	}

	public MaskState GetMaskState()
	{
		return this.maskState;
	}

	public override PathHitTarget[] Children()
	{
		return this.children;
	}

	/// <summary>
	/// Outlines visible shapes of the Shadow type, or of Color when the state has no Shadow masks;
	/// shapes without a mask are skipped. Model paths are untransformed, so the view transform is
	/// applied once to the combined path, which the caller owns.
	/// </summary>
	public override System.Drawing.Drawing2D.GraphicsPath BuildOutline()
	{
		MaskTypes maskType = MaskTypes.Shadow;
		if (this.GetMaskState().CountOf(MaskTypes.Shadow) == 0)
		{
			maskType = MaskTypes.Color;
		}
		System.Drawing.Drawing2D.GraphicsPath graphicsPath = new System.Drawing.Drawing2D.GraphicsPath();
		foreach (Shape shape in this.model.Shapes())
		{
			Mask item = this.GetMaskState().MaskOf(shape);
			if (item == null)
			{
				continue;
			}
			if ((item.MaskType() & maskType) != 0 && item.IsVisible())
			{
				graphicsPath.AddPath(shape.Path(), false);
			}
		}
		graphicsPath.Transform(this.ViewTransform().Transform());
		return graphicsPath;
	}

	public override void Release()
	{
		this.viewTransform.Dispose();
		if (this.clipper != null)
		{
			this.clipper.Dispose();
		}
		if (this.children != null)
		{
			PathHitTarget[] hitTargets = this.children;
			for (int i = 0; i < hitTargets.Length; i++)
			{
				hitTargets[i].Dispose();
			}
		}
		MaskedPath[] maskedPaths = this.paths;
		for (int j = 0; j < maskedPaths.Length; j++)
		{
			maskedPaths[j].Dispose();
		}
		base.Dispose();
	}

	/// <summary>
	/// Filters by type but not visibility. The returned paths are the element's stored copies, so
	/// callers clone before changing them.
	/// </summary>
	public System.Drawing.Drawing2D.GraphicsPath[] GetMaskPaths(MaskTypes mType)
	{
		return this.CollectMaskPaths(mType, false, true);
	}

	private System.Drawing.Drawing2D.GraphicsPath[] CollectMaskPaths(MaskTypes mType, bool bSkipTypeCheck, bool bSkipVisibleCheck)
	{
		// With no masks in the state every stored path is returned.
		if (this.GetMaskState().Count() == 0)
		{
			bSkipTypeCheck = true;
			bSkipVisibleCheck = true;
		}
		ArrayList arrayLists = new ArrayList();
		MaskedPath[] maskedPaths = this.paths;
		for (int i = 0; i < maskedPaths.Length; i++)
		{
			MaskedPath entry = maskedPaths[i];
			Mask item = this.GetMaskState().MaskOf(entry.Element());
			if (!bSkipVisibleCheck && !item.IsVisible())
			{
				continue;
			}
			if (!bSkipTypeCheck && (entry.Element().MaskType() & mType) == 0)
			{
				continue;
			}
			arrayLists.Add(entry.Path());
		}
		return (System.Drawing.Drawing2D.GraphicsPath[])arrayLists.ToArray(typeof(System.Drawing.Drawing2D.GraphicsPath));
	}

	/// <summary>
	/// Filters by visibility only; MaskTypes.None is passed but never tested.
	/// </summary>
	public override System.Drawing.Drawing2D.GraphicsPath[] GetVisiblePaths()
	{
		return this.CollectMaskPaths(MaskTypes.None, true, false);
	}

	private void ApplyColor(Mask[] masks, System.Drawing.Color appliedColor)
	{
		for (int i = 0; i < masks.Length; i++)
		{
			Mask vectorialLayerMask = masks[i];
			vectorialLayerMask.SetColor(appliedColor);
			// Masks that keep their own alpha keep it; all others take the colorable's
			// AlphaTransparency.
			if (!vectorialLayerMask.KeepsOwnAlpha())
			{
				vectorialLayerMask.SetAlpha(this.color.AlphaTransparency);
			}
		}
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GraphicsState state = graphics.Save();
		System.Drawing.Drawing2D.Matrix matrix = graphics.Transform;
		// Prepending maps model coordinates into view space before the caller's transform; the
		// saved state restores it at the end.
		matrix.Multiply(this.ViewTransform().Transform(), MatrixOrder.Prepend);
		graphics.Transform = matrix;
		// A color map pairs each defined mask type with the link color at the same index; a plain
		// colorable paints only the Color masks.
		if (this.color is IColorMap)
		{
			IColorMap colorModel = (IColorMap)this.color;
			for (int i = 0; i < colorModel.GetDefinedMasks().Length; i++)
			{
				Mask[] vectorialLayerMask = this.GetMaskState().GetMaskData(colorModel.GetDefinedMasks()[i]);
				this.ApplyColor(vectorialLayerMask, colorModel.GetDefinedLinks()[i]);
			}
		}
		else
		{
			this.ApplyColor(this.GetMaskState().GetMaskData(MaskTypes.Color), this.color.AppliedColor);
		}

		if (this.clipper != null)
		{
			this.model.Fill(graphics, this.GetMaskState(), this.clipper);
		}
		else
		{
			this.model.Fill(graphics, this.GetMaskState());
		}
		graphics.Restore(state);
	}

	private class MaskedPath : IDisposable
	{
		private GraphicsPath path;

		private Shape element;

		public MaskedPath(GraphicsPath precalculatedMask, Shape source)
		{
			this.path = precalculatedMask;
			this.element = source;
		}

		public GraphicsPath Path()
		{
			return this.path;
		}

		public Shape Element()
		{
			return this.element;
		}

		public void Dispose()
		{
			this.path.Dispose();
		}
	}
}
