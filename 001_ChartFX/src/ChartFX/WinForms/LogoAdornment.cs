/*
 * Replaces a chart frame's background with a painted promotional panel. Attach saves the frame's
 * old background and puts this object in its place. It also moves every child control of the frame
 * container, except the first ChartSurface, into a private ContainerControl; Detach undoes these
 * steps. When the frame paints, IAdornment.Draw first paints the saved background, then picks logo
 * and text images by the available size. It may render and cache a scaled image of the chart, and
 * writes two Verdana text lines. The upgrade address and company name come from key=value pairs in
 * a license string, with built-in defaults.
 */
using System;
using System.Collections;
using System.Threading;
using System.Globalization;
using System.Security;
using System.Diagnostics;
using System.IO;

using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.UI;

namespace ChartFX.WinForms
{
    internal sealed class LogoAdornment : IAdornment, IUIObject
    {
        /// <summary>
        /// Static, so one lock is shared by every instance; it is held around image loading and
        /// drawing of the loaded images.
        /// </summary>
        static Mutex imageLock = new Mutex();

        private Chart chart;
        private IAmbient ambient;
        private IAdornmentHost host;
        /// <summary>
        /// The background adornment that Attach replaced. Draw paints through it before its own
        /// content, and Detach hands it back to the chart.
        /// </summary>
        private IAdornment previousBackground;
        /// <summary>
        /// Chart image built on the first Draw that has room for it and reused on later paints.
        /// </summary>
        private Image snapshot;
        /// <summary>
        /// Created on the first GetValue(UIValue.URL) request and returned again afterwards.
        /// </summary>
        private Link link;
        private DockableFrame frame;
        /// <summary>
        /// Holds the controls moved off the frame while installed; Install creates it and Uninstall
        /// disposes it.
        /// </summary>
        private ContainerControl container;

        public LogoAdornment(Chart chart)
        {
            this.chart = chart;
            this.ambient = chart;
            this.frame = this.chart.Frame as DockableFrame;
            this.host = chart;
        }

        internal void Attach()
        {
            // The old background is read before this object replaces it, so Detach and Draw can
            // still reach it.
            this.previousBackground = this.frame.Background;
            this.frame.Background = this;
            Install(this.frame);
        }

        internal void Detach()
        {
            // Releases the cached chart image before controls move back and the saved background
            // returns.
            if(this.snapshot != null)
                this.snapshot.Dispose();
            Uninstall();
            this.chart.SetBackground(this.previousBackground);
        }
        
        /// <summary>
        /// Keeps only the first ChartSurface in source and moves every other control to target. Any
        /// further ChartSurface is cleared from source without being moved. Example: source
        /// [ChartSurface, ToolBar, Legend] ends as [ChartSurface], and target gains ToolBar and
        /// Legend.
        /// </summary>
        static private void MoveControls(Control source, Control target)
        {
            Control.ControlCollection controls = source.Controls;
            Control.ControlCollection controls1 = target.Controls;
            ChartSurface CurrentTitle = null;
            // Controls are collected first and moved after the loop, because changing a
            // ControlCollection while enumerating it throws.
            ArrayList arraylist = new ArrayList();
            foreach(Control control1 in controls)
            {
                if(CurrentTitle == null)
                    CurrentTitle = control1 as ChartSurface;
                if(!(control1 is ChartSurface))
                    arraylist.Add(control1);
            }
            controls.Clear();
            controls.Add(CurrentTitle);
            foreach(Control control in arraylist)
            {
                controls1.Add(control);
            }
        }

        /// <summary>
        /// Points the frame at the holding container's controls so the moved controls take part
        /// while the chart image is rendered; RestoreFrameControls switches back.
        /// </summary>
        private void UseContainerControls(DockableFrame target)
        {
            target.Controls = this.container.Controls;
        }

        static private void RestoreFrameControls(DockableFrame target)
        {
            target.Controls = target.Container.Controls;
        }
                
        static private void OpenUrl(string url)
        {
            Process.Start(url);
        }

