using System.Drawing;  

namespace C1.Win.C1FlexGrid.Util.Styles
{
    // a raised border style is produced by combining a light border at the
    // inner top and left corners and a dark border at the outer bottom and
    // right corners, this class produces borders in this fashion; it provides
    // two constructors: a parameterless one using 'hair' thickness and a
    // one that allows you to produce borders with other horizontal/vertical
    // thicknesses
    //
    internal class BorderRaised: BorderCompound
    {
        // hair-wide border
        public BorderRaised()
        {
            // Same thickness layout as BorderInset with the two colours swapped, which makes the
            // cell look raised instead of sunken.
            _outer = new Border(SystemColors.ControlDark, 0, 1, 0, 1);
            _inner = new Border(SystemColors.ControlLightLight, 1, 0, 1, 0);
        }
        // customize thicknesses
        public BorderRaised(int horz, int vert)
        {
            // BorderRaised(1, 1) builds the same borders as BorderRaised().
            _outer = new Border(SystemColors.ControlDark, 0, vert, 0, horz);
            _inner = new Border(SystemColors.ControlLightLight, vert, 0, horz, 0);
        }

}
}
