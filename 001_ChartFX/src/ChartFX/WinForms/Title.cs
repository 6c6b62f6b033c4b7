/*
 * Holds one chart title: its text, colors, font, dock side and flags. It measures and lays out the
 * title, paints it, and lets the user edit it in place. UpdateLayout reserves space by deflating
 * the margin rectangle on the title's dock side. DrawWithHighlight then takes a strip for the
 * title, fills the background and calls Paint, and it records the painted rectangle so ShowEditor
 * can later place a TextBox over the text. The ambient objects passed to the two SetAmbient
 * methods supply inherited colors and fonts, unit conversion, focus and string lookup. Property
 * setters call UpdateMargin or Repaint on the frame ambient, and Serialize reads or writes
 * property groups chosen by FileContents bits.
 */
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;
using System.Windows.Forms;
using System;
namespace ChartFX.WinForms
{
	[DefaultProperty("Text")]
	public class Title : MarshalByRefObject, IRequiresAmbient, IRequiresFrameAmbient, IPersistable, IUIObject, IRequiresIndex, IDisposable
	{
		/// <summary>
		/// Set only by IRequiresAmbient.SetAmbient; the frame-only overload clears it, and then
		/// BeginEdit does nothing and GetCommandMenu returns -1.
		/// </summary>
		private IAmbient m_Ambient;
		/// <summary>
		/// Supplies inherited colors and fonts and logical-to-physical conversion; when it is null,
		/// CalculateTextBounds adds no indentation or separation to the measured size.
		/// </summary>
		private IFrameAmbient m_FrameAmbient;
		private IUIObject m_owner;

		/// <summary>
		/// Releases only the font holder; the colors and the link are left alone.
		/// </summary>
		void IDisposable.Dispose()
		{
			m_Font.Dispose();
		}
		const int nDefaultSeparation = 2;
		const int nDefaultIndentation = 0;

		/// <summary>
		/// Null or empty text makes the title measure as Size.Empty and paint no text, though a
		/// background may still be filled.
		/// </summary>
		string m_strText;
		AmbientColor m_clrForeground;
		AmbientColor m_clrBackground;
		StringAlignment m_saAlignment = StringAlignment.Center;
		/// <summary>
		/// The default alignments decide what Serialize and the ShouldSerialize methods treat as
		/// unchanged; the owner can change them through AlignmentDefault and LineAlignmentDefault.
		/// </summary>
		StringAlignment m_saAlignmentDefault = StringAlignment.Center;
		StringAlignment m_saLineAlignment = StringAlignment.Center;
		StringAlignment m_saLineAlignmentDefault = StringAlignment.Center;
		DockArea m_eDock = DockArea.Top;
		AmbientFont m_Font = new AmbientFont();
		TitleFlags m_eFlags = TitleFlags.PlotAreaOnly;
		int m_nSeparation = nDefaultSeparation;
		int m_nIndentation = nDefaultIndentation;

		Link m_Link;
		/// <summary>
		/// Last rectangle the title was painted into; ShowEditor positions the edit box from it, so
		/// editing is only placed correctly after a real paint.
		/// </summary>
		Rectangle m_rectText;
		/// <summary>
		/// Stays -1 until SetIndex is called; it appears in the "T,index" path string when there is
		/// no owner.
		/// </summary>
		int m_index = -1;

		/// <summary>
		/// The delegate instances are kept so OnEditorHide can unsubscribe the same objects it
		/// subscribed.
		/// </summary>
		EventHandler m_eventHandler_HideEditor;
		KeyEventHandler m_eventHandler_KeyDown;

		/// <summary>
		/// Initializes a new instance of the Title class.
		/// </summary>
		public Title()
		{
			m_clrForeground = new AmbientColor(ElementColor.AxisTitleAndLabel);
			m_clrBackground = new AmbientColor(ElementColor.AxisColor);
		}


		#region IRequiresAmbient Members

