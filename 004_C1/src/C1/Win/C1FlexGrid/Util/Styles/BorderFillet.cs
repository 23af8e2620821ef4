namespace C1.Win.C1FlexGrid.Util.Styles
{
    // a fillet border style produces borders that look like the outer
    // border of a raised style (dark outer top/left, light outer bottom/right) with
    // an inner border in inset style (light inner top/left dark inner bottom/right)
    //
    // this provides external contrast (against the background color) and high
    // internal contrast
    //
    internal class BorderFillet: BorderCompound
    {
        // hair-wide border
        public BorderFillet()
        {
            _outer = new BorderRaised();
            _inner = new BorderInset();
        }
        // customize thicknesses
        public BorderFillet(int horz, int vert)
        {
            // Both halves get the same horz and vert; since each part's (1, 1) form equals its
            // parameterless one, BorderFillet(1, 1) matches BorderFillet().
            _outer = new BorderRaised(horz, vert);
            _inner = new BorderInset(horz, vert);
        }
}
}