        /// <summary>
        /// Cancel leaves everything unchanged. Otherwise, when more information is requested, the
        /// upgrade address is opened. A SecurityException there instead shows a message whose
        /// string-table format receives the address as {0}. Afterwards license state is reset, the
        /// trial check is enabled, chart.bo is called and the chart repaints.
        /// </summary>
        internal static void ShowLicenseDialog(Chart chart)
        {
            DevStudioPromptForm u = new DevStudioPromptForm(chart);
            String Page;
            if(u.ShowDialog() == DialogResult.Cancel)
                return;
            if(u.ShowMoreInfo)
            {
                CultureInfo ci = CultureInfo.InvariantCulture;
                Page = String.Format(ci, "http://{0}", GetUpgradeUrl(chart));
                try{
                    OpenUrl(Page);
                }
                catch(SecurityException) {
                    string msg = ((IAmbient)chart).GetStringFromTable("DevStudioLink");
                    string page = String.Format(ci, msg, Page);
                    chart.ShowMessage(page, null);
                }
            }
            chart.License.ClearLocked();
            LicenseInfo.SetTrialCheckActive(true);
            chart.bo();
            chart.Invalidate();
        }

        internal void Install(DockableFrame target)
        {
            // Each Install builds a new holding container, so it pairs with exactly one Uninstall.
            container = new ContainerControl();
            MoveControls(target.Container, container);
            target.Controls = container.Controls;
            // Lays out with IgnoreBars while the frame holds only the chart surface; Uninstall
            // relays out with plain FullLayout.
            target.RecalcLayout(null, LayoutFlag.FullLayout | LayoutFlag.IgnoreBars);
        }

        internal void Uninstall()
        {
            MoveControls(container, frame.Container);
            container.Dispose();
            frame.Controls = frame.Controls;
            frame.RecalcLayout(null, LayoutFlag.FullLayout);
        }

        /// <summary>
        /// The adornment reserves no space and reports no offset, so layout is unaffected.
        /// </summary>
        void IAdornment.RecalcLayout(AdornmentItem item, ref Rectangle rect1, ref Rectangle rect2, int flags)
        {
        }

        void IAdornment.GetInternalOffset(IAdornment adornment, DockArea dockArea, out int x, out int y)
        {
            x = 0;
            y = 0;
        }

        AdornmentFlags IAdornment.Flags
        {
            get
            {
                return AdornmentFlags.None;
            }
        }

        IAdornmentHost IAdornment.Host
        {
            get
            {
                return this.host;
            }
            set
            {
                this.host = value;
            }
        }

        Color IAdornment.Color
        {
            get
            {
                return Color.Empty;
            }
            set
            {
            }
        }


        /// <summary>
        /// This overload paints nothing; all painting happens in the AdornmentItem overload below.
        /// </summary>
        void IAdornment.Draw(System.Drawing.Graphics graphics, System.Drawing.Rectangle rect, Color color)
        {
        }
                

		/// <summary>
		/// A null name yields null, which Draw uses to skip an image by nulling LogoName or
		/// TextName. ".png" is appended to the name.
		/// </summary>
		static Image LoadImage(string name)
        {
            if(name == null)
                return null;
            return (Image) Chart.GetImage(name + ".png", true);
        }

