/*
 * Simple drawing helpers. A button is a control-colored fill with a window-frame border, a combo
 * button adds a small triangle at its center, a focus rectangle is a dark outline, and
 * FillReversibleRectangle draws nothing.
 */
using System.Drawing;

namespace System.Windows.Forms
{
	internal class ControlPaint
	{
		internal static void DrawButton(Graphics g, Rectangle rc, ButtonState state)
		{
			g.FillRectangle(SystemBrushes.Control, rc);
			rc.Width -= 1;
			rc.Height -= 2;
			g.DrawRectangle(SystemPens.WindowFrame, rc);
		}

		internal static void DrawComboButton(Graphics g, Rectangle rc, ButtonState state)
		{
			DrawButton(g, rc, state);
			int cx = rc.X + rc.Width / 2;
			int cy = rc.Y + rc.Height / 2;
			// The triangle is 6 pixels wide and 3 tall. Rectangle is a value type, so DrawButton's
			// shrinking does not affect rc here.
			Point[] pts = {new Point(cx - 3, cy - 2), new Point(cx + 3, cy - 2), new Point(cx, cy + 1)};

			g.FillPolygon(SystemBrushes.WindowText, pts);
		}

		internal static void DrawFocusRectangle(Graphics g, Rectangle rc)
		{
			g.DrawRectangle(SystemPens.ControlDarkDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1);
		}

		internal static void FillReversibleRectangle(Rectangle rc, Color color)
		{
		}
	}
}
