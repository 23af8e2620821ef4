using System;
using System.Drawing;
namespace C1.Win.C1FlexGrid.Util.Styles
{
    // implement borders using two 
    // standard borders compounded 
    internal class BorderCompound : Border
    {
        /// <summary>
        /// Drawn inside the rectangle left over after _outer, so both parts must be set before
        /// GetInsets or Render is called.
        /// </summary>
        internal Border _inner;
        internal Border _outer;

        protected BorderCompound() 
        {
        }

        public BorderCompound(Border outer, Border inner)
        {
            _outer = outer;
            _inner = inner;
        }
        public void AddInner(Border b)
        {
            // Wraps the current inner part as the outer of a new compound, so each added border
            // lands innermost.
            _inner = _inner == null ? b : new BorderCompound(_inner, b);
        }
        public void AddOuter(Border b)
        {
            // Wraps the current outer part inside b, so b becomes the outermost border.
            _outer = _outer == null ? b : new BorderCompound(b, _outer);
        }

        public override Margins GetInsets() 
        {
            // Total insets are the per-side sums, e.g. outer left 2 plus inner left 3 gives left
            // 5.
            Margins o = _outer.GetInsets();
            Margins i = _inner.GetInsets();
            return new Margins(o.Left + i.Left, o.Right + i.Right, o.Top + i.Top, o.Bottom + i.Bottom);
        }
        public override void Render(Graphics g, Rectangle r)
        {
            // Outer draws first on the full rectangle; the inner then renders only in the area the
            // outer leaves free.
            _outer.Render(g, r);
            r = _outer.InnerRect(r);
            _inner.Render(g, r);
        }

    }

    // implement arbitrary number of borders by composing them
    internal class BorderMulti : BorderCompound
    {
        protected BorderMulti()
        {
        }

        public BorderMulti(Color color, int[] thickness)
        {
            // Values alternate line, gap, line: {2,1,2} gives a 2-pixel line, a 1-pixel gap, then
            // a 2-pixel line; with an even count the last value is never read.
            if (thickness.Length < 3)
            {
                throw new ArgumentException("BorderMulti needs an array with at least three values.");
            }
            _outer = new Border(color, thickness[0]);
            for (int i = 1; i < thickness.Length - 1; i += 2)
            {
                AddInner(new BorderEmpty(thickness[i]));
                AddInner(new Border(color, thickness[i + 1]));
            }
        }

        public BorderMulti(Color color, int levels, int thickness)
        {
            // The gap between lines equals the line thickness.
            BuildMultiBorder(color, levels, thickness, thickness);
        }

        public BorderMulti(Color color, int levels, int thickness, int spacing)
        {
            BuildMultiBorder(color, levels, thickness, spacing);
        }

        protected void BuildMultiBorder(Color color, int levels, int thickness, int spacing)
        {
            if (levels < 2)
                throw new ArgumentException("BorderMulti needs at least two levels");

            _outer = new Border(color, thickness);
            // Runs levels-1 times, so levels 3 adds two gap-and-line pairs for three lines in all.
            while (levels-- > 1)
            {
                AddInner(new BorderEmpty(spacing));
                AddInner(new Border(color, thickness));
            }
        }
    }

} // namespace C1.Win.C1FlexGrid.Util.Styles
