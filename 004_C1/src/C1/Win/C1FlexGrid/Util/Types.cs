/*
 * Converts values between strings, numbers and objects, with an invariant-culture text form for
 * fonts, colors and margins. ToString and FromString are paired, so a Font, Color, Margins or enum
 * written by one is read back by the other. The nested ColorConverter handles colors through a
 * lazily built name table. IsNumeric checks strings against the current culture's currency format,
 * and ParseDouble and CoerceDouble use it before parsing. Coerce and Compare wrap framework
 * conversion and comparison, returning fallback values instead of exceptions.
 */
using System;
using C1.Win.C1FlexGrid.Util;
using System.Drawing;
using System.Collections;
using System.Reflection;
using System.Globalization;

namespace C1.Win.C1FlexGrid.Util
{
	///<exclude/>
	/// <summary>
	/// General helper types
	/// </summary>
	internal class Types
	{
		/// <summary>
		/// Returns data unchanged when either argument is null or the runtime type already matches
		/// exactly. Otherwise it tries Convert.ChangeType and returns null when that throws.
		/// </summary>
		public static object Coerce(object data, Type type)
		{
			object v = null;

			if (data == null || type == null)
			{
				v = data;
			}
			else if (data.GetType() != type)
			{
				try
				{
					v = Convert.ChangeType(data, type, null);
				}
				catch
				{
					v = null;
				}
			}
			else
			{
				v = data;
			}
			return v;
		}

		/// <summary>
		/// Strings go through IsNumeric and ParseDouble, so "12%" gives 0.12 and "abc" gives NaN,
		/// and boxed numeric types are widened to double. Null gives NaN because its GetType call
		/// throws inside the try, and any other type also gives NaN.
		/// </summary>
		public static double CoerceDouble(object data)
		{
			if (data is String)
			{
				String s = data.ToString();
				if (!IsNumeric(s))
					return Double.NaN;
				return ParseDouble(s);
			}
			try
			{
				switch (Type.GetTypeCode(data.GetType()))
				{
					case TypeCode.SByte:
						return (SByte)data;
					case TypeCode.Byte:
						return (Byte)data;
					case TypeCode.Int16:
						return (Int16)data;
					case TypeCode.UInt16:
						return (UInt16)data;
					case TypeCode.Int32:
						return (Int32)data;
					case TypeCode.UInt32:
						return (UInt32)data;
					case TypeCode.Int64:
						return (Int64)data;
					case TypeCode.UInt64:
						return (UInt64)data;
					case TypeCode.Single:
						return (Single)data;
					case TypeCode.Double:
						return (Double)data;
					case TypeCode.Decimal:
						return (Double)(Decimal)data;
				}
			}
			catch
			{
			}
			return Double.NaN;
		}
		
		/// <summary>
		/// Orders DBNull and null before any value and returns 0 when Equals holds. Otherwise it
		/// returns the sign of IComparable.CompareTo as -1, 0 or +1, and -2 when o1 is not
		/// IComparable or the comparison throws, as when an int is compared with a string.
		/// </summary>
		public static int Compare(object o1, object o2)
		{
			// treat db nulls as null references...
			if (o1 == DBNull.Value) o1 = null;
			if (o2 == DBNull.Value) o2 = null;

			if ( o1 == null && o2 != null )
				return -1;
			if ( o1 != null && o2 == null )
				return +1;
			if ( o1 == null && o2 == null )
				return 0;
			if ( o1.Equals(o2) )
				return 0;

			if (o1 == null) o1 = String.Empty;
			if (o2 == null) o2 = String.Empty;
			try
			{
				if (o1 is IComparable)
				{
					int c = ((IComparable)o1).CompareTo(o2);
					return c < 0 ? -1 : c > 0 ? +1 : 0;
				}
			}
			catch
			{
			}
			return -2;
		}

