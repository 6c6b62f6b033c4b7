/*
 * Represents one custom grid line: a line at a fixed value on an axis, with an optional label next
 * to it. The host attaches it through SetAmbient, SetDataSheet and SetIndex, and Serialize saves
 * or loads the sections of its state that the file-contents mask asks for. Paint has the painter
 * draw the line, then places the label in a band around the position the painter returns.
 * GetRepaintFlags tells the layout which margin to reserve for outside text. Property setters call
 * either Repaint or UpdateText; UpdateText also asks for a scale adjustment because the label can
 * change the margins.
 */
using System;
using System.Drawing;
using System.Text;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using ChartFX.WinForms.Adornments;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	[TypeConverter(typeof(InstanceDescriptorConverter))]
	public class CustomGridLine : Line, IRequiresAmbient, IDataSheetAware, IRequiresIndex, IPersistable, IUIObject, IDisposable, IHighlightObject, ILegendBoxItem
	{
		#region private data

		/// <summary>
		/// Gets the old text before Text is overwritten; while it is null, no old text is saved.
		/// </summary>
		DataSheet dataSheet;
		double value;
		/// <summary>
		/// Bit flags for visibility, text placement and colour choice; ShowText, ShowLine and
		/// OutsideText are views over single bits of this field.
		/// </summary>
		CustomGridLineStyles style;
		string text;
		AmbientColor textColor;
		AmbientFont font;
		Link link;
		StringAlignment alignment;
		StringAlignment lineAlignment;

		int objIndex;		// used as unique objID..
		/// <summary>
		/// Set only through the internal Axis setter and read only by GetString; Paint and
		/// GetLabelText are given their axis as a parameter instead.
		/// </summary>
		Axis axis;
		ConditionalHighlightAttributes highlight;

		#endregion

		#region Constructors

		/// <summary>
		/// The base gets the grid-line element colour, so the line takes the ambient grid colour
		/// until one is set; text starts empty, so ToString falls back to the "Constant" form.
		/// </summary>
		public CustomGridLine() : base(ElementColor.GridLine)
		{
			text="";
			textColor=new AmbientColor(ElementColor.ChartForeground);
			font=new AmbientFont();
			highlight = new ConditionalHighlightAttributes();
		}

		public CustomGridLine(double value, string text) : this ()
		{
			this.value = value;
			this.text = text;
		}

		#endregion

		#region IDisposable

		void IDisposable.Dispose()
		{
			// The font is the only member released here.
			font.Dispose();
		}

		#endregion

		#region IRequiresAmbient

		void IRequiresAmbient.SetAmbient(IAmbient ii)
		{
			// The base gets the ambient first; a link is initialised only if Serialize or the Link
			// getter has already created one.
			base.SetAmbient(ii);
			if(link != null)
				link.Init(this, (ILinkHost)ii);
		}

		#endregion

		void IDataSheetAware.SetDataSheet(DataSheet sheet)
		{
			dataSheet=sheet;
		}

		#region IRequiresIndex

		void IRequiresIndex.SetIndex(int index)
		{
			objIndex=index;
		}

		#endregion
		#region IPersistable

		void IPersistable.Serialize(bool loading, IPersistBase info)
		{
			// Each section of the mask is handled on its own, so a file with only some contents
			// reads or writes only those fields.
			FileContents fc=(FileContents)info.FileContents;

			if((fc & FileContents.Scale)!=0)
				info.Serialize("Value", ref value, 0.0);
			if((fc & (FileContents.Text|FileContents.CustomGridlinesText))!=0)
				info.Serialize("Text", ref text);

			if((fc & FileContents.General)!=0)
			{
				// The whole flag word is handled first; when PersFlags.Flags is set, the named
				// ShowText, ShowLine and OutsideText entries are then applied bit by bit on top of
				// it.
				style=(CustomGridLineStyles)info.Serialize("Flags", style, CustomGridLineStyles.None);

				if((info.Flags & PersFlags.Flags) != 0)
				{
					// ShowText and ShowLine map onto the HideText and HideLine bits, the inverse
					// of their names, as in the properties below.
					style = (CustomGridLineStyles)(int)ChartUtilities.SerializeFlag( info, "ShowText",
						(uint)(int)style, (uint)CustomGridLineStyles.HideText, true, false);
					style = (CustomGridLineStyles)(int)ChartUtilities.SerializeFlag( info, "ShowLine",
						(uint)(int)style, (uint)CustomGridLineStyles.HideLine, true, false);
					style = (CustomGridLineStyles)(int)ChartUtilities.SerializeFlag( info, "OutsideText",
						(uint)(int)style, (uint)CustomGridLineStyles.OutsideText, false, true);
				}

				alignment=(StringAlignment)info.Serialize("Alignment", alignment, StringAlignment.Near);
				lineAlignment=(StringAlignment)info.Serialize("LineAlignment", lineAlignment, StringAlignment.Near);
				link=Link.SerializeLink(info, link);

				highlight = (ConditionalHighlightAttributes)info.Serialize( "Highlight", highlight, "ConditionalHighlightAttributes", ObjFlags.None);
			}

			if((fc & FileContents.Fonts)!=0)
				font.Serialize("Font", info);

			if((fc & FileContents.ColorsAndStyles)!=0)
			{
				textColor.Serialize("TextColor", info);
				// The base line's colour and style belong to the same section as the text colour.
				base.Serialize(info);
			}
		}

		#endregion

		#region Label text

		/// <summary>
		/// Without ShowValue this returns the bare text. With it, the formatted value is appended,
		/// with "=" only if there is text: text "Target" with value 50 formatted as "50" gives
		/// "Target=50", and empty text gives "50". A null axis leaves the text unchanged, which is
		/// how GetString builds the name.
		/// </summary>
		internal string GetLabelText(Axis axis)
		{
			if((style & CustomGridLineStyles.ShowValue) == 0)
				return text;

			StringBuilder sb = new StringBuilder(text);

			if(axis != null)
			{
				if(sb.Length != 0)
					sb.Append("=");
				sb.Append(axis.GetActiveFormat().FormatNumber(value));
			}

			return sb.ToString();
		}

		#endregion

		#region drawing

		/// <summary>
		/// Called for both the back and front pass. Without BackOnly, the line is drawn in the back
		/// pass, and also in the front pass when 3D is on; with BackOnly, it is drawn only in the
		/// front pass. The label is drawn only when the painter returned a line position.
		/// </summary>
		internal void Paint(MarkPainter painter, Axis axis, bool bFront)
		{
			IGraphicsEx gx = painter.m_gx;

			// Hide returns before CurrentObject is set, so nothing is drawn or attributed to this
			// line.
			if((style & CustomGridLineStyles.Hide) != 0)
				return;

			ScaleInfoBase scale = painter.m_scaleInfo;
			gx.CurrentObject = this;

			bool	bHorizontal = axis.IsHorizontal( scale );
			HighlightState hstate = HighlightState.Normal;

			if (painter.IsHighlightActive)
				hstate = painter.m_highlightManager.GetState(HighlightType.CustomGridLine, this);

			int		nLinePos = -1;
			bool	bDrawLine;
			if(bFront)
				bDrawLine = ((style & CustomGridLineStyles.BackOnly) != 0) || painter.IsFlag(AttributesFlags.Show3D);
			else
				bDrawLine = (style & CustomGridLineStyles.BackOnly) == 0;

			// HideLine does not skip the call; it is passed to the painter as an argument.
			if(bDrawLine)
				nLinePos = painter.DrawAxisGridLine(bFront, value, axis, bHorizontal, this,
					(style & CustomGridLineStyles.HideLine) == 0, hstate);

			bool bCorrect;

			if( painter.m_rotatedView || ((style & CustomGridLineStyles.HideText) != 0) )
				bCorrect=false;
			else
				bCorrect=nLinePos!=-1;

			if(bCorrect)
			{
				// Rotation used for labels on a horizontal axis; labels on other axes are not
				// rotated.
				const int ca_fTextRotation = 900;
				int nTextRotation;
				Font textFont = Font;

				if(bHorizontal)
					nTextRotation=ca_fTextRotation;
				else
					nTextRotation=0; 

				Color color;

				// Colour precedence: black in monochrome, then the line colour if ColorText is
				// set, then TextColor; highlighting may then change the chosen colour.
				if(painter.IsStyle(ChartStyles.Monochrome))
					color = Color.Black;
				else if((style & CustomGridLineStyles.ColorText) != 0)
					color = Color;
				else
					color = TextColor;

				if(painter.IsHighlightActive)
					color=painter.GetStateColor(color, hstate);

				Rectangle	rc;
				StringAlignment align;

				align=alignment;
				// Outside text with Near or Far goes in a margin rectangle, and the alignment is
				// flipped so the text sits against the plot edge. These sides match the margins
				// GetRepaintFlags asks for; Center always stays inside the chart rectangle.
				if(((style & CustomGridLineStyles.OutsideText) != 0) && (alignment!=StringAlignment.Center))
				{
					Rectangle[] rcs;

					rcs=scale.GetMarginsArray();
					if(alignment==StringAlignment.Near)
					{
						align=StringAlignment.Far;
						if(bHorizontal)
							rc=rcs[3];
						else
							rc=rcs[0];
					}
					else
					{
						align=StringAlignment.Near;
						if(bHorizontal)
							rc=rcs[1];
						else
							rc=rcs[2];
					}
				}
				else
				{
					rc=(Rectangle)scale.m_rcChart;
				}

				Size size;
				int nPhysical2;

				DrawText dt;
				string sText;

				dt=new DrawText(color, align, lineAlignment, DrawTextStyles.SingleLine, nTextRotation, true);
				sText=GetLabelText(axis);
				size=gx.MeasureString(sText, textFont).ToSize();
				nPhysical2=scale.LogicalToPhysical(2);

				// The label band is centred on the line and is twice the text height. Example:
				// line at 200 and text height 14 give a band from 186 to 214; its length is shrunk
				// by two logical units at each end.
				if(bHorizontal)
				{
					rc.X=nLinePos-size.Height;
					rc.Width=size.Height*2;
					rc.Inflate(0,-nPhysical2);
				}
				else
				{
					rc.Y=nLinePos-size.Height;
					rc.Height=size.Height*2;
					rc.Inflate(-nPhysical2, 0);
				}

				// In the detection pass, the aligned text area is filled with the detection brush
				// instead of drawing text, so hit tests find the label; the size is transposed to
				// match rotated text.
				if(painter.m_bDetecting)
				{
					if(bHorizontal)
						ChartUtilities.Transpose(ref size);

					Rectangle rcFill = ChartUtilities.AlignRectangle(ref rc, ref size, bHorizontal ? lineAlignment : align, bHorizontal ? align : lineAlignment, bHorizontal, false);
					gx.FillRectangle(painter.m_brushFill, rcFill);
				}
				else
				{
					// The rectangle is transposed before rotated text is drawn into it.
					if(bHorizontal)
						ChartUtilities.Transpose(ref rc);

					dt.DrawString(gx, textFont, sText, ref rc);
				}

				dt.Dispose();
			}
			// Cleared only on the paths that set it, so it is not reached after the Hide return.
			gx.CurrentObject = null;
		}

		/// <summary>
		/// Does nothing while no ambient is attached.
		/// </summary>
		private void UpdateText()
		{
			if(Ambient != null)
				Ambient.Repaint(RepaintFlags.AdjustScale | RepaintFlags.Repaint);
		}

		/// <summary>
		/// Only visible outside text with Near or Far alignment needs a margin; Near asks for the
		/// bottom or left side, Far for the top or right. Any other case returns no flags.
		/// </summary>
		internal RepaintFlags GetRepaintFlags(ScaleInfoBase scale, Axis axis)
		{
			RepaintFlags f=0;

			if(((style & CustomGridLineStyles.OutsideText) != 0) && (alignment!=StringAlignment.Center) && ((style & CustomGridLineStyles.HideText) == 0))
			{
				bool bHorizontal=axis.IsHorizontal(scale);
				if(alignment==StringAlignment.Near)
				{
					if(bHorizontal)
						f=RepaintFlags.AdjustBottom;
					else
						f=RepaintFlags.AdjustLeft;
				}
				else
				{
					if(bHorizontal)
						f=RepaintFlags.AdjustTop;
					else
						f=RepaintFlags.AdjustRight;
				}
			}
			return f;
		}

		#endregion

		#region IHitTestElement

		HitType IHitTestElement.HitType
		{
			get { return HitType.CustomGridLine; }
		}

		object IHitTestElement.ContextData
		{
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Syncs the ShowText check mark before returning the menu identifier.
		/// </summary>
		int IUIObject.GetCommandMenu()
		{
			Ambient.GetCommand(CommandId.ShowText).Checked=this.ShowText;
			return 39;
		}

		/// <summary>
		/// Colour commands keep the current alpha and take the RGB from the palette entry in nID2;
		/// any unhandled command sets bContinue so the event goes on to other handlers.
		/// </summary>
		void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool bRefresh)
		{
			CommandId commandId=(CommandId)e.nID;
			switch(commandId)
			{
			case CommandId.Font:
				Font=ChartUtilities.ChooseFont( Font, ref bRefresh );
				break;
			case CommandId.TextColor:
			{
				Color color=this.TextColor;
				TextColor=Color.FromArgb(color.A, Ambient.GetPaletteColor(e.nID2));
				break;
			}
			case CommandId.ShowText:
				ShowText=!this.ShowText;
				break;
			case CommandId.Color:
			{
				Color color=this.Color;
				Color=Color.FromArgb(color.A, Ambient.GetPaletteColor(e.nID2));
				break;
			}
			case CommandId.PointLabels:
			case CommandId.Gallery:
			default:
				e.bContinue=true;
				break;
			}
		}

		/// <summary>
		/// The name never includes the value, because no axis is passed. The description has the
		/// form "G,index,axis description" and is null while no axis is set.
		/// </summary>
		string IUIObject.GetString(ChartFX.WinForms.Internal.UIString nType)
		{
			switch(nType)
			{
			case ChartFX.WinForms.Internal.UIString.Name:
				return GetLabelText(null);
			case ChartFX.WinForms.Internal.UIString.Description:
				if(axis != null)
				{
					string description = ((IUIObject)axis).GetString(ChartFX.WinForms.Internal.UIString.Description);
					return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1},{2}", 'G', objIndex, description);
				}
				break;
			}
			return null;
		}

		object IUIObject.GetValue(ChartFX.WinForms.Internal.UIValue val)
		{
			switch(val)
			{
			case ChartFX.WinForms.Internal.UIValue.Link:
				return link;
			case ChartFX.WinForms.Internal.UIValue.Background:
				return Color;
			case ChartFX.WinForms.Internal.UIValue.Foreground:
				return this.TextColor;
			}
			return null;
		}

		bool IUIObject.MouseTrack(int p1, int p2)
		{
			return false;
		}

		#endregion

		#region strings

		public override string ToString()
		{
			if(!string.IsNullOrEmpty(text))
				return text;
			return string.Format( System.Globalization.CultureInfo.CurrentCulture, "Constant {0}", this.value );
		}

		#endregion
		#region Properties

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Axis Axis { get { return axis; } internal set { axis = value; } }

		/// <summary>
		/// Changing the value only repaints; it does not ask for a scale adjustment.
		/// </summary>
		[DefaultValue(0.0)]
		[NotifyParentProperty(true)]
		public double Value
		{
			get { return value; }
			set
			{
				this.value = value;
				Repaint();
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CustomGridLineStyles ExtraStyle
		{
			get { return style; }
			set
			{
				style = value;
				UpdateText();
			}
		}

		[NotifyParentProperty(true)]
		public Color TextColor
		{
			get { return textColor.Get(Ambient); }
			set
			{
				textColor.Set(value);
				Repaint();
			}
		}

		[NotifyParentProperty(true)]
		[DefaultValue("")]
		public string Text
		{
			get { return text; }
			set
			{
				// The current text is saved under this line's index before it is replaced.
				if(dataSheet != null)
					dataSheet.SaveOldText(objIndex, text);
				text = value;
				UpdateText();
			}
		}

		[NotifyParentProperty(true)]
		[DefaultValue(StringAlignment.Near)]
		public StringAlignment Alignment
		{
			get { return alignment; }
			set
			{
				alignment=value;
				UpdateText();
			}
		}

		[DefaultValue(StringAlignment.Near)]
		[NotifyParentProperty(true)]
		public StringAlignment LineAlignment
		{
			get { return lineAlignment; }
			set
			{
				lineAlignment=value;
				Repaint();
			}
		}

		[NotifyParentProperty(true)]
		public Font Font
		{
			get { return font.Get(Ambient); }
			set
			{
				font.Set(value);
				UpdateText();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public ConditionalHighlightAttributes Highlight
		{
			get { return highlight; }
		}
	
		[DefaultValue(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool ShowText
		{
			get { return ((style & CustomGridLineStyles.HideText) == 0); }
			set
			{
				if(value)
					style&=~CustomGridLineStyles.HideText;
				else
					style|=CustomGridLineStyles.HideText;
				UpdateText();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(true)]
		public bool ShowLine
		{
			get { return ((style & CustomGridLineStyles.HideLine) == 0); }
			set
			{
				if(value)
					style&=~CustomGridLineStyles.HideLine;
				else
					style|=CustomGridLineStyles.HideLine;
				Repaint();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(false)]
		public bool OutsideText
		{
			get { return ((style & CustomGridLineStyles.OutsideText) != 0); }
			set
			{
				if(value)
					style|=CustomGridLineStyles.OutsideText;
				else
					style&=~CustomGridLineStyles.OutsideText;
				UpdateText();
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Link Link
		{
			// Created on first access and bound to the ambient current at that moment.
			get
			{
				if(link == null)
					link=new Link(this, (ILinkHost)Ambient, false);
				return link;
			}
		}

		#endregion
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeFont()
		{
			// Font and text colour are serialized only when set explicitly, not when taken from
			// the ambient.
			return !font.IsFromAmbient;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeTextColor()
		{
			return !textColor.IsFromAmbient;
		}

// IHighlightObject Members

		bool IHighlightObject.IsHighlight(Chart chart, object sender, HighlightEventArgs args)
		{
			// Always reports this line as a highlight target and supplies a resolver for it.
			args.Resolver = new CustomGridLineResolver(chart, this);
			return true;
		}
	}
}
