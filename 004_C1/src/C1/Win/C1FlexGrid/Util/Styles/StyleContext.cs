/*
 * Keeps a list of named styles that hang off one base style, and uses a style's Border, Padding,
 * Spacing, font and alignment attributes to lay out, measure and draw a cell's image and text.
 * Measuring and rendering share one layout. The border's insets come off first, then the padding,
 * then the image and its spacing at the left, and what is left holds the text. CellBorder turns
 * four border settings into a new Border object for a style's Border attribute, and Margins
 * carries the per-side sizes that both use.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.Styles
{
	/// <summary>
	/// Raised by NotifyChange with the changed Style as sender and empty event data.
	/// </summary>
	internal delegate void StyleEventHandler(object sender, EventArgs e);

	/// <summary>
	/// Holds the styles of a grid around one base style, and measures and renders cells
	/// with them.
	/// </summary>
	internal class StyleContext
	{
		/// <summary>
		/// The root for named styles; AddStyle with neither a name nor a parent returns a clone of
		/// it.
		/// </summary>
		Style _base;
		/// <summary>
		/// Named styles in the order they were added; lookups by name scan this list.
		/// </summary>
		ArrayList _styles = new ArrayList();
		Color _transparentColor = Color.Transparent;

		internal event StyleEventHandler StyleChanged;

		// the base style defines the attributes a style may set; CellStyleCollection adds
		// Wrap, Padding, AlignVert and Border
		public StyleContext()
		{
			_base = new Style(this, "Base", null);
			_base.SetAttribute("Font", Control.DefaultFont);
			_base.SetAttribute("BackColor", new SolidBrush(SystemColors.Window));
			_base.SetAttribute("ForeColor", new SolidBrush(SystemColors.WindowText));
			_base.SetAttribute("AlignHorz", AlignHorzEnum.General);
			_base.SetAttribute("TextEffect", TextEffectEnum.Normal);
			_base.SetAttribute("AlignImage", AlignImageEnum.NearNear);
			_base.SetAttribute("Spacing", 2);
			_base.SetAttribute("Trimming", StringTrimming.EllipsisWord);
		}

		#region ** styles

		public Style GetBaseStyle()
		{
			return _base;
		}

		public Style AddStyle(string name)
		{
			return AddStyle(name, null);
		}

		// a null name makes an unnamed style that the context does not list
		public Style AddStyle(string name, Style parent)
		{
			if (name == null) return (parent ?? _base).Clone();
			Style s = new Style(this, name, parent);
			_styles.Add(s);
			return s;
		}

		public Style GetStyle(string name)
		{
			// A case-insensitive linear search. AddStyle does not reject a repeated name, so with
			// duplicates the earliest added wins, and null means no match.
			foreach (Style s in _styles)
				if (string.Compare(s.GetName(), name, true) == 0) return s;
			return null;
		}

		public ICollection GetStyles()
		{
			// The live list itself is returned, so adding or removing styles while a caller
			// enumerates it makes that enumeration fail.
			return _styles;
		}

		public bool HasStyle(string name)
		{
			return GetStyle(name) != null;
		}

		public void RemoveStyle(string name)
		{
			RemoveStyle(GetStyle(name));
		}

		public void RemoveStyle(Style s)
		{
			// A style that is not in the list, or the null that RemoveStyle(string) passes for an
			// unknown name, leaves the list unchanged.
			_styles.Remove(s);
		}

		public bool RenameStyle(Style s, string name)
		{
			// HasStyle finds the style being renamed too, so changing only the case of its own
			// name is refused as well.
			if (name == null || name.Length == 0 || HasStyle(name)) return false;
			s._name = name;
			return true;
		}

		public void NotifyChange(Style s)
		{
			if (StyleChanged != null) StyleChanged(s, EventArgs.Empty);
		}

		public Color TransparentColor
		{
			get { return _transparentColor; }
			set { _transparentColor = value; }
		}

		#endregion

		#region ** measuring

		static Border GetBorder(Style s)
		{
			return (Border)s.GetAttribute("Border");
		}

		// the rectangle inside the border and the padding
		public Rectangle GetContentRectangle(Style s, Rectangle r)
		{
			// Take a 100x20 cell with a 1-pixel right and bottom border and padding of 2 on each
			// side: the border leaves 99x19 at (0,0), and the padding then leaves 95x15 at (2,2).
			r = GetBorder(s).InnerRect(r);
			Margins m = (Margins)s.GetAttribute("Padding");
			return new Rectangle(r.X + m.Left, r.Y + m.Top, r.Width - m.Left - m.Right, r.Height - m.Top - m.Bottom);
		}

		// images sit at the left of the content, centred vertically
		public Rectangle GetImageRectangle(Style s, Rectangle r, Image img)
		{
			if (img == null) return Rectangle.Empty;
			r = GetContentRectangle(s, r);
			// Centring uses integer division. With content 15 high and a 16-pixel image the offset
			// is (15-16)/2 = 0, so a taller image starts at the top and runs past the bottom.
			return new Rectangle(r.X, r.Y + (r.Height - img.Height) / 2, img.Width, img.Height);
		}

		public Rectangle GetTextRectangle(Style s, Rectangle r, Image img)
		{
			r = GetContentRectangle(s, r);
			if (img != null)
			{
				// The image width plus Spacing (2 in the base style) comes off the left, matching
				// where RenderContent places the text.
				int w = img.Width + (int)s.GetAttribute("Spacing");
				r.X += w;
				r.Width -= w;
			}
			return r;
		}

		public int GetWidth(Style s, Graphics g, string str, Image img)
		{
			// A dummy 1000x1000 cell makes 1000 minus the text width the fixed horizontal
			// overhead. A 1-pixel right border, padding 2+2 and a 16-pixel image with spacing 2
			// leave 977, so w starts at 23 before the measured text is added.
			Rectangle r = GetTextRectangle(s, new Rectangle(0, 0, 1000, 1000), img);
			int w = 1000 - r.Width;
			if (str != null && str.Length > 0)
				w += (int)Math.Ceiling(g.MeasureString(str, (Font)s.GetAttribute("Font")).Width);
			return w;
		}

		public int GetHeight(Style s, Graphics g, int wid, string str, Image img)
		{
			// The same trick is used vertically, with the text wrapped at the width that wid
			// leaves. The taller of text and image wins, and Math.Max keeps the layout width
			// positive when border, padding and image use up wid.
			Rectangle r = GetTextRectangle(s, new Rectangle(0, 0, wid, 1000), img);
			int h = 0;
			if (str != null && str.Length > 0)
			{
				using (StringFormat sf = GetStringFormat(s, str))
					h = (int)Math.Ceiling(g.MeasureString(str, (Font)s.GetAttribute("Font"), Math.Max(1, r.Width), sf).Height);
			}
			if (img != null && img.Height > h) h = img.Height;
			return h + 1000 - r.Height;
		}

		#endregion

		#region ** rendering

		public void Render(Style s, Graphics g, Rectangle rc, string str, Image img, RenderFlags flags)
		{
			// The background covers the whole cell, the border is drawn over it, and the content
			// goes inside the border's inner rectangle; filling the background later would hide
			// the border.
			g.FillRectangle((Brush)s.GetAttribute("BackColor"), rc);
			Border b = GetBorder(s);
			b.Render(g, rc);
			RenderContent(s, g, b.InnerRect(rc), str, img);
		}

		// rc is the rectangle inside the border
		public void RenderContent(Style s, Graphics g, Rectangle rc, string str, Image img)
		{
			Margins m = (Margins)s.GetAttribute("Padding");
			// Same padding step as GetContentRectangle, because rc here is already inside the
			// border.
			rc = new Rectangle(rc.X + m.Left, rc.Y + m.Top, rc.Width - m.Left - m.Right, rc.Height - m.Top - m.Bottom);
			if (img != null)
			{
				g.DrawImage(img, rc.X, rc.Y + (rc.Height - img.Height) / 2, img.Width, img.Height);
				int w = img.Width + (int)s.GetAttribute("Spacing");
				rc.X += w;
				rc.Width -= w;
			}
			// The image is drawn even when no room is left for it. Text is skipped when it is
			// empty or when padding and image leave no positive width or height.
			if (str == null || str.Length == 0 || rc.Width <= 0 || rc.Height <= 0) return;
			using (StringFormat sf = GetStringFormat(s, str))
				g.DrawString(str, (Font)s.GetAttribute("Font"), (Brush)s.GetAttribute("ForeColor"), rc, sf);
		}

		// General alignment puts numbers at the right and other text at the left
		static StringFormat GetStringFormat(Style s, string str)
		{
			StringFormat sf = new StringFormat();
			// Values not listed keep StringFormat's default Near alignment; the caller disposes
			// the returned format.
			switch ((AlignHorzEnum)s.GetAttribute("AlignHorz"))
			{
				case AlignHorzEnum.Center: sf.Alignment = StringAlignment.Center; break;
				case AlignHorzEnum.Far: sf.Alignment = StringAlignment.Far; break;
				case AlignHorzEnum.General:
					sf.Alignment = Types.IsNumeric(str) ? StringAlignment.Far : StringAlignment.Near;
					break;
			}
			switch ((AlignVertEnum)s.GetAttribute("AlignVert"))
			{
				case AlignVertEnum.Top: sf.LineAlignment = StringAlignment.Near; break;
				case AlignVertEnum.Center: sf.LineAlignment = StringAlignment.Center; break;
				case AlignVertEnum.Bottom: sf.LineAlignment = StringAlignment.Far; break;
			}
			// GetHeight measures with this same format, so measured and drawn line breaks agree.
			if (!(bool)s.GetAttribute("Wrap")) sf.FormatFlags |= StringFormatFlags.NoWrap;
			sf.Trimming = (StringTrimming)s.GetAttribute("Trimming");
			return sf;
		}

		#endregion
	}

	#region Border

	/// <summary>
	/// A border of solid lines with its own width on each side (left, right, top, bottom).
	/// The descriptive fields are what CellBorder reads back.
	/// </summary>
	internal class Border
	{
		internal Brush _brush;
		internal Margins _insets;
		/// <summary>
		/// Border.Render uses only _brush and _insets; the other fields are descriptive.
		/// </summary>
		internal BorderStyleEnum _style = BorderStyleEnum.None;
		internal int _width;
		internal Color _color;
		internal BorderDirEnum _dir;

		public Border()
		{
		}

		public Border(Brush brush, int left, int right, int top, int bottom)
		{
			_brush = brush;
			_insets = new Margins(left, right, top, bottom);
			_style = BorderStyleEnum.Flat;
			// _dir follows from which sides are zero: left and right both 0 gives Horizontal,
			// otherwise top and bottom both 0 gives Vertical, otherwise Both.
			_width = Math.Max(Math.Max(left, right), Math.Max(top, bottom));
			SolidBrush sb = brush as SolidBrush;
			// A brush that is not solid has no single colour, so the colour reads as Empty.
			_color = sb != null ? sb.Color : Color.Empty;
			_dir = right + left == 0 ? BorderDirEnum.Horizontal : top + bottom == 0 ? BorderDirEnum.Vertical : BorderDirEnum.Both;
		}

		public Border(Color color, int width) : this(new SolidBrush(color), width, width, width, width)
		{
		}

		public Border(Color color, int left, int right, int top, int bottom) : this(new SolidBrush(color), left, right, top, bottom)
		{
		}

		public virtual Margins GetInsets()
		{
			return _insets;
		}

		public virtual void Render(Graphics g, Rectangle r)
		{
			// The parameterless constructor leaves _brush null, so such a border draws nothing.
			if (_brush == null) return;
			Margins m = _insets;
			// Each side is a strip the full length of its edge, so the corners where two sides
			// meet are painted twice.
			if (m.Left > 0) g.FillRectangle(_brush, r.X, r.Y, m.Left, r.Height);
			if (m.Right > 0) g.FillRectangle(_brush, r.Right - m.Right, r.Y, m.Right, r.Height);
			if (m.Top > 0) g.FillRectangle(_brush, r.X, r.Y, r.Width, m.Top);
			if (m.Bottom > 0) g.FillRectangle(_brush, r.X, r.Bottom - m.Bottom, r.Width, m.Bottom);
		}

		public Rectangle InnerRect(Rectangle r)
		{
			Margins m = GetInsets();
			return new Rectangle(r.X + m.Left, r.Y + m.Top, r.Width - m.Left - m.Right, r.Height - m.Top - m.Bottom);
		}
	}

	#endregion
}

namespace C1.Win.C1FlexGrid.Util
{
	/// <summary>
	/// Space on each side of a rectangle.
	/// </summary>
	public struct Margins
	{
		public int Left, Right, Top, Bottom;

		/// <summary>
		/// Arguments go left, right, top, bottom, not clockwise from the left.
		/// </summary>
		public Margins(int left, int right, int top, int bottom)
		{
			Left = left;
			Right = right;
			Top = top;
			Bottom = bottom;
		}
	}
}

namespace C1.Win.C1FlexGrid
{
	using C1.Win.C1FlexGrid.Util.Styles;

	/// <summary>
	/// The border of a CellStyle. Each change replaces the style's Border attribute.
	/// </summary>
	public class CellBorder
	{
		Style _style;

		internal CellBorder(Style style)
		{
			_style = style;
		}

		Border Current
		{
			get { return (Border)_style.GetAttribute("Border"); }
		}

		public Color Color
		{
			get { return Current._color; }
			// Each setter rebuilds the whole border from the other three current values plus the
			// new one.
			set { Set(Style, Width, value, Direction); }
		}

		public int Width
		{
			get { return Current._width; }
			set { Set(Style, value, Color, Direction); }
		}

		public BorderStyleEnum Style
		{
			get { return Current._style; }
			set { Set(value, Width, Color, Direction); }
		}

		public BorderDirEnum Direction
		{
			get { return Current._dir; }
			set { Set(Style, Width, Color, value); }
		}

		// grid lines are at the right (vertical) and bottom (horizontal) of each cell
		void Set(BorderStyleEnum style, int width, Color color, BorderDirEnum dir)
		{
			// horz becomes the bottom line's thickness and vert the right line's. Width 1 with
			// Horizontal gives right 0 and bottom 1; with Both it gives right 1 and bottom 1.
			int horz = dir == BorderDirEnum.Vertical ? 0 : width;
			int vert = dir == BorderDirEnum.Horizontal ? 0 : width;
			Border b;
			switch (style)
			{
				case BorderStyleEnum.None: b = new BorderEmpty(); break;
				case BorderStyleEnum.Double: b = new GridBorderDouble(color, horz, vert); break;
				case BorderStyleEnum.Raised: b = new BorderRaised(horz, vert); break;
				case BorderStyleEnum.Inset: b = new BorderInset(horz, vert); break;
				case BorderStyleEnum.Groove: b = new BorderGroove(horz, vert); break;
				case BorderStyleEnum.Fillet: b = new BorderFillet(horz, vert); break;
				default: b = new Border(color, 0, vert, 0, horz); break;
			}
			// These are overwritten because the default Border constructor derives them from the
			// insets; width 0 with Both would otherwise read back as Horizontal.
			b._style = style;
			b._width = width;
			b._color = color;
			b._dir = dir;
			_style.SetAttribute("Border", b);
		}
	}
}
