/*
 * Measures platform defaults once by creating throwaway vertical and horizontal scroll bars and a
 * text box, then caches the scroll bar width, the scroll bar height and the text box font in
 * static fields. The double-click time is a fixed value.
 */
using System.Windows.Forms;
using System.Drawing;

namespace C1.Util
{
	internal class SystemInformation
	{
		/// <summary>
		/// A value of -1 marks a size not yet measured. Each getter calls GetInfo when it sees a
		/// negative value or a null font, and one GetInfo call fills all three fields.
		/// </summary>
		static private int _hsbh = -1;
		static private int _vsbw = -1;
		static private Font _font;

		static private void GetInfo()
		{
			// create dummy controls to find out the defaults.
			VScrollBar vsb = new VScrollBar();
			_vsbw = vsb.Width;
			vsb.Dispose();

			HScrollBar hsb = new HScrollBar();
			_hsbh = hsb.Height;
			hsb.Dispose();

			TextBox tb = new TextBox();
			_font = tb.Font;
			tb.Dispose();
		}

		static internal Font DefaultFont
		{
			get
			{
				if (_font == null) GetInfo();
				return _font;
			}
		}

		static internal int DoubleClickTime
		{
			get
			{
				return 500; // assume a 0.5 sec
			}
		}

		static internal int HorizontalScrollBarHeight
		{
			get
			{
				if (_hsbh < 0) GetInfo();
				return _hsbh;
			}
		}

		static internal int VerticalScrollBarWidth
		{
			get
			{
				if (_vsbw < 0) GetInfo();
				return _vsbw;
			}
		}
	}
}
