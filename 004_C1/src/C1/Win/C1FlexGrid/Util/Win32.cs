/*
 * Holds window-message and window-style constants, packs points into pointer-sized values and
 * back, and paints 3D borders with system pens. DrawBorder3D first shrinks the rectangle so Right
 * and Bottom name its last pixel, then draws one or two rings per style. Each ring is UpperCorner
 * (left and top edges) followed by LowerCorner (bottom and right edges). Two-ring styles inflate
 * the rectangle by -1 between the rings.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util
{
	#region Win32 internals
	internal class Win32
	{
		// Constants:
		internal const int WM_KEYDOWN = 0x0100;
		internal const int WM_CHAR = 0x0102;
		internal const int WM_LBUTTONDOWN = 0x0201;
		internal const int WM_LBUTTONUP = 0x0202;
		internal const int WM_ERASEBKGND = 0x0014;

		internal const int EM_CHARFROMPOS = 0x00D7;
		internal const int EM_LINEFROMCHAR = 0x00C9;
		internal const int EM_GETLINECOUNT = 0x00BA;

		internal const int WS_HSCROLL = 0x100000;
		internal const int WS_VSCROLL = 0x200000;
		internal const int WS_CLIPCHILDREN = 0x2000000;
		internal const int WS_CLIPSIBLINGS = 0x4000000;
		internal const int WS_BORDER = 0x800000;
		internal const int WS_EX_CLIENTEDGE = 0x200;
		internal const int WS_EX_STATICEDGE = 0x20000;

		// Procedures

		internal static nint IntPtrFromPoint(Point pt)
		{
			// X goes in the low 16 bits and Y is shifted into the bits above; for example (5, 3)
			// gives 5 | (3 << 16) = 196613.
			return (nint)(pt.X | (pt.Y << 16));
		}
		internal static Point PointFromIntPtr(nint intPtr)
		{
			// Undoes the packing: masking keeps the low 16 bits as X, and the shift brings Y back
			// down, so 196613 yields (5, 3).
			return new Point((int)intPtr & 0xFFFF, (int)intPtr >> 16);
		}

		// Mimic Border3DStyle styles
		internal static void DrawBorder3D(Graphics g, Rectangle rc, Border3DStyle style)
		{
			Pen penFace = SystemPens.Control;
			Pen penHilight = SystemPens.ControlLightLight;
			Pen penShadow = SystemPens.ControlDark;
			Pen penDkShadow = SystemPens.ControlDarkDark;

			// get right and bottom to be easier to work with rectangles
			rc.Width -= 1;
			// Together with the width decrement, this makes Right and Bottom the last pixel inside
			// the area; a 10x10 rectangle at 0,0 gets its edges at 0 and 9 instead of 10.
			rc.Height -= 1;

			switch (style)
			{
				case System.Windows.Forms.Border3DStyle.Bump:
					UpperCorner(g, rc, penFace);
					LowerCorner(g, rc, penDkShadow);
					// Moving in one pixel per side puts the second ring just inside the first, so
					// these styles are two pixels thick.
					rc.Inflate(-1, -1);
					UpperCorner(g, rc, penDkShadow);
					LowerCorner(g, rc, penFace);
					break;
				case Border3DStyle.Etched:
					UpperCorner(g, rc, penShadow);
					LowerCorner(g, rc, penHilight);
					rc.Inflate(-1, -1);
					UpperCorner(g, rc, penHilight);
					LowerCorner(g, rc, penShadow);
					break;
				case System.Windows.Forms.Border3DStyle.Flat:
					g.DrawRectangle(penShadow, rc);
					rc.Inflate(-1, -1);
					g.DrawRectangle(penFace, rc);
					break;
				case System.Windows.Forms.Border3DStyle.Raised:
					UpperCorner(g, rc, penFace);
					LowerCorner(g, rc, penDkShadow);
					rc.Inflate(-1, -1);
					UpperCorner(g, rc, penHilight);
					LowerCorner(g, rc, penShadow);
					break;
				case System.Windows.Forms.Border3DStyle.RaisedInner:
					UpperCorner(g, rc, penHilight);
					LowerCorner(g, rc, penShadow);
					break;
				case System.Windows.Forms.Border3DStyle.RaisedOuter:
					UpperCorner(g, rc, penFace);
					LowerCorner(g, rc, penDkShadow);
					break;
				case System.Windows.Forms.Border3DStyle.Sunken:
					UpperCorner(g, rc, penShadow);
					LowerCorner(g, rc, penHilight);
					rc.Inflate(-1, -1);
					UpperCorner(g, rc, penDkShadow);
					LowerCorner(g, rc, penFace);
					break;
				case System.Windows.Forms.Border3DStyle.SunkenInner:
					UpperCorner(g, rc, penDkShadow);
					LowerCorner(g, rc, penFace);
					break;
				case System.Windows.Forms.Border3DStyle.SunkenOuter:
					UpperCorner(g, rc, penShadow);
					LowerCorner(g, rc, penHilight);
					break;
				default:
					// Styles with no case here throw instead of drawing nothing.
					throw new Exception("Unsupported BorderStyle.");
			}
		}

		// private

		// Draw the left and top edges of a rectangle, using pen.
		private static void UpperCorner(Graphics g, Rectangle rc, Pen pen)
		{
			// Both lines meet at the top-left pixel, and they also touch the bottom-left and
			// top-right pixels.
			g.DrawLine(pen, rc.Left, rc.Bottom, rc.Left, rc.Top);
			g.DrawLine(pen, rc.Left, rc.Top, rc.Right, rc.Top);
		}

		// Draw the bottom and right edges of a rectangle, using pen.
		private static void LowerCorner(Graphics g, Rectangle rc, Pen pen)
		{
			// This runs after UpperCorner, so its pen overwrites the shared bottom-left and
			// top-right corner pixels.
			g.DrawLine(pen, rc.Left, rc.Bottom, rc.Right, rc.Bottom);
			g.DrawLine(pen, rc.Right, rc.Bottom, rc.Right, rc.Top);
		}
	} // end: class Win32
	#endregion
}
