/*
 * Enforces an edit mask on a text box. Setting Mask compiles the pattern into _mask, where each
 * placeholder becomes a code from 1 to 8 and separators become the current culture's strings. A
 * ';' followed by a character sets the placeholder, '<' or '>' forces case, and '\\' escapes a
 * character. OnKeyPress rejects characters that do not fit the caret's mask position.
 * OnTextChanged uses GetContent to pull out the typed characters and ApplyMask to lay them back
 * into the mask, then rewrites the text and caret, with _updating blocking re-entry.
 * GetValidContent checks the whole text against the mask.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.BaseControls
{
	internal class InputMask
	{
        /// <summary>
        /// A character's index in this string plus one is its code in _mask: '0' gives 1, through
        /// '&amp;' giving 8.
        /// </summary>
        private const string _specialChars = "09#L?Aa&";
		/// <summary>
		/// Placeholder codes are 1 through 8, all at or below '\b'. That comparison is how the rest
		/// of the class tells a placeholder from a literal.
		/// </summary>
		private const char SC_ANY = '\b';
		private const char SC_CHARDEC = '\t';
		private const char SC_CHARDT = '\f';
		private const char SC_CHARTHOU = '\n';
		private const char SC_CHARTM = '\v';
		private const char SC_DGT = '\x0001';
		private const char SC_DGTSPC = '\x0002';
		private const char SC_DGTSPCSGN = '\x0003';
		private const char SC_LAST = '\r';
		private const char SC_LTR = '\x0004';
		private const char SC_LTRDGT = '\x0006';
		private const char SC_LTRDGTSPC = '\a';
		private const char SC_LTRSPC = '\x0005';

        private bool _backSpace;
        private char _case;
        private char _space = '_';
        private Control _ctl;
        /// <summary>
        /// Index in _mask of the first placeholder, or -1 when there is none; the caret is never
        /// left before it.
        /// </summary>
        private int _first = -1;
        private string _mask;
        private string _maskString;
        private bool _updating;

		internal InputMask(Control ctl)
		{
            _ctl = ctl;
        }

		/// <summary>
		/// Literals are copied as they are. Each placeholder takes the next content character that
		/// matches it, or the placeholder character itself, skipping any that do not; when content
		/// runs out it gets the placeholder. For example, with mask "00-00" and content "1a23", 'a'
		/// is skipped and the result is "12-3_".
		/// </summary>
		internal string ApplyMask()
		{
			string s = string.Empty;
			int  pos = 0;
			string content = GetContent();

            for (int p = 0; p < _mask.Length; p++)
            {
                if (_mask[p] > '\b')
                {
                    s = s += _mask[p];
                    continue;
                }

                bool f = false;
                while (pos < content.Length)
                {
                    char ch = content[pos++];
                    if(ch == _space)
                        f = true;
                    else
                        f = CharMatch(ch, _mask[p]);
                    if (f)
                    {
                        if(_case == '>') ch = char.ToUpper(ch);
                        if(_case == '<') ch = char.ToLower(ch);
                        s += ch;
                        break;
                    }
                }
                if (!f)
                {
                    s += _space;
                }
            }
            return s;
		}

        /// <summary>
        /// A literal mask character matches only itself.
        /// </summary>
        internal static bool CharMatch(char c , char mask)
        {
            switch(mask) 
            {
                case SC_DGT: 
                    return char.IsDigit(c);
                case SC_DGTSPC: 
                    return char.IsDigit(c) || c == ' ';
                case SC_DGTSPCSGN: 
                    return char.IsDigit(c) || c == ' ' || c == '+' || c == '-';
                case SC_LTR: 
                    return char.IsLetter(c);
                case SC_LTRSPC: 
                    return char.IsLetter(c) || c == ' ';
                case SC_LTRDGT: 
                    return char.IsLetterOrDigit(c);
                case SC_LTRDGTSPC: 
                    return char.IsLetterOrDigit(c) || c == ' ';
                case SC_ANY: 
                    return true;
                default: 
                    return c == mask;
            }
        }

        /// <summary>
        /// Returns the mask position of the index-th placeholder; for "00-00", index 2 gives 3. An
        /// index past the last placeholder gives the mask length, and with no mask the index is
        /// returned unchanged.
        /// </summary>
        public int EditPosition(int index)
		{
            int len = _mask != null ? _mask.Length : 0;
			if (len == 0) return index;
            int ri = 0;
            for (int i = 0; i < len; i++)
            {
                if (_mask[i] <= '\b')
                {
                    if (ri == index)
                    {
                        return i;
                    }
                    ri++;
                }
            }
            return len;
		}

		/// <summary>
		/// Characters at or after the caret are shifted by the length difference so they line up
		/// with mask positions after an insert or delete. A character is dropped only when it sits
		/// on a literal it matches. For example, with mask "00-00", text "12-34_" and caret 5,
		/// delta is -1, '-' is dropped and the result is "1234_".
		/// </summary>
		internal string GetContent()
		{
            string s = string.Empty;
            if (_mask == null || _mask.Length == 0)
            {
                return _ctl.Text;
            }

            string val = _ctl.Text;
            int s0 = SelectionStart;
			int delta = _mask.Length - val.Length;
            for (int i = 0; i < val.Length; i++)
            {
                int p = i;

                if (i >= s0) p += delta;

                if (p < 0 || p >= _mask.Length)
                {
                    s += val[i];
                    continue;
                }

                if (_mask[p] <= '\b' || !CharMatch(val[i], _mask[p]))
                {
                    s += val[i];
                }
            }
            return s;
		}

		/// <summary>
		/// Returns null if the text is shorter or longer than the walk expects or any character
		/// fails its position. A placeholder character is accepted only where the mask allows a
		/// space or anything, and it becomes a space.
		/// </summary>
		internal string GetValidContent()
		{
            string val = _ctl.Text;
            string s = string.Empty;
            if (_mask == null || _mask.Length == 0) return val;

			int i = 0;
			for (int p = 0; p < _mask.Length; p++){
				char mask = _mask[p];

				if (i >= val.Length){
					return null;
				}
				char ch = val[i];

				if (ch == _space){
					switch (mask){
						case SC_DGTSPC:
						case SC_DGTSPCSGN:
						case SC_LTRSPC:
						case SC_LTRDGTSPC:
						case SC_ANY:
							s += ' ';
							break;
						default:
							return null;
					}
					i++;
					continue;
				}
				
				if (!CharMatch(ch, mask)){
                    return null;
				}
				s += ch;
                i++;
			}
			if (i != val.Length)
			{
				return null;
			}
            return s;
		}

		internal bool IsUpdating()
		{
            return _updating;
        }

		/// <summary>
		/// True lets the key through. Control keys always pass, and backspace is recorded so
		/// OnTextChanged does not move the caret forward. A key is rejected when it does not match
		/// the mask at the caret or the caret is at the end of the mask.
		/// </summary>
		internal bool OnKeyPress(KeyPressEventArgs e)
		{
            if (_mask == null || _mask.Length == 0) return true;

			_backSpace = (e.KeyChar == '\b');
			if (char.IsControl(e.KeyChar))
				return true;

            int selStart = SelectionStart;

            if (selStart < _first)
            {
                selStart = SelectionStart = _first;
            }

			if (selStart > -1 && selStart < _mask.Length && !CharMatch(e.KeyChar, _mask[selStart]))
				e.Handled = true;

			if (selStart == _mask.Length)
				e.Handled = true;

            return (!e.Handled);
		}

		/// <summary>
		/// Returns false when re-entered or when the masked text equals the current text, and true
		/// otherwise, including when there is no mask.
		/// </summary>
		internal bool OnTextChanged(EventArgs e)
		{
            if (_updating) return false;

            if (_mask != null && _mask.Length > 0)
			{
                string s = ApplyMask();
                if (s == _ctl.Text)
                    return false; // no actual text change.

                int selStart = SelectionStart;
				// Set before Text is assigned so that a TextChanged raised by the assignment
				// returns at the guard above.
				_updating = true;
                _ctl.Text = s;
				if (selStart > -1) 
				{
                    if (selStart == 0) _backSpace = false;
					// Moves the caret past literal positions (codes at or above '\t') unless the
					// last key was backspace, and stops before the last mask position. With "12-"
					// and the caret at 2 it moves to 3.
					while (selStart < _mask.Length - 1 && _mask[selStart] >= SC_CHARDEC && !_backSpace)
                    {
						selStart++;
                    }

                    if (selStart < _first)
                        selStart = _first;
                         
                    Select(selStart, 0);
                }
				_updating = false;
			}
            return true;
         }

        internal void Select(int start, int length)
        {
            if (!(_ctl is TextBox)) throw new Exception("Shouldn't happen!");
            TextBox tb = (TextBox)_ctl;
            tb.Select(start, length);
        }

        // the mask property is used to select the Mask to edit user input to. 
        // The mask property specifies the editing mask (the form of the input) 
        // that the user must edit to.
        // When the Mask property is set, an edit mask is applied to the text portion of 
        // the control to restrict input to fit the mask. 
        // If no mask is required, the Mask property is set to a null reference (Nothing in Visual Basic). 
        //
        // when the maskstring is null or empty, all editmask are cleared upon reset.

        public string Mask
        {
            get
            {
                return _maskString;
            }
            // Every assignment resets the compiled mask, case, placeholder and first position
            // before parsing; a null or empty value leaves no mask.
            set
            {
                _maskString = value;
                _first = -1;
                _case = '\0';
                _space = '_';
                _mask = null;
                if (_maskString != null && _maskString.Length > 0)
                {
                    NumberFormatInfo nfi = NumberFormatInfo.CurrentInfo;
                    DateTimeFormatInfo dtfi = DateTimeFormatInfo.CurrentInfo;
                    _mask = string.Empty;
                    for (int i = 0; i < _maskString.Length; i++)
                    {
                        char ch = _maskString[i];
                        // 'C' is treated as '&', which accepts any character.
                        if (ch == 'C') ch = '&';
                        int p = _specialChars.IndexOf(ch);
                        if (p > -1)
                        {
                            if (_first < 0) _first = _mask.Length;
                            _mask += (char)(p + 1);
                        }
                        else
                        {
                            switch (ch)
                            {
                                // These separators come from the current culture and may be longer
                                // than one character, which changes mask positions.
                                case ',':
                                    _mask += nfi.CurrencyGroupSeparator;
                                    break;
                                case '.':
                                    _mask += nfi.CurrencyDecimalSeparator;
                                    break;
                                case '/':
                                    _mask += dtfi.DateSeparator;
                                    break;
                                case ':':
                                    _mask += dtfi.TimeSeparator;
                                    break;
                                case ';':
                                    // A ';' followed by a printable character sets the placeholder
                                    // and ends parsing, so "00/00;*" uses '*'. A trailing ';'
                                    // stays a literal.
                                    if ((_maskString.Length > (i + 1)) && (_maskString[i + 1] >= ' '))
                                    {
                                        PlaceHolder = _maskString[i + 1];
                                        i = _maskString.Length;
                                    }
                                    else
                                    {
                                        _mask += ch;
                                    }
                                    break;
                                // Case markers are not added to the mask and apply to every
                                // placeholder.
                                case '<':
                                    _case = ch;
                                    break;
                                case '>':
                                    _case = ch;
                                    break;
                                // The next character is added as a literal, so an escaped '0' is
                                // not a placeholder; a trailing backslash adds itself.
                                case '\\':
                                    if (i < _maskString.Length - 1)
                                        i++;
                                    _mask += _maskString[i];
                                    break;
                                default:
                                    _mask += ch;
                                    break;
                            }
                        }
                    }
                }
            }
        }

        public char PlaceHolder
        {
            get
            {
                return _space;
            }
            set
            {
                // Control characters below space are rejected.
                if (value < 32)
                    throw new System.ArgumentException("PlaceHolder must be a printable character.");
                _space = value;
            }
        }

        internal int SelectionStart
        {
            get
            {
                // Gives -1 for anything but a TextBox, and the setter then does nothing.
                if(_ctl is TextBox) return ((TextBox)_ctl).SelectionStart; 
                return -1;
            }
            set
            {
                if (_ctl is TextBox) ((TextBox)_ctl).SelectionStart = value;
            }
        }
	}
}
