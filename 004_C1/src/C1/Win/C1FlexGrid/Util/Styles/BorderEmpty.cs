/*
 * Defines a border that only reserves space: its constructors fill the inherited insets, either
 * uniformly from one thickness or separately per side.
 */
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.Styles
{
    internal class BorderEmpty : Border
    {
        public BorderEmpty()
        {
        }

        public BorderEmpty(int thickness)
        {
            // For example, a thickness of 2 gives insets of 2 on every side.
            _insets = new Margins(thickness, thickness, thickness, thickness);
        }

        public BorderEmpty(int left, int right, int top, int bottom)
        {
            _insets = new Margins(left, right, top, bottom);
        }

   }
}