        AdornmentFlags IAdornment.Draw(AdornmentItem item, IGraphicsEx graphics, ref Rectangle rect, ref AdornmentInfo info, ref PaintInfo paintInfo)
        {
            Point p1 = new Point(0,0);
            Color BackColor = info.clrBack;
            bool DrawContent = true;

            Rectangle ClipRect = rect;
            Rectangle TextRect = rect;
            SolidBrush brush = new SolidBrush(BackColor);
            graphics.CurrentObject = this;
            graphics.FillRectangle(brush, rect);
            graphics.CurrentObject = null;
            brush.Dispose();
            // FullControl lays out over the whole control. Without the Background flag, only the
            // contrast color changes to the chart's BackColor. Otherwise this is a background-only
            // pass, offset by p1, that skips the logo and text.
            if ((paintInfo.paintBar & PaintBar.FullControl) != 0)
            {
                rect = TextRect = (Rectangle)ambient.ScaleInfo.m_rcControl;
            }
            else if ((paintInfo.paintBar & PaintBar.Background) == 0)
            {
                BackColor = chart.BackColor;
            }
            else
            {
                if ((paintInfo.paintBar & PaintBar.Frame) != 0)
                {
                    p1.X = frame.Origin.X - rect.Left;
                    p1.Y = frame.Origin.Y - rect.Top;
                }
                else
                {
                    p1.X = ambient.ScaleInfo.m_rcControl.left;
                    p1.Y = ambient.ScaleInfo.m_rcControl.top;
                }
                DrawContent = false;
            }

            Point p2 = new Point(0,0);
            Point p3 = new Point(0,0);
            String LogoName = "LogoSmall";
            String TextName = null;
            int TextSize1 = 8;
            int TextSize2 = 0;
            Color TextColor;
            // GetBrightness is HSL lightness from 0 to 1, so light backgrounds get black text and
            // dark ones white.
            if (BackColor.GetBrightness() > 0.5)
                TextColor = Color.Black;
            else
                TextColor = Color.White;

            String msg = String.Format(CultureInfo.InvariantCulture, ambient.GetStringFromTable("DevStudioMsg"), GetCompanyName(chart));

            String use = ambient.GetStringFromTable("DevStudioUse");

            // h1 is the height of the bottom message at 8pt, wrapped to the rectangle width.
            int h1 = MeasureTextHeight(graphics, TextSize1, msg, rect);
            p2.Y = rect.Top + 10 + p1.Y;
            int h2 = 54;
            // Width below 200 uses the tall logo (82) with no text image and 10pt text. Width 600
            // or more adds the DevStudio text image at 14pt. Anything between uses DevStudioSmall
            // at 12pt; for example, width 400 gets the 54-high logo and DevStudioSmall.
            if (rect.Width < 200)
            {
                LogoName = "Logo";
                h2 = 82;
                TextSize2 = 10;
            }
            else if (rect.Width >= 600)
            {
                TextName = "DevStudio";
                TextSize2 = 14;
            }
            else
            {
                TextName = "DevStudioSmall";
                TextSize2 = 12;
            }

            int UseHeight = MeasureTextHeight(graphics, TextSize2, use, rect);
            int TextY = p2.Y + h2;
            int h3 = TextY + UseHeight;
            // If logo plus usage text is too tall, the small logo moves to the top and the text
            // image is dropped. If still too tall, the logo is dropped too. Example: top 0, height
            // 60, UseHeight 20: 10+54+20=84, then 54+20=74, both above 60, so h3 ends at 20.
            if (rect.Height < h3)
            {
                LogoName = "LogoSmall";
                h2 = 54;
                p2.Y = rect.Top + p1.Y;
                TextY = p2.Y + h2;
                h3 = TextY + UseHeight;
                if (rect.Height < h3)
                {
                    LogoName = null;
                    h2 = 0;
                    TextY = p2.Y;
                    h3 = TextY + UseHeight;
                }
                TextName = null;
            }

            ImageAttributes imageAttributes = null;
            // The lock covers only loading and reading sizes here; drawing takes it again later.
            imageLock.WaitOne();
            Image LogoImage = LoadImage(LogoName);
            Image TextImage = LoadImage(TextName);
            int LogoWidth = 0;
            if (LogoImage != null)
                LogoWidth = LogoImage.Width;
            Size ImageText = Size.Empty;
            if (TextImage != null)
                ImageText = TextImage.Size;
            imageLock.ReleaseMutex();

            if (TextImage == null)
            {
                // With no text image, only the logo is centered horizontally, and p1.X is not
                // added.
                p2.X = (rect.Left + rect.Right - LogoWidth) / 2;
            }
            else
            {
                imageAttributes = new ImageAttributes();
                // White leaves the text image unchanged. Other colors scale R, G and B by
                // color/255 with alpha untouched, so black turns every visible pixel black.
                if (TextColor != Color.White)
                {
                    ColorMatrix m = new ColorMatrix();
                    m.Matrix00 = TextColor.R / 255f;
                    m.Matrix11 = TextColor.G / 255f;
                    m.Matrix22 = TextColor.B / 255f;
                    imageAttributes.SetColorMatrix(m, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
                }
                int TotalWidth = LogoWidth + ImageText.Width;
                // Logo and text image are centered together as one row, with the text image
                // centered vertically within the logo height h2. Example: left 0, width 600, logo
                // 50 and text 250 wide: p2.X=150 and p3.X=200.
                p2.X = rect.Left + (rect.Width - TotalWidth) / 2 + p1.X;
                p3.X = p2.X + LogoWidth;
                p3.Y = p2.Y + (h2 - ImageText.Height) / 2;
            }

            // Clips to the original rectangle, since FullControl may have widened rect to the
            // whole control.
            graphics.Graphics.SetClip(ClipRect);
            previousBackground.Draw(graphics.Graphics, ClipRect, Color.Empty);

            if (DrawContent)
            {
                // When the message no longer fits below, size 0 makes DrawText skip it.
                if (rect.Height < h3 + h1)
                {
                    h1 = 0;
                    TextSize1 = 0;
                }

                Size LogoSize = Size.Empty;
                // The chart image appears only beside a text image and when width exceeds 200. Its
                // size is the row width at a 5:3 ratio, shrunk to the free height minus 10 when
                // that height is over 80, and omitted otherwise. Example: row 300 gives 300x180;
                // with deltaY 150 it becomes 233x140.
                if (TextImage != null && rect.Width > 200)
                {
                    LogoSize.Width = LogoWidth + ImageText.Width;
                    LogoSize.Height = LogoSize.Width * 3 / 5;
                    int deltaY = rect.Height - (h3 + h1);
                    if (deltaY - LogoSize.Height < 0)
                    {
                        if (deltaY > 80)
                        {
                            LogoSize.Height = deltaY - 10;
                            LogoSize.Width = LogoSize.Height * 5 / 3;
                        }
                        else
                            LogoSize = Size.Empty;
                    }
                    if (!LogoSize.IsEmpty)
                    {
                        // The leftover height is split evenly above and below, so logo, text
                        // image, usage text and chart image all shift down by half.
                        deltaY -= LogoSize.Height;
                        deltaY /= 2;
                        p2.Y += deltaY;
                        p3.Y += deltaY;
                        TextY += deltaY;
                        h3 += deltaY;
                    }
                }

                imageLock.WaitOne();
                if (LogoImage != null)
                    graphics.DrawImage(LogoImage, p2.X, p2.Y);
                if (TextImage != null)
                {
                    if (imageAttributes != null)
                    {
                        Rectangle rc2 = new Rectangle(p3, ImageText);
                        graphics.DrawImage(TextImage, rc2, 0, 0, ImageText.Width, ImageText.Height, System.Drawing.GraphicsUnit.Pixel, imageAttributes);
                        imageAttributes.Dispose();
                    }
                    else
                        graphics.DrawImage(TextImage, p3.X, p3.Y);
                }
                imageLock.ReleaseMutex();

                if (!LogoSize.IsEmpty)
                {
                    IAdornment border = null;
                    Color back = Color.Empty;
                    bool restore = false;
                    // The image is built only once. Beforehand, background and border are removed,
                    // controls swapped and IgnoreBackground set, with ExportImageSize at four
                    // times the display size. A SecurityException retries through chart.a at twice
                    // the size. The steps under restore put each setting back.
                    if (snapshot == null)
                    {
                        restore = true;
                        border = frame.Border;
                        // The back color is saved only when ShouldSerializeBackColor reports an
                        // explicit value, so only such a color is written back.
                        if (chart.ShouldSerializeBackColor())
                            back = chart.BackColor;
                        frame.Background = null;
                        frame.Border = null;
                        UseContainerControls(frame);
                        chart.License.ClearLocked();
                        try
                        {
                            chart.IgnoreBackground = true;
                            chart.ExportImageSize = new System.Drawing.Size(LogoSize.Width * 4, LogoSize.Height * 4);
                            snapshot = chart.b((Stream)null);
                        }
                        catch (SecurityException)
                        {
                            chart.ExportImageSize = new System.Drawing.Size(LogoSize.Width * 2, LogoSize.Height * 2);
                            snapshot = chart.a((Stream)null);
                        }
                        chart.IgnoreBackground = false;
                        chart.License.MarkLocked();
                    }

                    // Centers the chart image under the logo row, with its top at h3, just below
                    // the usage text.
                    int ImageLeft = p2.X + (LogoWidth + ImageText.Width - LogoSize.Width) / 2;
                    RectangleF rc4 = new Rectangle(ImageLeft, h3, LogoSize.Width, LogoSize.Height);
                    graphics.DrawImage(snapshot, rc4);

                    if (restore)
                    {
                        frame.Background = this;
                        frame.Border = border;
                        RestoreFrameControls(frame);
                        if (!back.IsEmpty)
                            chart.BackColor = back;
                        chart.ExportImageSize = Size.Empty;
                        frame.RecalcLayout(null, LayoutFlag.FullLayout | LayoutFlag.NoVisible);
                    }
                }

                // The usage line starts at TextY; the message, given top -1, is aligned to the
                // bottom of TextRect.
                DrawText(graphics, TextRect, TextY, TextSize2, use, TextColor);
                DrawText(graphics, TextRect, -1, TextSize1, msg, TextColor);
            }
            graphics.Graphics.ResetClip();
            return AdornmentFlags.Draw;
        }

        /// <summary>
        /// Drops the cached chart image and lets ChartUtilities dispose the holding container.
        /// </summary>
        void IDisposable.Dispose()
        {
            if(snapshot != null)
            {
                snapshot.Dispose();
                snapshot = null;
            }
            ChartUtilities.DisposeObject(container);
        }

        HitType IHitTestElement.HitType
        {
            get
            {
                return HitType.Adornment;
            }
        }

        object IHitTestElement.ContextData
        {
            get
            {
                return null;
            }
        }

        int IUIObject.GetCommandMenu()
        {
            return -1;
        }

        void IUIObject.OnCommandEvent(object sender, ChartFX.WinForms.Internal.CommandsEventArgs e, ref bool handled)
        {
        }

        object IUIObject.GetValue(UIValue value)
        {
            if(value == UIValue.URL)
            {
                if(link == null)
                {
                    link = new Link();
                    link.Url = "http://" + GetUpgradeUrl(chart);
                }
                return link;
            }
            return null;
        }
                
        bool IUIObject.MouseTrack(int x, int y)
        {
            return false;
        }

        String IUIObject.GetString(UIString value)
        {
            return null;
        }

/// <summary>
/// Finds "key=" in the string returned by chart.License.w and returns the text up to the next ';'
/// or the end. Example: "A=1;DSN=Foo;B=2" with key DSN gives "Foo". A null string or a missing key
/// returns defaultValue.
/// </summary>
static private string GetLicenseValue(Chart chart, string key, string defaultValue)
{
	    string EncText = chart.License.w();
		CultureInfo ci = CultureInfo.InvariantCulture;
        string tag = String.Format(ci, "{0}=", key);
		int tagLen = tag.Length;
        int i1 = -1;
        if(EncText != null)
            i1 = EncText.IndexOf(tag);
        
        if(i1 == -1)
            return defaultValue;
        i1 += tagLen;
        int i2 = EncText.IndexOf(';',i1);
        if(i2 == -1)
            i2 = EncText.Length;
        return EncText.Substring(i1, i2-i1);
}

internal static string GetUpgradeUrl(Chart chart)
{
	return GetLicenseValue(chart, "DSU", "www.vendor.example/upgradedevstudio/");
}
        internal static string GetCompanyName(Chart chart)
        {
            return GetLicenseValue(chart, "DSN", "Example Vendor");
        }
        /// <summary>
        /// Size 0 returns 0, which callers use to switch a text line off. With null text the result
        /// is one line height; otherwise it is the height wrapped to rect.Width, truncated to int.
        /// </summary>
        static private int MeasureTextHeight(IGraphicsEx graphics, int size, string text, Rectangle rect)
        {
            Font font = null;
            int height;
            if(size == 0)
                return 0;
            font = new Font("Verdana", size);
            if(text == null)
                height = (int) font.GetHeight(graphics.Graphics);
            else
            {
                SizeF sz = graphics.Graphics.MeasureString(text, font, rect.Width);
                height = (int) sz.Height;
            }
            font.Dispose();
            return height;
        }
        
        /// <summary>
        /// With top &gt;= 0, the text starts at top, centered unless wider than rect, in which case
        /// it is left-aligned. A negative top keeps rect.Y and bottom-aligns the text. Size 0 draws
        /// nothing.
        /// </summary>
        static internal void DrawText(IGraphicsEx graphics, Rectangle rect, int top, int size, string text, Color color)
        {
            Font  font = null;
            Brush brush = null;
            StringFormat sf = null;
            SizeF measured;
            Size sz;

            if(size == 0)
                return;

            font = new Font("Verdana", size);
            brush = new SolidBrush(color);
            sf = new StringFormat();
            measured = graphics.MeasureString(text, font);
            sz = measured.ToSize();
            sf.Alignment = StringAlignment.Center;
            
            if(top >= 0)
            {
                rect.Y = top;
                if(sz.Width > rect.Width)
                    sf.Alignment = StringAlignment.Near;
            }else
            {
                sf.LineAlignment = StringAlignment.Far;
            }
            RectangleF layout = rect;
            graphics.DrawString(text, font, brush, layout, sf);
            sf.Dispose();
            brush.Dispose();
            font.Dispose();
        }
    }
}
