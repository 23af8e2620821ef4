using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.Styles
{
	#region Groove

	/// <summary>
	/// Represents a style defining a thick groove that looks etched; the Outer border is Inset and the Inner border is Raised.
	/// </summary>
	internal class BorderGroove : BorderCompound
	{
		/// <summary>
		/// Creates a border definition with the default settings.
		/// </summary>
		public BorderGroove()
		{
			_outer = new BorderInset();
			_inner = new BorderRaised();
		}
		/// <summary>
		/// Both rings get the same widths, so the groove is twice as thick as each one.
		/// </summary>
		public BorderGroove(int horz, int vert)
		{
			_outer = new BorderInset(horz, vert);
			_inner = new BorderRaised(horz, vert);
		}
	}
	#endregion
}
