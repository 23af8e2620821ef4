/*
 * Exposes one grid cell style as typed properties over a shared Style object. It reads and writes
 * that object by attribute keys such as "Padding", "AlignImage", "Spacing" and "Wrap", so several
 * public names differ from the stored keys. DefinedElements reports which keys are present, and
 * Clear removes them, both through StyleElementFlags. BuildString turns the defined elements into
 * "Name:value;" pairs through Types.ToString. ParseString reads such pairs back through
 * GetStyleElement and Types.FromString and assigns each one through the same property setters. Two
 * CellStyle wrappers are equal when they wrap the same Style instance.
 */
namespace C1.Win.C1FlexGrid
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using C1.Win.C1FlexGrid.Util;
    using C1.Win.C1FlexGrid.Util.Styles;

    public class CellStyle
    {
        /// <summary>
        /// Only the reference is kept, so every wrapper built over the same Style sees the same
        /// attribute changes.
        /// </summary>
        internal CellStyle(Style style)
        {
            _style = style;
        }
        /// <summary>
        /// Writes one "Name:value;" pair for each element flagged in DefinedElements, in a fixed
        /// order, and skips elements the style does not define, so a style with none gives an empty
        /// string. For example, a style defining only Font and BackColor gives
        /// "Font:Font(Sans,9,Regular);BackColor:White;".
        /// </summary>
        public string BuildString()
        {
            String str = String.Empty;

            StyleElementFlags f = this.DefinedElements;

            if ((f & StyleElementFlags.Font) != 0)
                str += String.Format("Font:{0};", Types.ToString(this.Font));

            if ((f & StyleElementFlags.BackColor) != 0)
                str += String.Format("BackColor:{0};", Types.ToString(this.BackColor));

            if ((f & StyleElementFlags.ForeColor) != 0)
                str += String.Format("ForeColor:{0};", Types.ToString(this.ForeColor));

            if ((f & StyleElementFlags.Margins) != 0)
                str += String.Format("Margins:{0};", Types.ToString(this.Margins));

            if ((f & StyleElementFlags.TextAlign) != 0)
                str += String.Format("TextAlign:{0};", Types.ToString(this.TextAlign));

            if ((f & StyleElementFlags.TextEffect) != 0)
                str += String.Format("TextEffect:{0};", Types.ToString(this.TextEffect));

            if ((f & StyleElementFlags.ImageAlign) != 0)
                str += String.Format("ImageAlign:{0};", Types.ToString(this.ImageAlign));

            if ((f & StyleElementFlags.ImageSpacing) != 0)
                str += String.Format("ImageSpacing:{0};", Types.ToString(this.ImageSpacing));

            if ((f & StyleElementFlags.Trimming) != 0)
                str += String.Format("Trimming:{0};", Types.ToString(this.Trimming));

            if ((f & StyleElementFlags.WordWrap) != 0)
                str += String.Format("WordWrap:{0};", Types.ToString(this.WordWrap));

            // The border is written as four comma-separated parts: style, width, color and
            // direction. A color with no known name is written as "Color(r,g,b)", which adds two
            // more commas, and ParseString uses the part count to tell the two shapes apart.
            if ((f & StyleElementFlags.Border) != 0)
            {
                CellBorder cb = this.Border;
                str += String.Format("Border:{0},{1},{2},{3};",
                    Types.ToString(cb.Style),
                    cb.Width,
                    Types.ToString(cb.Color),
                    Types.ToString(cb.Direction)
                    );
            }

            return str;
        }
        public void Clear()
        {
            Clear(StyleElementFlags.All);
        }
        /// <summary>
        /// Removes the attribute behind each flag that is set and leaves the others untouched. The
        /// keys are the stored names, so Margins maps to "Padding" and WordWrap to "Wrap".
        /// TextAlign needs both "AlignHorz" and "AlignVert" removed because it is stored as that
        /// pair.
        /// </summary>
        public void Clear(StyleElementFlags flags)
        {
            if ((flags & StyleElementFlags.Font) != 0)
                _style.RemoveAttribute("Font");
            if ((flags & StyleElementFlags.BackColor) != 0)
                _style.RemoveAttribute("BackColor");
            if ((flags & StyleElementFlags.ForeColor) != 0)
                _style.RemoveAttribute("ForeColor");
            if ((flags & StyleElementFlags.Margins) != 0)
                _style.RemoveAttribute("Padding");
            if ((flags & StyleElementFlags.Border) != 0)
                _style.RemoveAttribute("Border");
            if ((flags & StyleElementFlags.TextEffect) != 0)
                _style.RemoveAttribute("TextEffect");
            if ((flags & StyleElementFlags.ImageAlign) != 0)
                _style.RemoveAttribute("AlignImage");
            if ((flags & StyleElementFlags.ImageSpacing) != 0)
                _style.RemoveAttribute("Spacing");
            if ((flags & StyleElementFlags.Trimming) != 0)
                _style.RemoveAttribute("Trimming");
            if ((flags & StyleElementFlags.WordWrap) != 0)
                _style.RemoveAttribute("Wrap");
            if ((flags & StyleElementFlags.TextAlign) != 0)
            {
                _style.RemoveAttribute("AlignHorz");
                _style.RemoveAttribute("AlignVert");
            }
        }
        /// <summary>
        /// Equality is identity of the wrapped Style, not a comparison of attribute values, and
        /// GetHashCode matches this by hashing that same Style.
        /// </summary>
        public override bool Equals(object o)
        {
            CellStyle cs = o as CellStyle;
            return (cs != null && cs._style == _style);
        }
        /// <summary>
        /// Colors are stored as SolidBrush attributes, and this unwraps the brush's color, so the
        /// cast requires the attribute to be a SolidBrush.
        /// </summary>
        private Color GetColor(string sAtt)
        {
            return ((SolidBrush)_style.GetAttribute(sAtt)).Color;
        }
        internal Rectangle GetContentRectangle(Rectangle rc)
        {
            return _style.GetContentRectangle(rc);
        }
        /// <summary>
        /// Maps the stored horizontal alignment to a TextBox alignment for an editor showing s.
        /// General alignment depends on the text: under Types.IsNumeric, "123" gives Right and
        /// "abc" gives Left. Any value not listed falls back to Left.
        /// </summary>
        internal HorizontalAlignment GetEditorAlign(string s)
        {
            switch ((AlignHorzEnum)_style.GetAttribute("AlignHorz"))
            {
                case AlignHorzEnum.General:
                    return Types.IsNumeric(s) ? HorizontalAlignment.Right : HorizontalAlignment.Left;
                case AlignHorzEnum.Near:
                    return HorizontalAlignment.Left;
                case AlignHorzEnum.Center:
                    return HorizontalAlignment.Center;
                case AlignHorzEnum.Far:
                    return HorizontalAlignment.Right;
            }

            return HorizontalAlignment.Left;
        }
        public override int GetHashCode()
        {
            return _style.GetHashCode();
        }
        /// <summary>
        /// Finds "tag:" anywhere in str and returns the text up to the next ';', or null when
        /// either the tag or the ';' is missing. i first lands on the ':', so the substring starts
        /// one past it: for "ImageSpacing:2;", i becomes 12, j is 14, and Substring(13, 1) gives
        /// "2". The search is a plain substring match, so the tag "Wrap" also finds "WordWrap:" as
        /// BuildString writes it.
        /// </summary>
        internal string GetStyleElement(string str, string tag)
        {
            int i = str.IndexOf(tag + ":");
            if (i < 0)
                return null;
            i += tag.Length;
            int j = str.IndexOf(";", i);
            if (j < 0)
                return null;
            return str.Substring(i + 1, (j - i) - 1);
        }
        /// <summary>
        /// Assigns each element found in str through its property setter and returns true, leaving
        /// elements not in str as they are. Any exception returns false, and elements assigned
        /// before the failure stay applied. Types.FromString gives null on a bad value, and
        /// unboxing that null into a value type such as Color or int throws into the same catch.
        /// </summary>
        public bool ParseString(String str)
        {
            try
            {
                string s;

                s = GetStyleElement(str, "Font");
                if (s != null)
                    this.Font = (Font)Types.FromString(s, typeof(Font));
                s = GetStyleElement(str, "BackColor");
                if (s != null)
                    this.BackColor = (Color)Types.FromString(s, typeof(Color));
                s = GetStyleElement(str, "ForeColor");
                if (s != null)
                    this.ForeColor = (Color)Types.FromString(s, typeof(Color));
                s = GetStyleElement(str, "Margins");
                if (s != null)
                    this.Margins = (C1.Win.C1FlexGrid.Util.Margins)Types.FromString(s, typeof(C1.Win.C1FlexGrid.Util.Margins));
                s = GetStyleElement(str, "ImageAlign");
                if (s != null)
                    this.ImageAlign = (ImageAlignEnum)Types.FromString(s, typeof(ImageAlignEnum));
                s = GetStyleElement(str, "ImageSpacing");
                if (s != null)
                    this.ImageSpacing = (int)Types.FromString(s, typeof(int));
                s = GetStyleElement(str, "TextEffect");
                if (s != null)
                    this.TextEffect = (TextEffectEnum)Types.FromString(s, typeof(TextEffectEnum));
                s = GetStyleElement(str, "TextAlign");
                if (s != null)
                    this.TextAlign = (TextAlignEnum)Types.FromString(s, typeof(TextAlignEnum));
                s = GetStyleElement(str, "Trimming");
                if (s != null)
                    this.Trimming = (StringTrimming)Types.FromString(s, typeof(StringTrimming));
                s = GetStyleElement(str, "Wrap");
                if (s != null)
                    this.WordWrap = (bool)Types.FromString(s, typeof(bool));
                // Four parts mean a named border color. Six parts mean a "Color(r,g,b)" value
                // split on its own commas, so parts 2 to 4 are joined back together. The direction
                // is always taken from the last part. With any other count the color string stays
                // empty, which ColorConverter resolves to White, and a single part makes the width
                // lookup throw, so the method returns false.
                s = GetStyleElement(str, "Border");
                if (s != null)
                {
                    string[] str1 = s.Split(new char[] { ',' });
                    string s1 = string.Empty;
                    if (str1.Length == 4)
                        s1 = str1[2];
                    if (str1.Length == 6)
                        s1 = str1[2] + "," + str1[3] + "," + str1[4];
                    CellBorder cb = this.Border;
                    cb.Style = (BorderStyleEnum)Types.FromString(str1[0], typeof(BorderStyleEnum));
                    cb.Width = (int)Types.FromString(str1[1], typeof(int));
                    cb.Color = (Color)Types.FromString(s1, typeof(Color));
                    cb.Direction = (BorderDirEnum)Types.FromString(str1[str1.Length - 1], typeof(BorderDirEnum));
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Stores a new SolidBrush only when the color differs from the current one, so assigning
        /// the same color leaves the stored brush in place.
        /// </summary>
        private void SetColor(string sAtt, Color newColor)
        {
            if (newColor != GetColor(sAtt))
                _style.SetAttributeIfNeeded(sAtt, new SolidBrush(newColor));
        }
        public Color BackColor
        {
            get { return GetColor("BackColor"); }
            set { SetColor("BackColor", value); }
        }
        /// <summary>
        /// Uses an 'as' cast, so an attribute that is not a Brush gives null here, where GetColor
        /// would throw.
        /// </summary>
        internal Brush BackColorBrush
        {
            get { return _style.GetAttribute("BackColor") as Brush; }
        }
        /// <summary>
        /// Builds a new CellBorder over the same Style on every read.
        /// </summary>
        public CellBorder Border
        {
            get { return new CellBorder(_style); }
        }
        internal Brush BorderBrush
        {
            get 
            {
                // The cast requires the stored "Border" attribute to be a Border, whose brush
                // field is returned.
                Border b = (Border)_style.GetAttribute("Border");
                return b._brush; 
            }
        }
        public StyleElementFlags DefinedElements
        {
            get
            {
                // Sets one flag for each attribute the Style holds; TextAlign counts as defined
                // when either of its two keys is present.
                StyleElementFlags flags = StyleElementFlags.None;
                if (_style.HasAttribute("Font"))
                    flags |= StyleElementFlags.Font;
                if (_style.HasAttribute("BackColor"))
                    flags |= StyleElementFlags.BackColor;
                if (_style.HasAttribute("ForeColor"))
                    flags |= StyleElementFlags.ForeColor;
                if (_style.HasAttribute("Padding"))
                    flags |= StyleElementFlags.Margins;
                if (_style.HasAttribute("Border"))
                    flags |= StyleElementFlags.Border;
                if (_style.HasAttribute("AlignHorz") || _style.HasAttribute("AlignVert"))
                    flags |= StyleElementFlags.TextAlign;
                if (_style.HasAttribute("TextEffect"))
                    flags |= StyleElementFlags.TextEffect;
                if (_style.HasAttribute("AlignImage"))
                    flags |= StyleElementFlags.ImageAlign;
                if (_style.HasAttribute("Spacing"))
                    flags |= StyleElementFlags.ImageSpacing;
                if (_style.HasAttribute("Trimming"))
                    flags |= StyleElementFlags.Trimming;
                if (_style.HasAttribute("Wrap"))
                    flags |= StyleElementFlags.WordWrap;
                return flags;
            }
            set
            {
                // Keeps only the elements named in value by clearing the complement, so setting
                // Font|BackColor removes every other attribute. Flags in value whose attributes
                // are absent are not created.
                Clear((StyleElementFlags)(~(int)value));
            }
        }
        public Font Font
        {
            get
            {
                return (Font)_style.GetAttribute("Font");
            }
            set
            {
                _style.SetAttributeIfNeeded("Font", value);
            }
        }
        public Color ForeColor
        {
            get { return GetColor("ForeColor"); }
            set { SetColor("ForeColor", value); }
        }
        [DefaultValue(ImageAlignEnum.NearNear)]
        public ImageAlignEnum ImageAlign
        {
            get { return (ImageAlignEnum)_style.GetAttribute("AlignImage"); }
            set
            {
                // The public enum is converted to the stored AlignImageEnum by numeric value, so
                // the two enums rely on matching member values.
                _style.SetAttributeIfNeeded(
                    "AlignImage",
                    (AlignImageEnum)value);
            }
        }
        [DefaultValue(2)]
        public int ImageSpacing
        {
            get
            {
                return (int)_style.GetAttribute("Spacing");
            }
            set
            {
                _style.SetAttributeIfNeeded("Spacing", value);
            }
        }
        public Util.Margins Margins
        {
            get
            {
                return (Util.Margins)_style.GetAttribute("Padding");
            }
            set
            {
                _style.SetAttributeIfNeeded("Padding", value);
            }
        }
        public string Name
        {
            get
            {
                return _style.GetName();
            }
            set
            {
                // Throws when CellStyleCollection.NameIsValid rejects the name or when SetName on
                // the Style returns false, and one message covers both cases.
                if (!CellStyleCollection.NameIsValid(value) ||
                    !_style.SetName(value))
                {
                    throw new ArgumentException("Invalid or duplicate style names.");
                }
            }
        }
        [DefaultValue(TextAlignEnum.GeneralCenter)]
        public TextAlignEnum TextAlign
        {
            get
            {
                // The getter looks up the stored horizontal and vertical pair in _taMap, and a
                // pair with no row reads as GeneralCenter.
                AlignHorzEnum ah = (AlignHorzEnum)_style.GetAttribute("AlignHorz");
                AlignVertEnum av = (AlignVertEnum)_style.GetAttribute("AlignVert");

                for (int i = 0; i < _taMap.Length; i++)
                {
                    if (_taMap[i]._ah == ah && _taMap[i]._av == av)
                    {
                        return _taMap[i]._ta;
                    }
                }

                return TextAlignEnum.GeneralCenter;
            }
            set
            {
                // A value with no row in _taMap changes nothing; otherwise both keys are written,
                // so RightTop stores Far and Top.
                for (int i = 0; i < _taMap.Length; i++)
                {
                    if (_taMap[i]._ta == value)
                    {
                        _style.SetAttributeIfNeeded("AlignHorz", _taMap[i]._ah);
                        _style.SetAttributeIfNeeded("AlignVert", _taMap[i]._av);
                        return;
                    }
                }
            }
        }
        [DefaultValue(TextEffectEnum.Normal)]
        public TextEffectEnum TextEffect
        {
            get { return (TextEffectEnum)_style.GetAttribute("TextEffect"); }
            set
            {
                // Converted by numeric value to the stored style enum, as ImageAlign does.
                _style.SetAttributeIfNeeded(
                    "TextEffect",
                    (Util.Styles.TextEffectEnum)value);
            }
        }
        [DefaultValue(StringTrimming.EllipsisWord)]
        public StringTrimming Trimming
        {
            get
            {
                return (StringTrimming)_style.GetAttribute("Trimming");
            }
            set
            {
                _style.SetAttributeIfNeeded("Trimming", value);
            }
        }
        [DefaultValue(false)]
        public bool WordWrap
        {
            get
            {
                return (bool)_style.GetAttribute("Wrap");
            }
            set
            {
                _style.SetAttributeIfNeeded("Wrap", value);
            }
        }
        /// <summary>
        /// The shared style that every property reads and writes; Equals and GetHashCode depend on
        /// its identity.
        /// </summary>
        internal Style _style;

        /// <summary>
        /// One row pairing a public TextAlignEnum value with its stored horizontal and vertical
        /// alignments.
        /// </summary>
        private struct TextAlignMap
        {
            internal TextAlignMap(TextAlignEnum ta, AlignHorzEnum ah, AlignVertEnum av)
            {
                _ta = ta;
                _ah = ah;
                _av = av;
            }
            internal TextAlignEnum _ta;
            internal AlignHorzEnum _ah;
            internal AlignVertEnum _av;
        }

        /// <summary>
        /// Twelve rows, one for each of the four horizontal and three vertical alignments. Both
        /// TextAlign accessors search this table linearly and take the first match.
        /// </summary>
        private static TextAlignMap[] _taMap = new TextAlignMap[] {
            // horizontal (left, center, right), vertical (top, middle, bottom)
            new TextAlignMap(TextAlignEnum.LeftTop,         AlignHorzEnum.Near,    AlignVertEnum.Top),
            new TextAlignMap(TextAlignEnum.LeftCenter,      AlignHorzEnum.Near,    AlignVertEnum.Center),
            new TextAlignMap(TextAlignEnum.LeftBottom,      AlignHorzEnum.Near,    AlignVertEnum.Bottom),
            new TextAlignMap(TextAlignEnum.CenterTop,       AlignHorzEnum.Center,  AlignVertEnum.Top),
            new TextAlignMap(TextAlignEnum.CenterCenter,    AlignHorzEnum.Center,  AlignVertEnum.Center),
            new TextAlignMap(TextAlignEnum.CenterBottom,    AlignHorzEnum.Center,  AlignVertEnum.Bottom),
            new TextAlignMap(TextAlignEnum.RightTop,        AlignHorzEnum.Far,     AlignVertEnum.Top),
            new TextAlignMap(TextAlignEnum.RightCenter,     AlignHorzEnum.Far,     AlignVertEnum.Center),
            new TextAlignMap(TextAlignEnum.RightBottom,     AlignHorzEnum.Far,     AlignVertEnum.Bottom),
            new TextAlignMap(TextAlignEnum.GeneralTop,      AlignHorzEnum.General, AlignVertEnum.Top),
            new TextAlignMap(TextAlignEnum.GeneralCenter,   AlignHorzEnum.General, AlignVertEnum.Center),
            new TextAlignMap(TextAlignEnum.GeneralBottom,   AlignHorzEnum.General, AlignVertEnum.Bottom)
        };
    }
}
