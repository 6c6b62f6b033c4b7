using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Adornments;

namespace ChartFX.WinForms
{
    /// <summary>
    /// Represents a collection of <see cref="CustomGridLine"/> objects.
    /// </summary>
	public sealed class CustomGridLineCollection:LabelAwareCollection, IRequiresAmbient, ILegendItemCollection
	{
        Axis _axis;


        /// <summary>
        /// Initializes a new instance of the <see cref="CustomGridLineCollection"/> class.
        /// </summary>
		public CustomGridLineCollection():this(null,null)
		{
		}
		/// <summary>
		/// The axis may be null, as with the public constructor; PrepareItemBeforeAdding then
		/// stamps lines with a null axis until the Axis setter runs.
		/// </summary>
		internal CustomGridLineCollection(IAmbient ambient,Axis axis):base(ambient,true,RepaintFlags.SERVICEABLE|RepaintFlags.RESIZE|RepaintFlags.SCALE)
		{
			_axis=axis;
		}
        /// <summary>
        /// Return an instance of the underlying item class.
        /// </summary>
		protected override object NewItem()
		{
			return new CustomGridLine();
		}


		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			base.SetAmbient(ambient);
		}


		/// <summary>
		/// Paints every line with the given painter in collection order; the flag is passed
		/// straight through to each line's Paint.
		/// </summary>
		internal void	ApplyAmbientToItems(MarkPainter painter,Axis axis,bool wasScrollable)
		{
			foreach (CustomGridLine cl in this)
			{
				cl.Paint(painter,axis,wasScrollable);
			}
		}






		/// <summary>
		/// Grows bounds to the largest label extent on each side, so the result is a union of
		/// maxima and never shrinks a value the caller passed in.
		/// </summary>
		internal void	MeasureItems(ScaleInfoBase si,Axis axis,RepaintFlags requestedFlags,ref Rectangle bounds,IGraphicsEx gr)
		{
			foreach (CustomGridLine cl in this)
			{
				// Null entries are skipped here, unlike the painting loops, which call members on
				// every item.
				if (cl==null)
				{
					continue;
				}
				RepaintFlags flags=cl.GetRepaintFlags(si,axis);
				// Only lines whose repaint flags overlap the requested flags are measured.
				if ((requestedFlags&flags)!=0)
				{
					Rectangle extent=new Rectangle(0,0,0,0);
                    SizeF s = gr.MeasureString(cl.GetLabelText(axis), cl.Font);
                    Size ss = s.ToSize();
                    // The label gets 4 pixels of padding; a label measuring 37.6 wide becomes 37
                    // after ToSize and yields an extent of 41.
                    ChartUtilities.SetExtent(ref extent, flags, ss.Width + 4);
					
					bounds.X=Math.Max(bounds.X,extent.X);
					bounds.Y=Math.Max(bounds.Y,extent.Y);
					bounds.Width=Math.Max(bounds.Width,extent.Width);
					bounds.Height=Math.Max(bounds.Height,extent.Height);
				}
			}
		}

		/// <summary>
		/// Returns the first line, in collection order, whose paint pass the painter reports as a
		/// hit, or null if none is hit.
		/// </summary>
		internal IUIObject FindCheckedItem(MarkPainter painter,Axis axis,bool forClick)
		{
			IUIObject o=null;
			foreach (CustomGridLine cl in this)
			{
				// Each line is painted before the check so the painter can test that line's
				// geometry.
				cl.Paint(painter,axis,forClick);
				if (painter.DetectCheck())
				{
					o=cl;
					break;
				}
			}
			return o;
		}


        #region Overrides
        /// <summary>
        /// Prepares the passed <see cref="CustomGridLine"/> object before actual processing.
        /// </summary>
        /// <param name="item">A reference to the <c>CustomGridLine</c> object to process.</param>
        /// <param name="index">The index associated with the passed object.</param>
        protected override void PrepareItemBeforeAdding(object item,int index)
        {
            base.PrepareItemBeforeAdding(item,index);
            CustomGridLine line=(CustomGridLine)item;
            // Keeps every added line bound to the collection's current axis.
            line.Axis=_axis;
        }
        #endregion


        #region Public Properties

        /// <summary>
        /// Gets the <see cref="CustomGridLine"/> object at the specified index.
        /// </summary>
        new public CustomGridLine this[int index] { get { return (CustomGridLine)base[index]; } }
        /// <summary>
        /// Gets a reference to the <see cref="Axis"/> object associated with this <see cref="CustomGridLineCollection"/> object.
        /// </summary>
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Axis Axis 
        { 
            get 
            { 
                return _axis; 
            } 
            internal set
            { 
                _axis=value; 
                // Propagates a new axis to lines that are already in the collection, so all items
                // share one axis.
                foreach (CustomGridLine cl in this)
                {
                    cl.Axis=value; 
                }
            } 
        }
        #endregion


        #region Public methods


        /// <summary>
        /// Adds the passed array of <see cref="CustomGridLine"/> objects to the end of this collection.
        /// </summary>
        new public void AddRange(CustomGridLine[] items)
        {
            base.AddRange(items);
        }

