using System.Drawing;  

namespace C1.Win.C1FlexGrid.Util.Styles
{
    // an inset border style is produced by combining a light border at the
    // outer top and left corners and a dark border at the inner bottom and
    // right corners, this class produces borders in this fashion; it provides
    // two constructors: a parameterless one using 'hair' thickness and a
    // one that allows you to produce borders with other horizontal/vertical
    // thicknesses
    //
    internal class BorderInset: BorderCompound
    {
        // hair-wide border
        public BorderInset()
        {
            // The outer and inner borders use the same thickness slots in opposite positions: each
            // slot set to 1 in one border is 0 in the other. Only the colour pairing differs from
            // BorderRaised.
            _outer = new Border(SystemColors.ControlLightLight, 0, 1, 0, 1);
            _inner = new Border(SystemColors.ControlDark, 1, 0, 1, 0);
        }
        // customize thicknesses
        public BorderInset(int horz, int vert)
        {
            // vert and horz take the slots that hold 1 in the parameterless form, so
            // BorderInset(1, 1) builds the same borders as BorderInset().
            _outer = new Border(SystemColors.ControlLightLight, 0, vert, 0, horz);
            _inner = new Border(SystemColors.ControlDark, vert, 0, horz, 0);
        }
    }
}
