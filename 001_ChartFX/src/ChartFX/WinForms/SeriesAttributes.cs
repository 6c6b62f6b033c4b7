using System;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The attributes of one series: those of its points plus the gallery, axes, pane and stacking
	/// the series is drawn with. Values not set on the series come from the chart's global attributes.
	/// </summary>
	public class SeriesAttributes : PointAttributes, IDisposable, ILegendBoxItem
	{
		Pane pane;
		int originalPosition;

		public SeriesAttributes()
		{
		}

		internal SeriesAttributes(IAmbient ambient, int series)
			: base(ambient, series)
		{
		}

		/// <summary>The place the series had before any reordering.</summary>
		internal int OriginalPosition
		{
			get { return originalPosition; }
			set { originalPosition = value; }
		}

		public Gallery Gallery
		{
			get { return (Gallery)GetAttribute(AttributeCode.Gallery, true); }
			set { SetAttribute(AttributeCode.Gallery, value); }
		}

		public AxisX AxisX
		{
			get { return (AxisX)GetAttribute(AttributeCode.AxisX, true); }
			set { SetAttribute(AttributeCode.AxisX, value); }
		}

		public AxisY AxisY
		{
			get { return (AxisY)GetAttribute(AttributeCode.AxisY, true); }
			set { SetAttribute(AttributeCode.AxisY, value); }
		}

		public Pane Pane
		{
			get { return pane; }
			set
			{
				pane = value;
				Invalidate(RepaintFlags.PanesChanged);
			}
		}

		/// <summary>True when the series is stacked on the ones before it.</summary>
		public bool Stacked
		{
			get { return (WinForms.Stacked)GetAttribute(AttributeCode.Stacked, true) != WinForms.Stacked.No; }
			set { SetAttribute(AttributeCode.Stacked, value ? WinForms.Stacked.Normal : WinForms.Stacked.No); }
		}

		public short Volume
		{
			get { return (short)GetAttribute(AttributeCode.Volume, true); }
			set { SetAttribute(AttributeCode.Volume, value); }
		}

		public BarShape BarShape
		{
			get { return (BarShape)GetAttribute(AttributeCode.BarShape, true); }
			set { SetAttribute(AttributeCode.BarShape, value); }
		}

		public short MarkerStep
		{
			get { return (short)GetAttribute(AttributeCode.MarkerStep, true); }
			set { SetAttribute(AttributeCode.MarkerStep, value); }
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeGallery()
		{
			return IsSet(AttributeCode.Gallery);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeMarkerStep()
		{
			return IsSet(AttributeCode.MarkerStep);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeBarShape()
		{
			return IsSet(AttributeCode.BarShape);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeVolume()
		{
			return IsSet(AttributeCode.Volume);
		}

		/// <summary>The attributes that hold the series' gallery: its own once set, else the chart's.</summary>
		AttributesBase GalleryHolder
		{
			get
			{
				if (IsSet(AttributeCode.Gallery) || Ambient == null || Ambient.GlobalAttributes == null)
					return store;
				return Ambient.GlobalAttributes;
			}
		}

		internal IGalleryType GalleryType
		{
			get { return GalleryHolder.galleryType; }
		}

		internal IGalleryTypeEx GalleryTypeEx
		{
			get { return GalleryHolder.galleryTypeEx; }
		}

		internal int GalleryIndex
		{
			get { return GalleryHolder.galleryIndex; }
		}

		internal GalleryProp TypeProp
		{
			get { return GalleryHolder.typeProp; }
		}

		/// <summary>The number of series the gallery draws as one.</summary>
		internal int RequiredSeries
		{
			get { return GalleryHolder.GetReqSeries(); }
		}

		/// <summary>Gives the series its own gallery, with the type object that draws it.</summary>
		internal void SetGallery(Gallery gallery, int galleryIndex, IGalleryType galleryType, IGalleryTypeEx galleryTypeEx)
		{
			store.galleryType = galleryType;
			store.galleryTypeEx = galleryTypeEx;
			store.galleryIndex = galleryIndex;
			store.typeProp = galleryType != null ? galleryType.GetProperties(galleryIndex) : default(GalleryProp);
			store.SetAttribute(AttributeCode.Gallery, gallery);
		}

		/// <summary>Paints the series after all the others, in front of them.</summary>
		public void BringToFront()
		{
			MoveSeries(true);
		}

		/// <summary>Paints the series before all the others, behind them.</summary>
		public void SendToBack()
		{
			MoveSeries(false);
		}

		void MoveSeries(bool toFront)
		{
			if (Ambient == null)
				return;
			IDataEx data = Ambient.ScaleInfo.m_dataRaw;
			if (data != null)
				data.GetSeriesAttributes().MoveSeries(data, Series, toFront);
		}

		/// <summary>A marker step below one would skip every marker; it is kept at one at least.</summary>
		internal void CheckStep()
		{
			if (store.markerStep < 1)
				store.markerStep = 1;
		}

		protected void Dispose()
		{
		}

		void IDisposable.Dispose()
		{
			Dispose();
		}
	}
}
