/*
 * Animates credits as translucent, rotating bubbles drifting across a host control, and adds a
 * control that redraws a chart when a menu loop ends. Each CreditsBanner moves one bubble from its
 * own timer. Banners form a chain: after 100 moves a banner spawns a successor with one fewer
 * remaining. Draw paints the chain front to back, and Dispose releases it. Static cursors make
 * successive bubbles, across all banners, take the next text and colour in turn.
 */
namespace ChartFX.WinForms {
    using System;
    using System.Runtime;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;

    internal sealed class MenuExitWatcher : Control {
        private ChartSurface surface;
        public MenuExitWatcher(ChartSurface parent) {
            this.surface = parent;
        }
        /// <summary>
        /// Lets the base control handle each message first, then redraws the surface only for
        /// 0x212.
        /// </summary>
        protected override void WndProc(ref Message msg) {
            base.WndProc(ref msg);
            switch (msg.Msg) {
                case 0x212: // WM_EXITMENULOOP
                    surface.RedrawChart();
                    break;
            }
        }
    }

    internal class CreditsBanner : IDisposable {
        private const int BubbleWidth = 100;
        private const int BubbleHeight = 100;
        private const int Step = 2;
        private const int MaxTicks = 10000;
        private const int FrameDelay = 40;
        /// <summary>
        /// Shared by every banner. Index 0 is the first text, which Reset lays out specially.
        /// colorIndex cycles through 16 series colours.
        /// </summary>
        private static int nameIndex = 0;   
        private static int colorIndex;
        private static string[] names = new string[] { "The\nChartFX\nTeam", "AnnaK", "BenL", "CarlM", "DoraN", "EmilO", "FionaP", 
            "GregQ", "HelenR", "IgorS", "JuliaT", "KarlU"};
        private ChartFX.WinForms.Internal.IAmbient ambient;
        private Color bubbleColor;
        private Color textColor;
        private int fontSize;
        private int angle;
        private int direction;
        private double slope;
        private int offsetY;
        private int position;
        private Rectangle bounds;
        private string text;
        private SurfaceTimer timer;
        private int distance;
        private int remaining;
        private Control control;
        private Random random;
        private CreditsBanner next;

        /// <summary>
        /// numSplashItems limits how many more banners this chain may spawn. splEllips is only the
        /// first timer interval, because each tick resets it to 80.
        /// </summary>
        public CreditsBanner(Control control, ChartFX.WinForms.Internal.IAmbient ambient, int numSplashItems, int splEllips) {
            this.remaining = numSplashItems;
            this.control = control;
            this.ambient = ambient;
            this.random = new Random();	// random number generator
            this.Reset();
            this.timer = new SurfaceTickTimer(new EventHandler(this.OnTimerTick), splEllips);
            this.timer.Start();
        }

        private void Reset() {
            // The first text moves right on a flat path. Later texts get a slope in (-1, 1] from
            // NextDouble and move right when Next(9) returns 0–4, a 5 in 9 chance.
            if (nameIndex == 0) {
                this.slope = 0;
                this.direction = 2;
                this.offsetY = this.control.Height / 2;
            } else {
                this.slope = (1.0 - (2.0 * this.random.NextDouble()));
                this.direction = ((this.random.Next(9) < 5) ? 2 : -2);
                this.offsetY = this.random.Next(this.control.Height / 2);
            }
            this.bubbleColor = Color.FromArgb(170, this.ambient.GetDefaultSeriesColor(colorIndex));
            this.textColor = ((ChartFX.WinForms.Internal.IAmbientDisplay)this.ambient).GetElementColor(ChartFX.WinForms.Internal.ElementColor.AlertMask);
            this.distance = 0;
            this.angle = 0;
            this.fontSize = ((nameIndex == 0) ? 10 : 14);
            this.text = names[nameIndex];
            // Advances the shared cursors, wrapping at the array length and at 16.
            nameIndex = (nameIndex + 1) % names.Length;
            colorIndex = (colorIndex + 1) % 16;
            this.bounds = new Rectangle(0, 0, BubbleWidth, BubbleHeight);
            // Moving right, position starts at -100 and equals bounds.X. Moving left, position
            // starts at 0 and X = Width - position.
            this.position = ((this.direction > 0) ? -BubbleWidth : 0);
            this.bounds.X = ((this.direction > 0) ? -BubbleWidth : this.control.Width);
            // For the first text with Height 400, offsetY is 200 - 50 = 150, so the 100-pixel
            // bubble is centred. Negative slopes start (Height - 100) / 2 lower.
            if (this.slope < 0) {
                this.offsetY += ((this.control.Height - BubbleHeight) / 2);
            } else {
                this.offsetY -= 50;
            }
        }

        private void OnTimerTick(object sender, EventArgs e) {
            // distance grows by 2 per move, so it equals 200 after 100 moves. next is never
            // cleared, so each banner spawns at most one successor.
            if (this.remaining > 0 && this.next == null && this.distance == 200) {
                this.next = new CreditsBanner(this.control, this.ambient, this.remaining - 1, 1);
            }
            // Once the bubble no longer overlaps the client area, this banner restarts with the
            // next text instead of ending.
            if (Rectangle.Intersect(this.control.ClientRectangle, this.bounds).IsEmpty) {
                this.Reset();
                this.control.Refresh();
                return;
            }
            // Adding 360 before the modulo keeps the backward rotation non-negative.
            if (this.direction > 0) {
                this.bounds.X = this.position;
                this.angle = (this.angle + 10) % 360;
            } else {
                this.bounds.X = (this.control.Width - this.position);
                this.angle = ((this.angle + 360) - 10) % 360;
            }
            // For slope 0.5 and offsetY 100, position 40 gives Y = 120.
            this.bounds.Y = (int) ((this.position * this.slope) + this.offsetY);
            this.position += Step;
            this.distance += Step;
            // Only the last banner in the chain repaints. Earlier banners just move and appear
            // when that repaint calls Draw.
            if (this.next == null) {
                this.control.Refresh();
            }
            this.timer.Interval = 80;
        }

        public void Draw(Graphics graphics) {
            ChartFX.WinForms.Internal.GraphicsEx ex = new ChartFX.WinForms.Internal.GraphicsEx(graphics, false);
            ex.Smooth = ChartFX.WinForms.Internal.SmoothFlags.Fast;
            Brush brush = new SolidBrush(this.bubbleColor);
            try {
                graphics.FillEllipse(brush, this.bounds);
            } finally {
                if (brush != null) {
                    ((IDisposable)brush).Dispose();
                }
            }
            Brush brush2 = new SolidBrush(this.textColor);
            Font font = new Font("Arial", (float) this.fontSize, FontStyle.Bold);
            StringFormat format = new StringFormat();
            format.LineAlignment = StringAlignment.Center;
            format.Alignment = StringAlignment.Center;
            ex.DrawStringAngle(this.text, font, brush2, (PointF) new Point((this.bounds.X + this.bounds.Right) / 2, (this.bounds.Y + this.bounds.Bottom) / 2), format, (float) this.angle);
            format.Dispose();
            brush2.Dispose();
            font.Dispose();
            // Recursing after this bubble makes later banners paint on top.
            if (this.next != null) {
                this.next.Draw(graphics);
            }
            ex.Dispose();
        }

        /// <summary>
        /// Stops this banner's timer before disposing it, then disposes the rest of the chain.
        /// </summary>
        public void Dispose() {
            this.timer.Stop(1, true);
            this.timer.Dispose();
            if (this.next != null) {
                this.next.Dispose();
            }
        }
    }
}