		/// <summary>
		/// The full ambient is also stored as the frame ambient, an existing link is re-initialised
		/// with it, and the margins are recomputed because inherited fonts may change the size.
		/// </summary>
		void IRequiresAmbient.SetAmbient(IAmbient iAmbient)
		{
			m_Ambient = iAmbient;
			m_FrameAmbient = iAmbient;
			if (m_Link != null)
				m_Link.Init(this, iAmbient);

			UpdateMargin();
		}
		#endregion
		#region IRequiresFrameAmbient Members

		void IRequiresFrameAmbient.SetAmbient(IFrameAmbient frameAmbient)
		{
			m_Ambient = null;
			m_FrameAmbient = frameAmbient;
			UpdateMargin();
		}
		#endregion

		#region IPersistable Members

		/// <summary>
		/// One method serves both loading and saving: each persist call returns the value to keep,
		/// which is stored back into the field.
		/// </summary>
		void IPersistable.Serialize(bool saving, IPersistBase persist)
		{
			FileContents fileContents = (FileContents)persist.FileContents;
			if ((fileContents & FileContents.General) != 0)
			{
				m_eDock = (DockArea)persist.Serialize("Dock", (System.Enum) m_eDock, (System.Enum) DefaultDock);
				m_saAlignment = (StringAlignment) persist.Serialize("Alignment", (System.Enum) m_saAlignment, (System.Enum) m_saAlignmentDefault);
				m_saLineAlignment = (StringAlignment) persist.Serialize("LineAlignment", (System.Enum) m_saLineAlignment, (System.Enum) m_saLineAlignmentDefault);
				// Link.SerializeLink returns the link to keep, so m_Link may be replaced during loading.
				m_Link = Link.SerializeLink(persist, m_Link);
				// With the Flags persist flag the flags are read as two separate named values.
				// Otherwise the whole enum is read as one value whose default is PlotAreaOnly.
				if ((persist.Flags & PersFlags.Flags) != 0)
				{
					// Each SerializeFlag call handles one bit, and its result feeds the next call,
					// so the RichText call sees the PlotAreaOnly result.
					m_eFlags = (TitleFlags)(int) ChartUtilities.SerializeFlag(persist, "PlotAreaOnly", (uint) m_eFlags, (uint) TitleFlags.PlotAreaOnly, true, true);
					m_eFlags = (TitleFlags)(int) ChartUtilities.SerializeFlag(persist, "RichText", (uint) m_eFlags, (uint) TitleFlags.RichText, false, true);
				}
				else
					m_eFlags = (TitleFlags) persist.Serialize("Flags", (System.Enum) m_eFlags, (System.Enum) TitleFlags.PlotAreaOnly);
				persist.Serialize("Indentation", ref m_nIndentation, nDefaultIndentation);
				persist.Serialize("Separation", ref m_nSeparation, nDefaultSeparation);
			}
			// The text is included when either full text or titles-only text is requested.
			if ((fileContents & (FileContents.Text | FileContents.TitlesText)) != 0)
				persist.Serialize("Text", ref m_strText);
			if ((fileContents & FileContents.ColorsAndStyles) != 0)
			{
				m_clrForeground.Serialize("TextColor", persist);
				m_clrBackground.Serialize("BackColor", persist);

			}
			if ((fileContents & FileContents.Fonts) != 0)
				m_Font.Serialize("Font", persist);
		}
		#endregion
		#region IRequiresIndex Members

		void IRequiresIndex.SetIndex(int nValue)
		{
			m_index = nValue;
		}
		#endregion
		#region IHitTestElement Members

		HitType IHitTestElement.HitType
		{
			get {return HitType.Title;}
		}

		object IHitTestElement.ContextData
		{
			get {return null;}
		}
		#endregion
		#region IUIObject Members

		/// <summary>
		/// Returns 36 only when the full ambient is present; EditTitle is disabled for rich text
		/// because the in-place editor is a plain TextBox.
		/// </summary>
		int IUIObject.GetCommandMenu()
		{
			if (m_Ambient != null)
			{
				m_Ambient.GetCommand(CommandId.EditTitle).Enabled = !RichText;
				return 36;
			}
			else
				return -1;
		}