		/// <summary>
		/// Converts string to object
		/// </summary>
		/// <param name="data">string value</param>
		/// <param name="type">target type</param>
		public static Object FromString(string data, Type type)
		{
			// Every branch runs inside the try, so any failed conversion returns null.
			object o = null;
			try
			{
				if (type == typeof(Type))
				{
					return Type.GetType(data);
				}
				else if (type == typeof(Font))
				{
					// Expects "Font(Name,Size,Style)" as ToString writes it. The split is capped
					// at three parts so that a combined style keeps its own comma for Enum.Parse:
					// "Font(Sans,9,Bold, Italic)" gives Sans, 9 and Bold|Italic.
					data = data.Substring(5, data.Length - 6);	// Remove Font(...)
					String[] p = data.Split(new char[] { ',' }, 3);	// Name,Size,Style
					return new Font(p[0], float.Parse(p[1], CultureInfo.InvariantCulture), 
						(FontStyle)Enum.Parse(typeof(FontStyle), p[2], true));
				}
				else if (type == typeof(Color))
				{
					return ColorConverter.FromString(data);
				}
				else if (type == typeof(C1.Win.C1FlexGrid.Util.Margins))
				{
					// Strips "Margins(" and the closing parenthesis, then passes the four integers
					// to the constructor in the order they are written.
					data = data.Substring(8, data.Length - 9);	// Remove Margins(...)
					String[] p = data.Split(new char[] { ',' });
					return new C1.Win.C1FlexGrid.Util.Margins(
						int.Parse(p[0]), 
						int.Parse(p[1]), 
						int.Parse(p[2]),
						int.Parse(p[3]));
				}
				else if (type.IsEnum)
				{
					// Enum names are matched case-insensitively.
					return Enum.Parse(type, data, true);
				}
				return Convert.ChangeType(data, type, null);
			}
			catch { }
			return o;
		}

		/// <summary>
		/// Scans the string once against flags. A sign or '(' may appear only before any digit. One
		/// decimal separator is allowed, and not after the exponent. An exponent needs a digit
		/// before and after it. '%' may only be the last character, and the currency symbol may
		/// appear once. Whitespace after the start may only precede the currency symbol. With en-US
		/// settings "(1,234.50)" passes, while "1e" and "%5" fail.
		/// </summary>
		public static bool IsNumeric(string s)
		{
			if ( s == null || s.Length == 0 )
				return false;

			NumberFormatInfo fi = NumberFormatInfo.CurrentInfo;
			String symb = fi.CurrencySymbol;
			char chDec = fi.CurrencyDecimalSeparator[0];
			char chGrp = fi.CurrencyGroupSeparator[0];
			
			bool fBegin = true;
			bool fDigit = false;
			bool fTrailPercent = false;
			bool fSign = false;
			bool fSeenDec = false;
			bool fBrace = false;
			bool fBraceHavePar = false;
			bool fSeenExp = false;
			bool fCurrSymb = false;
			bool fCanExpSign = false;

			for ( int i = 0; i < s.Length; i ++ )
			{
				char ch = s[i];
				if ( char.IsDigit(ch) )
				{
					if ( fTrailPercent ) return false;
					fBegin = false;
					fDigit = fCanExpSign = true;
				}
				else if ( ch == chGrp )
				{
					if ( fBegin || fTrailPercent ) return false;
				}
				else if ( ch == chDec )
				{
					if ( fTrailPercent || fSeenDec || fSeenExp ) return false;
					fSeenDec = true;
					fBegin = false;
				}
				else if ( ch == '+' || ch == '-' )
				{
					if ( fTrailPercent || !fBegin || fSign ) return false;
					fSign = true;
				}
				else switch (ch)
					 {
						 case '\t':
						 case ' ':
							 if ( !fBegin && (i >= s.Length - 1 || s[i+1] != symb[0]) )
								 return false;
							 break;
						 case 'E':
						 case 'e':
							 if ( fBegin || fTrailPercent )
								 return false;
							 if ( fSeenExp )
								 return false;
							 fSeenExp = true;
							 fCanExpSign = false;
							 // A sign directly after the exponent is consumed here, so it does not
							 // count against the single-sign rule.
							 if ( i < s.Length - 1 && (s[i+1] == '+' || s[i+1] == '-') )
								 ++ i;
							 break;
						 case ')':
							 if ( !fBrace || fBraceHavePar )
								 return false;
							 // A closing parenthesis, like a trailing currency symbol, sets
							 // fTrailPercent, so no later digit, separator, sign or exponent is
							 // accepted.
							 fBraceHavePar = fTrailPercent = true;
							 break;
						 case '(':
							 if ( fTrailPercent || !fBegin || fSign )
								 return false;
							 fSign = fBrace = true;
							 break;
						 default:
							 if ( ch == '%' && i == s.Length - 1 )
							 {
								 fTrailPercent = true;
							 }
							 else
							 {
								 if ( string.Compare(s, i, symb, 0, symb.Length) != 0 )
									 return false;
								 if ( fCurrSymb )
									 return false;
								 fCurrSymb = true;
								 if ( !fBegin )
									 fTrailPercent = true;
                                 i += symb.Length - 1;
							 }
							 break;
					 }
			}
			if ( !fDigit )
				return false;
			if ( fBrace != fBraceHavePar )
				return false;
			if ( fSeenExp && !fCanExpSign )
				return false;

			return true;
		}

