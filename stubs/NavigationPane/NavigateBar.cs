// Stands in for NavigationPane.NavigateBar and its button, event args, colour table and MTSplitter
// (the NavigationPane control library, not to be had): the members clsMain.CreateTaskPane uses.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace NavigationPane
{
    public delegate void OnNavigateBarButtonEventHandler(NavigateBarButtonEventArgs e);

    public class NavigateBarButtonEventArgs : EventArgs
    {
        public NavigateBarButtonEventArgs(NavigateBarButton button) { NavigateBarButton = button; }
        public NavigateBarButton NavigateBarButton { get; private set; }
    }

    public class NavigateBarColorTable
    {
        public static NavigateBarColorTable SystemColor
        {
            get { return new NavigateBarColorTable { ButtonNormal = SystemColors.Control, ButtonSelected = SystemColors.ControlLight }; }
        }
        public Color ButtonNormal { get; set; }
        public Color ButtonSelected { get; set; }
    }

    /// <summary>A button of the bar; selecting it shows its RelatedControl in the bar.</summary>
    public class NavigateBarButton : Button
    {
        public event OnNavigateBarButtonEventHandler OnNavigateBarButtonSelected;

        public NavigateBarButton()
        {
            Dock = DockStyle.Bottom;
            FlatStyle = FlatStyle.Flat;
            TextAlign = ContentAlignment.MiddleLeft;
            ImageAlign = ContentAlignment.MiddleLeft;
            TextImageRelation = TextImageRelation.ImageBeforeText;
        }

        public Control RelatedControl { get; set; }
        public string Key { get; set; }
        public string Caption { get { return Text; } set { Text = value; } }
        public string CaptionDescription { get; set; }
        public bool IsShowCaptionImage { get; set; }
        public bool IsShowCollapseScreenCaption { get; set; }

        internal void RaiseSelected()
        {
            if (OnNavigateBarButtonSelected != null) OnNavigateBarButtonSelected(new NavigateBarButtonEventArgs(this));
        }
    }

    public class NavigateBarButtonCollection : List<NavigateBarButton>
    {
        private readonly NavigateBar bar;
        internal NavigateBarButtonCollection(NavigateBar bar) { this.bar = bar; }

        public new void Add(NavigateBarButton button)
        {
            base.Add(button);
            bar.AddButton(button);
        }
    }

    /// <summary>A panel of buttons at its foot; the selected button's control fills the rest.</summary>
    public class NavigateBar : Panel
    {
        private readonly Panel pnlContent = new Panel();
        private NavigateBarColorTable colorTable = NavigateBarColorTable.SystemColor;
        private int buttonHeight = 32;

        public NavigateBar()
        {
            NavigateBarButtons = new NavigateBarButtonCollection(this);
            pnlContent.Dock = DockStyle.Fill;
            Controls.Add(pnlContent);
        }

        public NavigateBarButtonCollection NavigateBarButtons { get; private set; }
        public NavigateBarButton SelectedButton { get; private set; }
        public NavigateBarColorTable NavigateBarColorTable
        {
            get { return colorTable; }
            set { colorTable = value ?? NavigateBarColorTable.SystemColor; PaintButtons(); }
        }
        public int NavigateBarButtonHeight
        {
            get { return buttonHeight; }
            set { buttonHeight = value; foreach (var b in NavigateBarButtons) b.Height = value; }
        }
        public bool IsCollapseScreenShowOnButtonSelect { get; set; }
        public bool AlwaysUseSystemColors { get; set; }
        public int OverFlowPanelHeight { get; set; }
        public bool IsShowCollapsibleScreen { get; set; }
        public int CollapsedScreenWidth { get; set; }

        internal void AddButton(NavigateBarButton button)
        {
            button.Height = buttonHeight;
            button.Click += (s, e) => Select(button);
            Controls.Add(button);
            pnlContent.BringToFront();
            if (SelectedButton == null) Select(button);
            PaintButtons();
        }

        public void Select(NavigateBarButton button)
        {
            if (!button.Enabled) return;
            SelectedButton = button;
            pnlContent.Controls.Clear();
            if (button.RelatedControl != null)
            {
                button.RelatedControl.Dock = DockStyle.Fill;
                pnlContent.Controls.Add(button.RelatedControl);
            }
            PaintButtons();
            button.RaiseSelected();
        }

        private void PaintButtons()
        {
            foreach (var b in NavigateBarButtons)
                b.BackColor = b == SelectedButton ? colorTable.ButtonSelected : colorTable.ButtonNormal;
        }
    }

    /// <summary>Splitter that paints a row of grip points across its middle.</summary>
    public class MTSplitter : Splitter
    {
        public int SplitterPointCount { get; set; }
        public float SplitterPaintAngle { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int count = Math.Max(SplitterPointCount, 0);
            int x = Width / 2 - 1, y = Height / 2 - count * 2;
            for (int i = 0; i < count; i++)
                e.Graphics.FillRectangle(SystemBrushes.ControlDark, x, y + i * 4, 2, 2);
        }
    }
}
