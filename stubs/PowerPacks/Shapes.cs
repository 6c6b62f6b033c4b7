// Stands in for Microsoft.VisualBasic.PowerPacks (ShapeContainer, Shape, LineShape; not to be had):
// the members the parts' designers set. The container paints the lines it holds.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.PowerPacks
{
    public abstract class Shape : Component
    {
        private Color borderColor = SystemColors.WindowText;
        public string Name { get; set; }
        public ShapeContainer Parent { get; set; }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; Invalidate(); } }
        public int BorderWidth { get; set; } = 1;

        protected void Invalidate() { if (Parent != null) Parent.Invalidate(); }
        internal abstract void Draw(Graphics g);
    }

    public class LineShape : Shape
    {
        private int x1, y1, x2, y2;
        public int X1 { get { return x1; } set { x1 = value; Invalidate(); } }
        public int Y1 { get { return y1; } set { y1 = value; Invalidate(); } }
        public int X2 { get { return x2; } set { x2 = value; Invalidate(); } }
        public int Y2 { get { return y2; } set { y2 = value; Invalidate(); } }

        internal override void Draw(Graphics g)
        {
            using (var pen = new Pen(BorderColor, BorderWidth)) g.DrawLine(pen, x1, y1, x2, y2);
        }
    }

    public class ShapeCollection : List<Shape>
    {
        private readonly ShapeContainer owner;
        internal ShapeCollection(ShapeContainer owner) { this.owner = owner; }

        public new void Add(Shape shape) { base.Add(shape); shape.Parent = owner; owner.Invalidate(); }
        public new void AddRange(IEnumerable<Shape> shapes) { foreach (var s in shapes) Add(s); }
    }

    public class ShapeContainer : UserControl
    {
        public ShapeContainer()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = Color.Transparent;
            Shapes = new ShapeCollection(this);
        }

        public ShapeCollection Shapes { get; private set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Every shape in the list is drawn, with no check of visibility, unlike PowerPacks,
            // where a shape whose Visible property is false is not painted.
            foreach (var s in Shapes) s.Draw(e.Graphics);
        }
    }
}