		/// <summary>
		/// Parses with NumberStyles.Any in the current culture. A '%' cuts the string at that point
		/// and divides by 100, so "12.5%" gives 0.125.
		/// </summary>
		public static double ParseDouble(string s)
		{
			if (!IsNumeric(s))
				throw new InvalidCastException("Not a number");

			int pos = s.IndexOf('%');
			if (pos < 0)
				return Double.Parse(s, NumberStyles.Any);
			s = s.Substring(0, pos);
			return Double.Parse(s, NumberStyles.Any) / 100.0;
		}

		/// <summary>
		/// Font, Color and Margins get the invariant forms that FromString reads back, and enums
		/// get their name. Other IConvertible values use their own ToString with a null provider,
		/// and null or anything else gives an empty string.
		/// </summary>
		public static String ToString(object data)
		{
			CultureInfo ci = CultureInfo.InvariantCulture;
			if (data is Font)
			{
				Font f = (Font)data;
				return String.Format(ci, "Font({0},{1},{2})",
					f.Name,
					f.Size,
					f.Style
					);
			}
			else if (data is Color)
			{
				Color c = (Color)data;
				return ColorConverter.ToString(c);
			}
			else if (data is Margins)
			{
				Margins m = (Margins)data;
				return String.Format(ci, "Margins({0},{1},{2},{3})",
					m.Left, m.Right, m.Top, m.Bottom);
			}
			else if (data is Enum)
			{
				return data.ToString();
			}
			else
			{
				IConvertible conv = data as IConvertible;
				if (conv != null)
				{
					try
					{
						return conv.ToString(null);
					}
					catch
					{
					}
				}
				return String.Empty;
			}
		}

		#region Color Converter

		/// <summary>
		/// Reads and writes colors either by a Color or SystemColors property name or as
		/// "Color(r,g,b)".
		/// </summary>
		private class ColorConverter
		{
			private static Hashtable _colorTable;

			public static Color FromString(string colorName)
			{
				if (colorName.StartsWith("Color("))
				{
					// Strips "Color(" and ")"; Color.FromArgb with three arguments makes the color
					// fully opaque.
					colorName = colorName.Substring(6, colorName.Length - 7);
					string[] clr = colorName.Split(new char[] { ',' });
					return Color.FromArgb(
						Int32.Parse(clr[0]),
						Int32.Parse(clr[1]),
						Int32.Parse(clr[2]));
				}
				return GetColor(colorName);
			}
			/// <summary>
			/// Lookups are case-sensitive, and a name not in the table gives White.
			/// </summary>
			public static Color GetColor(string colorName)
			{
				Hashtable ht = GetColorTable();
				if (ht.ContainsKey(colorName))
				{
					return (Color)ht[colorName];
				}
				// handle empty/missing colors
				return Color.White;
			}

			/// <summary>
			/// Color equality also compares the name and known-color state, so a color built from
			/// ARGB values is not found even when its channels match a named color, and null is
			/// returned.
			/// </summary>
			public static string GetColorName(Color color)
			{
				Hashtable ht = GetColorTable();
				if (ht.ContainsValue(color))
				{
					foreach (string s in ht.Keys)
						if ((Color)ht[s] == color)
							return s;
				}
				return null;
			}

			/// <summary>
			/// Built on first use from every public static property of Color and then SystemColors,
			/// so a SystemColors property with the same name as a Color property replaces it.
			/// </summary>
			private static Hashtable GetColorTable()
			{
				if (_colorTable == null)
				{
					_colorTable = new Hashtable();
					object[] indexes = new object[0];
					foreach (PropertyInfo pi in typeof(Color).GetProperties(BindingFlags.Public | BindingFlags.Static))
					{
						_colorTable[pi.Name] = pi.GetValue(null, indexes);
					}

					foreach (PropertyInfo pi in typeof(SystemColors).GetProperties(BindingFlags.Public | BindingFlags.Static))
					{
						_colorTable[pi.Name] = pi.GetValue(null, indexes);
					}
				}

				return _colorTable;
			}

			/// <summary>
			/// The fallback form writes only R, G and B, so alpha does not survive a round trip
			/// through FromString.
			/// </summary>
			public static string ToString(Color color)
			{
				string s = GetColorName(color);
				if (s != null)
					return s;
				return String.Format("Color({0},{1},{2})", color.R, color.G, color.B);
			}
		}
		#endregion
	}
}