		/// <summary>
		/// For TextColor the palette color chosen by e.nID2 is combined with the current alpha.
		/// Unhandled commands set bContinue so the caller can pass them on.
		/// </summary>
		void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool bRepaint)
		{
			switch ((CommandId) e.nID)
			{
				case CommandId.EditTitle:
					bRepaint = false;
					BeginEdit();
					break;
				case CommandId.TextColor:
					Color clrForeground = this.TextColor;
					TextColor = ChartUtilities.WithAlpha((int) clrForeground.A, m_Ambient.GetPaletteColor(e.nID2));
					break;
				case CommandId.Font:
					Font = ChartUtilities.ChooseFont(this.Font, ref bRepaint);
					break;
				default:
					e.bContinue = true;
					break;
			}
		}

		/// <summary>
		/// For rich text the tooltip shows the text with RTF codes removed. The path is
		/// "t,0,&lt;owner path&gt;" when there is an owner, otherwise "T,&lt;index&gt;" (index 2
		/// gives "T,2").
		/// </summary>
		string IUIObject.GetString(UIString what)
		{
			switch (what)
			{
				case UIString.ToolTipText:
					if (RichText)
						return DrawText.RichTextToPlainText(m_strText);
					else
						return m_strText;
				case UIString.Path:
					if (m_owner != null)
						return String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},0,{1}", 't', m_owner.GetString(UIString.Path));
					else
						return String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1}", 'T', m_index);
				default:
					return null;
			}
		}
		/// <summary>
		/// Foreground and Background both return the text color.
		/// </summary>
		object IUIObject.GetValue(UIValue what)
		{
			switch (what)
			{
				case UIValue.Link:
					return m_Link;
				case UIValue.Foreground:
				case UIValue.Background:
					return this.TextColor;
				default:
					return null;
			}
		}
		bool IUIObject.MouseTrack(int x, int y)
		{
			return false;
		}
		#endregion
		#region Editor

		/// <summary>
		/// Escape first puts the current title back into the box, so the commit run when focus
		/// leaves keeps the old text; Return just moves focus, which commits what was typed.
		/// </summary>
		private void OnEditorKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			TextBox textBox;
			if (e.KeyCode == System.Windows.Forms.Keys.Escape)
			{
				textBox = (TextBox) sender;
				textBox.Text = this.Text;
				this.m_Ambient.SetFocus();
			}
			else
				if (e.KeyCode == System.Windows.Forms.Keys.Return)
			{
				this.m_Ambient.SetFocus();
			}
		}
		/// <summary>
		/// Set when BeginEdit filled in placeholder text or when the edited text differs; it
		/// triggers one AfterUserChange call and is then reset.
		/// </summary>
		bool m_bChanged;

		/// <summary>
		/// Runs when the edit box loses focus. The comparison with Text happens before Text is
		/// assigned, and empty input is stored as null. SecurityException is swallowed around
		/// handler removal and control removal, so partial trust still commits the text.
		/// </summary>
		void OnEditorHide(object sender, EventArgs e)
		{
			TextBox textBox;

			textBox = (TextBox) sender;

			var newText = textBox.Text;
			if (!m_bChanged && newText != Text)
				m_bChanged = true;
			string s;
			if (newText.Length == 0)
				s = null;
			else
				s = newText;
			Text = s;
			try
			{
				// Handlers are detached before focus moves and the box is removed, so later focus
				// changes do not call this method again.
				textBox.LostFocus -= m_eventHandler_HideEditor;
				textBox.KeyDown -= m_eventHandler_KeyDown;
			}
			catch (System.Security.SecurityException) {}
			m_Ambient.SetFocus();
			try
			{
				textBox.Hide();
				textBox.Parent.Controls.Remove(textBox);
			}
			catch (System.Security.SecurityException) {}
			if (m_bChanged)
			{
				m_Ambient.AfterUserChange();
				m_bChanged = false;
			}
		}
		/// <summary>
		/// Display the editor for the Title.
		/// </summary>
		internal void BeginEdit()
		{
			Control container;
			if (m_Ambient == null)
				return;
			container = (Control) ((IContainerX) m_Ambient).Window;

			if (String.IsNullOrEmpty(this.Text))
			{
				Text = m_Ambient.GetStringFromTable("Title");
				m_bChanged = true;
				container.Update();
			}
			ShowEditor(container);
		}
		/// <summary>
		/// Builds a temporary TextBox matching the title's colors, font and last painted rectangle.
		/// The box is only subscribed after it is focused, so focus changes during setup do not
		/// close it.
		/// </summary>
		void ShowEditor(Control parent)
		{
			bool isVertical = IsVertical;
			TextBox editBox = new TextBox();
			editBox.Text = Text;

			editBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			editBox.ForeColor = TextColor;
			Color clrBackGround = BackColor;
			try
			{
				// Only a fully opaque back color is used; anything with alpha below 255 falls back
				// to the frame's Background element color.
				editBox.BackColor = (clrBackGround.A == 255) ? clrBackGround : ((IAmbientDisplay) m_FrameAmbient).GetElementColor(ElementColor.Background);
			}
			catch (System.Security.SecurityException) {}
			if (Alignment == StringAlignment.Far)
				editBox.RightToLeft = RightToLeft.Yes;
			else
				editBox.RightToLeft = RightToLeft.Inherit;

			// Vertical titles are edited in a horizontal box with width and height swapped.
			// Example: left dock, m_rectText (10,20,30,200) gives Left 10, Top (20+220)/2 = 120
			// and size 200x30.
			if (isVertical)
			{
				if (Dock == DockArea.Left)
					editBox.Left = m_rectText.X;
				else
					editBox.Left = m_rectText.Right - m_rectText.Height;
				editBox.Top = (m_rectText.Y + m_rectText.Bottom) / 2;

				editBox.Size = new Size(m_rectText.Height, m_rectText.Width);
			}
			else
			{
				editBox.Left = m_rectText.X;
				editBox.Top = m_rectText.Y;
				editBox.Size = new Size(m_rectText.Width, m_rectText.Height);
			}

			editBox.Font = Font;
			editBox.Parent = parent;
			editBox.Show();
			this.m_eventHandler_HideEditor = new EventHandler(this.OnEditorHide);
			this.m_eventHandler_KeyDown = new System.Windows.Forms.KeyEventHandler(this.OnEditorKeyDown);
			try
			{
				editBox.Focus();
				editBox.SelectAll();
				editBox.LostFocus += this.m_eventHandler_HideEditor;
				editBox.KeyDown += this.m_eventHandler_KeyDown;
			}
			catch (System.Security.SecurityException)
			{
				// if we are not fully trusted we are unable to focus our window
			}
		}

		#endregion
		internal IUIObject Owner
		{
			get
			{
				return m_owner;
			}
			set
			{
				m_owner = value;
			}
		}
		/// <summary>
		/// Hidden is ignored in design mode, so designers still see hidden titles, while
		/// HasAxisMarks always suppresses drawing.
		/// </summary>
		internal void DrawWithHighlight(MarkPainter scaler, Rectangle[] rects, ref Rectangle rect, bool bIsDesigned, HighlightState highlightState)
		{
			TitleFlags hiddenFlags;
			if (bIsDesigned)
				hiddenFlags = TitleFlags.HasAxisMarks;
			else
				hiddenFlags = TitleFlags.HasAxisMarks | TitleFlags.Hidden;
			IGraphicsEx gx = scaler.m_gx;

			if ((m_eFlags & hiddenFlags) != 0)
				return;

			Size sizeText = this.CalculateTextBounds(gx, true);
			int nDock = (int) this.m_eDock;
			bool isVertical = IsVertical;

			Rectangle rectChild;
			// With a non-empty rect, or without rects, the title is centered across the rect's
			// thickness. Otherwise a strip is cut from the start of rects[dock], and the rest of
			// that rectangle shrinks so the next title stacks after it.
			if (!rect.IsEmpty || rects == null)
			{
				if (isVertical)
					rectChild = new Rectangle((rect.Left + rect.Right - sizeText.Width) / 2, rect.Y, sizeText.Width, rect.Height);
				else
					rectChild = new Rectangle(rect.X, (rect.Top + rect.Bottom - sizeText.Height) / 2, rect.Width, sizeText.Height);
			}
			else
			{
				rectChild = rects[nDock];
				switch (m_eDock)
				{
					case DockArea.Left:
					case DockArea.Right:
						rects[nDock].X += sizeText.Width;
						rects[nDock].Width -= sizeText.Width;
						rectChild.Width = sizeText.Width;
						break;
					case DockArea.Top:
					case DockArea.Bottom:
						// Example: rects[Top] = (0,0,400,50) and text height 20 give a title strip
						// (0,0,400,20) and leave rects[Top] as (0,20,400,30).
						rects[nDock].Y += sizeText.Height;
						rects[nDock].Height -= sizeText.Height;
						rectChild.Height = sizeText.Height;
						break;
				}
				// When PlotAreaOnly is clear, the strip's extent along its edge is taken from
				// rects[4] instead of the dock rectangle.
				if ((m_eFlags & TitleFlags.PlotAreaOnly) == 0)
				{
					if (isVertical)
					{
						rectChild.Y = rects[4].Top;
						rectChild.Height = rects[4].Height;
					}
					else
					{
						rectChild.X = rects[4].Left;
						rectChild.Width = rects[4].Width;
					}
				}
			}

			gx.CurrentObject = this;
			// While detecting, the strip is only filled with the scaler's brush under
			// CurrentObject = this; colors and text are skipped.
			if (scaler.m_bDetecting)
			{
				gx.FillRectangle(scaler.m_brushFill, rectChild);
			}
			else
			{
				Color clrFore = TextColor;
				Color clrBack = BackColor;
				if (highlightState == HighlightState.Dimmed)
				{
					clrBack = scaler.DimmedColor(clrBack);
					clrFore = scaler.DimmedColor(clrFore);
				}
				// Monochrome turns an opaque background black with white text; a transparent
				// background keeps no fill and uses black text.
				if (scaler.IsStyle(ChartStyles.Monochrome))
				{
					if (clrBack != Color.Transparent)
					{
						clrBack = Color.Black;
						clrFore = Color.White;
					}
					else
						clrFore = Color.Black;
				}
				if (clrBack != Color.Transparent)
				{
					using (Brush brush = new SolidBrush(clrBack))
					{
						gx.FillRectangle(brush, rectChild);
					}
				}

				// Stored only on real paints, not during detection.
				m_rectText = rectChild;
				Paint(scaler, rectChild, isVertical, clrFore);
			}
			gx.CurrentObject = null;
		}
		/// <summary>
		/// Indentation is converted with the scaler's scale info if present, else with the frame
		/// ambient, else used as is. Near alignment shifts and shrinks the bounds, Far only shrinks
		/// them, and Center ignores indentation. Vertical bounds are transposed before drawing
		/// rotated text.
		/// </summary>
		private void Paint(MarkPainter scaler, Rectangle bounds, bool isVertical, Color foreColor)
		{
			if (String.IsNullOrEmpty(m_strText))
				return;

			int nIndent = this.Indentation;
			if (scaler.m_scaleInfo != null)
				nIndent = scaler.m_scaleInfo.LogicalToPhysical(nIndent);
			else if (m_FrameAmbient != null)
			{
				nIndent = m_FrameAmbient.LogicalToPhysical(nIndent);
			}
			if (!isVertical)
			{
				if (m_saAlignment == StringAlignment.Near)
				{
					bounds.X += nIndent;
					bounds.Width -= nIndent;
				}
				else if (m_saAlignment == StringAlignment.Far)
					bounds.Width -= nIndent;
			}
			else
			{
				if (m_saAlignment == StringAlignment.Near)
				{
					bounds.Y += nIndent;
					bounds.Height -= nIndent;
				}
				else if (m_saAlignment == StringAlignment.Far)
					bounds.Height -= nIndent;
			}
			if (isVertical)
				ChartUtilities.Transpose(ref bounds);

			int nAngle;
			if (m_eDock == DockArea.Left)
				nAngle = 900;
			else if (m_eDock == DockArea.Right)
				nAngle = 2700;
			else
				nAngle = 0;

			Color clrText = foreColor;
			StringAlignment saHorz = this.m_saAlignment;
			StringAlignment saVert = this.m_saLineAlignment;

			DrawTextStyles dws = DrawTextStyles.LimitLineSpacing;
			if (this.RichText)
				dws |= DrawTextStyles.Rtf;

			using (DrawText DrawText = new DrawText(clrText, saHorz, saVert, dws, nAngle, true))
			{
				DrawText.DrawString(scaler.m_gx, Font, m_strText, ref bounds);
			}
		}
		/// <summary>
		/// Measures the text, then adds indentation to the width and separation to the height in
		/// physical units. Example: measured 120x16 with separation 2 converting to 2 gives 120x18.
		/// If asked, vertical titles swap width and height.
		/// </summary>
		private Size CalculateTextBounds(IGraphicsEx g, bool bTranslateBounds)
		{
			if (String.IsNullOrEmpty(m_strText))
				return Size.Empty;
			SizeF size = g.MeasureString(m_strText, Font);
			var rect = size.ToSize();
			if (m_FrameAmbient != null)
			{
				rect.Width += m_FrameAmbient.LogicalToPhysical(this.Indentation);
				rect.Height += m_FrameAmbient.LogicalToPhysical(this.Separation);
			}
			if (bTranslateBounds)
			{
				if (IsVertical)
					ChartUtilities.Transpose(ref rect);
			}
			return rect;
		}

		internal int GetTextHeight(IGraphicsEx gx)
		{
			return CalculateTextBounds(gx, false).Height;
		}
		/// <summary>
		/// Acts only when flags contain this dock side's bit and the title is neither Hidden nor
		/// HasAxisMarks. Unlike drawing, Hidden is honoured here even in design mode. nWidth grows
		/// to the widest title, and rect is deflated by the title height on that side.
		/// </summary>
		internal void UpdateLayout(IGraphicsEx im, ChartFX.WinForms.Internal.RepaintFlags flags, ref Rectangle rect, ref int nWidth)
		{
			var repaintFlag = GetRepaintFlag(m_eDock);
			if (((repaintFlag & flags) != 0) && ((m_eFlags & (TitleFlags.HasAxisMarks | TitleFlags.Hidden)) == 0))
			{
				var size = CalculateTextBounds(im, false);
				nWidth = Math.Max(nWidth, size.Width);
				ChartUtilities.DeflateRectangle(ref rect, repaintFlag & flags, size.Height);
			}
		}
		/// <summary>
		/// One bit per dock value: a dock value of 2 gives 1 &lt;&lt; 2 = 4.
		/// </summary>
		internal static RepaintFlags GetRepaintFlag(DockArea index)
		{
			return (RepaintFlags) (1 << (int) index);
		}
		/// <summary>
		/// Causes the margins in the UIFrame object to be recomputed, and actually repainted on the next call to paint.
		/// </summary>
		protected void UpdateMargin()
		{
			if (m_FrameAmbient != null)
				m_FrameAmbient.UpdateMargin(GetRepaintFlag(m_eDock));
		}

		/// <summary>
		/// Repaint
		/// </summary>
		protected void Repaint()
		{
			if (m_FrameAmbient != null)
				m_FrameAmbient.Repaint();
		}

		internal TitleFlags Flags
		{
			get
			{
				return m_eFlags;
			}
			set
			{
				m_eFlags = value;
			}
		}

		internal StringAlignment LineAlignmentDefault
		{
			get
			{
				return m_saLineAlignmentDefault;
			}
			set
			{
				m_saLineAlignmentDefault = value;
			}
		}

		internal StringAlignment AlignmentDefault
		{
			get
			{
				return m_saAlignmentDefault;
			}
			set
			{
				m_saAlignmentDefault = value;
			}
		}

		/// <summary>
		/// returns the default dock
		/// </summary>
		protected virtual DockArea DefaultDock
		{
			get
			{
				return m_eDock;
			}
		}
		private bool IsVertical
		{
			get
			{
				return ChartUtilities.IsVertical(m_eDock);
			}
		}
		/// <summary>
		/// Ignored when FixedDock is set; the setter does not call UpdateMargin or Repaint.
		/// </summary>
		internal DockArea Dock
		{
			get
			{
				return m_eDock;
			}
			set
			{
				if ((m_eFlags & TitleFlags.FixedDock) != 0)
					return;
				m_eDock = value;
			}
		}

		/// <summary>
		/// Returns a String that represents the Title.
		/// </summary>
		public override string ToString()
		{
			if (this.Text != null && this.Text.Length > 0)
				return this.Text;
			else
				return "<empty>";
		}
		[NotifyParentProperty(true)]
		[EldevexDescription("Title.TextColor")]
		public System.Drawing.Color TextColor
		{
			get
			{
				return m_clrForeground.Get(m_FrameAmbient);
			}
			set
			{
				m_clrForeground.Set(value);
				this.Repaint();
			}
		}
		[DefaultValue((String)null)]
		[EldevexDescription("Title.Text")]
		[NotifyParentProperty(true)]
		public string Text
		{
			get
			{
				return m_strText;
			}
			set
			{
				m_strText = value;
				UpdateMargin();
			}
		}
		[EldevexDescription("Title.BackColor")]
		[NotifyParentProperty(true)]
		public System.Drawing.Color BackColor
		{
			get
			{
				return m_clrBackground.Get(m_FrameAmbient);
			}
			set
			{
				m_clrBackground.Set(value);
				this.Repaint();
			}
		}
		[NotifyParentProperty(true)]
		[EldevexDescription("Title.Alignment")]
		public System.Drawing.StringAlignment Alignment
		{
			get
			{
				return m_saAlignment;
			}
			set
			{
				m_saAlignment = value;
				this.Repaint();
			}
		}
		[NotifyParentProperty(true)]
		[EldevexDescription("Title.LineAlignment")]
		public System.Drawing.StringAlignment LineAlignment
		{
			get
			{
				return m_saLineAlignment;
			}
			set
			{
				m_saLineAlignment = value;
				Repaint();
			}
		}
		[NotifyParentProperty(true)]
		[EldevexDescription("Title.Font")]
		public System.Drawing.Font Font
		{
			get
			{
				return m_Font.Get(m_FrameAmbient);
			}
			set
			{
				m_Font.Set(value);
				UpdateMargin();
			}
		}
		/// <summary>
		/// Created lazily with the current m_Ambient; a link created before SetAmbient is
		/// re-initialised there.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public Link Link
		{
			get
			{
				if (m_Link == null)
					m_Link = new Link(this, m_Ambient, false);
				return m_Link;
			}
		}

		[DefaultValue(nDefaultSeparation)]
		[EldevexDescription("Title.Separation")]
		[NotifyParentProperty(true)]
		public int Separation
		{
			get
			{
				return m_nSeparation;
			}
			set
			{
				m_nSeparation = value;
				UpdateMargin();
			}
		}
		[DefaultValue(nDefaultIndentation)]
		[EldevexDescription("Title.Indentation")]
		[NotifyParentProperty(true)]
		public int Indentation
		{
			get
			{
				return m_nIndentation;
			}
			set
			{
				m_nIndentation = value;
				UpdateMargin();
			}
		}
		/// <summary>
		/// Lets you include Rich Text (RTF) codes to format / alter the title text.
		/// </summary>
		[DefaultValue(false)]
		[EldevexDescription("Title.RichText")]
		[NotifyParentProperty(true)]
		public bool RichText
		{
			// Stored as a bit of Flags, which is also what Serialize persists.
			get
			{
				return (TitleFlags.RichText & Flags) != 0;
			}
			set
			{
				if (value)
				{
					Flags |= TitleFlags.RichText;
				}
				else
				{
					Flags &= ~TitleFlags.RichText;
				}
				Repaint();
			}
		}
		#region Default serialization control

		/// <summary>
		/// The designer persists colors and font only when they are not inherited from the ambient,
		/// and alignments only when they differ from their defaults.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeTextColor()
		{
			return !(this.m_clrForeground.IsFromAmbient);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeBackColor()
		{
			return !(this.m_clrBackground.IsFromAmbient);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeFont()
		{
			return !(this.m_Font.IsFromAmbient);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeAlignment()
		{
			return (this.m_saAlignment != m_saAlignmentDefault);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeLineAlignment()
		{
			return (this.m_saLineAlignment != m_saLineAlignmentDefault);
		}
		#endregion
	}
}