        /// <summary>
        /// Appends the specified <see cref="CustomGridLine"/> object to the end of the collection.
        /// </summary>
        /// <param name="constLine">The <c>CustomGridLine</c> object, to be appended to this collection.</param>
        new public void Add(CustomGridLine constLine)
        {
            base.Add(constLine);
        }

        /// <summary>
        /// Inserts an item before the element at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the location where item will be inserted.</param>
        /// <param name="item">The item to insert.</param>
        /// <exception cref="ArgumentOutOfRangeException">index is not valid.</exception>
        new public void Insert(int index,CustomGridLine item)
        {
            base.Insert(index,item);
        }
        /// <summary>
        /// Copies all the elements of this collection to a one-dimensional <see cref="CustomGridLine"/> object,
        /// starting at the specified index of the target array.
        /// </summary>
        /// <param name="items">The one-dimensional <c>CustomGridLine</c> object that is the destination of the elements copied from this collection.</param>
        /// <param name="index">The zero-based index in array at which copying begins.</param>
        new public void CopyTo(CustomGridLine[] items,int index)
        {
            base.CopyTo(items,index);
        }

        /// <summary>
        /// Removes the passed <see cref="CustomGridLine"/> object from this collection.
        /// </summary>
        /// <param name="item">The <c>CustomGridLine</c> object to remove.</param>
        new public void Remove(CustomGridLine item)
        {
            base.Remove(item);
        }
        #endregion


		#region ILegendItemCollection Members

		bool ILegendItemCollection.ShowInLegend
		{
			get
			{
				// Shown whenever lines exist, even if all their labels are empty; CountVisible
				// counts only non-empty labels.
				return Count>0;
			}
		}

		int ILegendItemCollection.CountVisible()
		{
			return ((ILabelCollection)this).CountNotEmpty;
		}

		bool ILegendItemCollection.HasKeyLegends
		{
			get
			{
				return false;
			}
		}

		bool ILegendItemCollection.DrawLine(PaintMarkBase pmb)
		{
			// Custom grid lines within the legend need always thickness !!!
			return true;
		}
		/// <summary>
		/// Sets up an iteration over indexes 0..Count-1, or Count-1..0 when inverted is set, then steps
		/// one back so the first NextItem lands on the first index. With Count 3 and inverted false,
		/// current starts at -1 and ends at 2.
		/// </summary>
		void ILegendItemCollection.BeforeLoop(PaintMarkBase pmb,bool inverted,bool flipWithLayout,ref bool showPoints)
		{
			pmb.m_firstSeries=0;
			pmb.m_lastSeries=Count-1;
			if (inverted)
			{
				ChartUtilities.Swap(ref pmb.m_firstSeries,ref pmb.m_lastSeries);
			}
			pmb.m_seriesSign=(inverted?-1:1);
			pmb.m_currentSeries=pmb.m_firstSeries-pmb.m_seriesSign;
		}
		void ILegendItemCollection.AfterLoop(PaintMarkBase pmb)
		{
		}

		bool ILegendItemCollection.NextItem(PaintMarkBase pmb,bool hasKeyLegends,out string key,out string legend,out ILegendBoxItem line,out int itemIndex)
		{
			key=null;
			// Stops once the last index has been visited; with an empty collection last is -1 and
			// the start is -1, so no item is returned.
			if (pmb.m_currentSeries==pmb.m_lastSeries)
			{
				legend=null;
				line=null;
				itemIndex=-1;
				return false;
			}
			pmb.m_currentSeries+=pmb.m_seriesSign;
			itemIndex=pmb.m_currentSeries;

			CustomGridLine cl=this[pmb.m_currentSeries];

			// Legend keys draw only the line, no marker, using the line's color, width and dash
			// style.
			pmb.m_attributesThis.markerShape = MarkerShape.None;
			pmb.m_attributesThis.color=cl.Color;
			pmb.m_attributesThis.line.width=(short)cl.Width;
			pmb.m_attributesThis.line.dashStyle=cl.Style;
			pmb.m_dwTypeProp|=GalleryProp.NeedPen|GalleryProp.Marker;
			
			// Dimming or highlighting applies only when a highlight mode is active, using the
			// line's own series and point settings.
			if (pmb.m_modeHighlight!=default(HighlightMode))
			{
				ConditionalHighlightAttributes hl=cl.Highlight;
				pmb.DimOrHighlight(hl.Series,hl.Point,false);
			}

			// GDI objects are created after all attributes are set so the pen reflects them.
			pmb.CreateGDIObjects(false);
			
			legend=cl.Text;
			line=cl;
			return true;
		}

		Size ILegendItemCollection.GetTextExtent(IGraphicsEx gr,Font font,out bool showText,out Size size)
		{
			// The out size is always empty; the extent comes from the label collection.
			size=Size.Empty;
			return ((ILabelCollection)this).GetTextExtent(gr,font,false,out showText);
		}

		bool ILegendItemCollection.GetHighlightArgs(Chart chart,int index,Internal.Highlight.HighlightEventArgs hea)
		{
			CustomGridLine cl=this[index];
			return ((Internal.Highlight.IHighlightObject)cl).IsHighlight(chart,null,hea);
		}

		ILabelCollection ILegendItemCollection.Labels
		{
			get
			{
				return this;
			}
		}
		#endregion
	}
}
