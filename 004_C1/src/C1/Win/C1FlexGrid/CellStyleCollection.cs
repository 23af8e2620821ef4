using System;
using System.Collections;
using System.Drawing;
using C1.Win.C1FlexGrid.Util;
using C1.Win.C1FlexGrid.Util.Styles;

namespace C1.Win.C1FlexGrid
{
	/// <summary>
	/// Represents a collection of <see cref="C1.Win.C1FlexGrid.CellStyle"/> items.
	/// </summary>
	public class CellStyleCollection : System.Collections.IEnumerable
	{
		#region Private fields
		/// <summary>
		/// Style-changed events from the context are forwarded to this grid model. It is null when
		/// the collection was built from a string.
		/// </summary>
		internal GridModel _grid;								// gridmodel to pass style events
		internal StyleContext _styleCtx;						// style context
		internal ArrayList _styles;								// list of styles in context
		#endregion

		#region Constructors
		/// <summary>
		/// The context must exist before Attach, because Attach subscribes to its StyleChanged
		/// event.
		/// </summary>
		internal CellStyleCollection(GridModel grid)
		{
			CreateStyleContext();
			Attach(grid);
		}
		/// <summary>
		/// CellStyleCollection constructor.
		/// </summary>
		public CellStyleCollection(string str)	// used by loader
		{
			// No grid is attached on this path, so grid-dependent operations such as Remove(int)
			// need a later Attach.
			CreateStyleContext();									// create default styles	
			ParseString(str);
		}
		#endregion

		#region Public operation methods
		/// <summary>
		/// Creates a new style with a base style on the <see cref="Normal"/> style.
		/// </summary>
		/// <param name="name">The name of the new style.</param>
		/// <returns>The new style.</returns>
		public CellStyle Add(string name)
		{
			return Add(name, null);
		}
		/// <summary>
		/// Creates a new style.
		/// </summary>
		/// <param name="name">The name of the new style.</param>
		/// <param name="basedOn">The style whose attributes are copied. If this value is a null reference, the
		/// new style is based on the <see cref="Normal"/> style.</param>
		/// <returns>The new style, or the existing style with the same name.</returns>
		public CellStyle Add(string name, CellStyle basedOn)
		{
			// do nothing when style name exists
			int styleNum = Find(name);
			// An existing name, matched case-insensitively, returns that style unchanged, and
			// basedOn is ignored.
			if (styleNum >= 0)
				return this[styleNum];

			// check for valid style name
			if (!NameIsValid(name))
				throw new ArgumentException("Invalid style name.");

			// if unique, update ourselves and the model
			Style style = _styleCtx.AddStyle(name, Normal._style);		// always use normal, local family handled at render time
			_styles.Add(style);
			// init to based on
			if (basedOn != null)
				style._atts = (Hashtable)basedOn._style._atts.Clone();
			// A new wrapper is returned each time. Compare styles with IndexOf, not by reference.
			return new CellStyle(style);
		}
		internal Style AddInternal()
		{
			// The unnamed style is not added to _styles, so Count, enumeration and Remove never
			// see it.
			return _styleCtx.AddStyle(null, Normal._style);		// always use normal, local family handled at render time
		}
		internal void Attach(GridModel grid)
		{
			// detach from old owner
			if (_grid != null && _styleCtx != null)
				_styleCtx.StyleChanged -= new StyleEventHandler(_grid.OnStyleChanged);
			
			// attach to new owner
			_grid = grid;
			if (_grid != null && _styleCtx != null)
			{
				_styleCtx.StyleChanged += new StyleEventHandler(_grid.OnStyleChanged);
				// A repaint is sent because the new owner's appearance now comes from these
				// styles.
				_grid.NotifyViews(GridChangedTypeEnum.RepaintGrid);
			}
		}
		/// <summary>
		/// Converts all the collection into a string.
		/// </summary>
		/// <param name="includeEmpty">Include the empty styles (e.g. as defaults).</param>
		public string BuildString(bool includeEmpty)
		{
			// Format is "Name{attributes}\t" per style, e.g. "Normal{...}\tFixed{...}\t". Unnamed
			// styles are always skipped.
			string str = string.Empty;
			for (int i=0; i<this.Count; i++)
			{
				string baseName = this[i].Name;
				if (baseName != null && baseName.Length > 0)
				{
					string styleStr = this[i].BuildString();
					// With includeEmpty, a style with no attributes is written as "Name{}\t".
					if (includeEmpty || styleStr.Length > 0)
						str += baseName + "{" + styleStr + "}\t";
				}
			}
			return str;
		}
		/// <summary>
		/// Removes all the custom styles and restores the built-in styles.
		/// </summary>
		public void Clear()
		{
			// remove any styles user added
			while (this.Count > 15)
				Remove(15);
			// remove any styles left in the context that are not in the collection
			bool done = false;
			while (!done)
			{
				done = true;
				// Enumeration restarts after every removal, because the context's list changes
				// underneath it.
				foreach (Style s in _styleCtx.GetStyles())
				{
					string name = s.GetName();
					if (!Contains(name))
					{
						_styleCtx.RemoveStyle(name);
						done = false;
						break;
					}
				}
			}

			// Only the colors set there are reassigned. Other attributes on built-in styles are
			// kept.
			InitializeBuiltIns();							// build standard set
		}
		/// <summary>
		/// Determines whether a <see cref="CellStyle"/> is contained in the collection.
		/// </summary>
		/// <param name="name">Name of the <see cref="CellStyle"/> to locate in the collection.</param>
		/// <returns>True if the <see cref="CellStyle"/> is contained in the collection, otherwise false.</returns>
		public bool Contains(string name)
		{
			return (Find(name) >= 0);
		}
		internal void CreateStyleContext()
		{
			// create the styles we use in the grid
			_styleCtx = new StyleContext();
			_styles = new ArrayList();								// standard styles
			// The base style holds defaults inherited by every style, including Normal, which is
			// created with no explicit parent.
			Style styleBase = _styleCtx.GetBaseStyle();
			// styles: base
			styleBase.SetAttribute("Wrap", false);						// no word wrap
			styleBase.SetAttribute("Padding", new Margins(2, 2, 0, 0));	// padding of strings
			// styles: alignment
			styleBase.SetAttribute("AlignVert", AlignVertEnum.Center);	// string vertical alignment
			// create border object to hold border attributes
			styleBase.SetAttribute("Border", new Border(SystemBrushes.Control, 0, 1, 0, 1));
			// styles: built-in
			Style styleNormal = _styleCtx.AddStyle("Normal");
			// Insertion order must match CellStyleEnum. Normal is 0, GrandTotal is 8 and Subtotal0
			// is 9. Indexers and the 15-style cutoff rely on it.
			_styles.Add(styleNormal);
			Style styleAlternate = _styleCtx.AddStyle("Alternate", styleNormal);
			_styles.Add(styleAlternate);
			Style fixedStyle = _styleCtx.AddStyle("Fixed", styleNormal);
			_styles.Add(fixedStyle);
			Style highlightStyle = _styleCtx.AddStyle("Highlight", styleNormal);
			_styles.Add(highlightStyle);
			Style focusStyle = _styleCtx.AddStyle("Focus", styleNormal);
			_styles.Add(focusStyle);
			Style searchStyle = _styleCtx.AddStyle("Search", styleNormal);
			_styles.Add(searchStyle);
			Style frozenStyle = _styleCtx.AddStyle("Frozen", styleNormal);
			_styles.Add(frozenStyle);
			Style emptyAreaStyle = _styleCtx.AddStyle("EmptyArea", styleNormal);
			_styles.Add(emptyAreaStyle);
			// subtotal styles
			Style subtotalStyle = _styleCtx.AddStyle("GrandTotal", styleNormal);
			_styles.Add(subtotalStyle);
			// Six subtotal levels, Subtotal0 through Subtotal5, bring the built-ins to 15.
			for (int i=0; i<=5; i++)
			{
				subtotalStyle = _styleCtx.AddStyle(string.Format("Subtotal{0}", i), styleNormal);
				_styles.Add(subtotalStyle);
			}
			InitializeBuiltIns();
		}
		internal int Find(string name)
		{
			for (int i=0; i<_styles.Count; i++)
			{
				Style s = (Style)_styles[i];
				// Lookup is case-insensitive, so names differing only in case are treated as one
				// style.
				if (string.Compare(name, s.GetName(), true) == 0)
					return i;
			}
			return -1;
		}
		/// <summary>
		/// The zero-based position of the specified <see cref="CellStyle"/> in the collection.
		/// </summary>
		/// <param name="style">Style to locate in the collection.</param>
		/// <returns>Position in the collection.</returns>
		/// <remarks>This method returns -1 if the item is not found.</remarks>
		public int IndexOf(CellStyle style)
		{
			// Lookup is by the underlying Style, because every CellStyle wrapper is a new object.
			return _styles.IndexOf(style._style);
		}
		internal void InitializeBuiltIns()
		{
			// styles: Fixed
			Fixed.BackColor = SystemColors.Control;
			Fixed.ForeColor = SystemColors.ControlText;
			Fixed.Border.Color = SystemColors.ControlDark;
			// styles: Highlight
			Highlight.BackColor = SystemColors.Highlight;
			Highlight.ForeColor = SystemColors.HighlightText;
			// styles: Search
			Search.BackColor = SystemColors.Highlight;
			Search.ForeColor = SystemColors.HighlightText;
			// styles: Frozen area
			Frozen.BackColor = Color.Beige;
			// styles: EmptyArea
			EmptyArea.BackColor = SystemColors.AppWorkspace;
			EmptyArea.Border.Color = SystemColors.ControlDarkDark;
			// styles: GrandTotal
			CellStyle subtotalStyle = this[CellStyleEnum.GrandTotal];
			subtotalStyle.BackColor = Color.Black;
			subtotalStyle.ForeColor = Color.White;
			for (int i=0; i<=5; i++)
			{	// NOTE: first subtotal is at enumerator location 9!!
				subtotalStyle = this[CellStyleEnum.Subtotal0 + i];
				subtotalStyle.BackColor = SystemColors.ControlDarkDark;
				subtotalStyle.ForeColor = Color.White;
			}
		}
		internal static bool NameIsValid(string name)
		{
			char[] invalidChars = new char[] {'{', '}'};
			// Braces are rejected because they delimit each entry in the string format. Empty
			// names are rejected too.
			return (name.Length > 0 && name.IndexOfAny(invalidChars) < 0);
		}
		/// <summary>
		/// Parses a delimited string into the style collection.
		/// </summary>
		/// <param name="str">String to parse.</param>
		/// <returns>True if the operation succeeds.</returns>
		public bool ParseString(string str)
		{
			while (true)
			{
				int posOpen = str.IndexOf('{');
				int posClose = str.IndexOf('}');
				if (posOpen < 0 || posClose < 0)
					break;
				string sName = str.Substring(0, posOpen).Trim();
				string styleStr = str.Substring(posOpen + 1, posClose - posOpen - 1).Trim();
				CellStyle style = _styles.Contains(sName) ? this[sName] : Add(sName);
				// Clearing first makes the parsed text replace the style's attributes rather than
				// merge with them.
				style.Clear();
				style.ParseString(styleStr);
				// go to next
				str = str.Substring(posClose + 1);
			}
			return true;
		}
		/// <summary>
		/// Removes the specified style.
		/// </summary>
		/// <param name="style">Style to be removed.</param>
		public void Remove(CellStyle style)
		{
			int index = IndexOf(style);
			if (index < 0)
				throw new IndexOutOfRangeException("Style not found in Collection.");
			Remove(index);
		}
		/// <summary>
		/// Removes the style at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the style to remove.</param>
		public void Remove(int index)
		{
			int i;
			// built-in styles can't be removed
			int cutoff = 15;
			// 15 is the built-in count from CreateStyleContext. Those indices never change.
			if (index < cutoff)
				throw new IndexOutOfRangeException("Can't remove built-in styles.");
			Style style = (Style)_styles[index];
			// remove this style from any rows
			for (i=0; i<_grid._rows.Count; i++)
				if (_grid._rows[i]._style == style)
					_grid._rows[i]._style = null;
			// remove this style from any columns
			for (i=0; i<_grid._cols.Count; i++)
				if (_grid._cols[i]._style == style)
					_grid._cols[i]._style = null;
			// remove this style from any cells
			for (i=0; i<_grid._rows.Count; i++)			
				for (int j=0; j<_grid._cols.Count; j++)
					if (_grid.GetCellStyle(i, j) == style)
						_grid.SetCellStyle(i, j, null);
			// remove this style from the style context and the collection
			_styleCtx.RemoveStyle((Style)_styles[index]);
			_styles.RemoveAt(index);
		}
		/// <summary>
		/// Removes the style with the specified name.
		/// </summary>
		/// <param name="name">Name of the style to be removed.</param>
		public void Remove(string name)
		{
			int index = Find(name);
			if (index < 0)
				throw new IndexOutOfRangeException("Style not found in Collection.");
			Remove(index);
		}
		#endregion

		#region IEnumerable interface for enumerating

		IEnumerator IEnumerable.GetEnumerator()
		{
			// Enumeration runs over the named styles in index order, built-ins first.
			return new CellStyleEnumerator(_styles);
		}

		#endregion

		#region Public props, methods and events

		/// <summary>
		/// Gets the built-in Alternate style.
		/// </summary>
		public CellStyle Alternate
		{
			get { return this[CellStyleEnum.Alternate]; }
		}

		internal CellStyle Base
		{
			// The base style is not in _styles, so it is reachable only here.
			get { return new CellStyle(_styleCtx.GetBaseStyle()); }
		}
		/// <summary>
		/// Gets the number of styles in the collection.
		/// </summary>
		public int Count
		{
			get { return _styles.Count; }
		}

		/// <summary>
		/// Gets a style we use for coloring really empty area.
		/// </summary>
		public CellStyle EmptyArea
		{
			get { return this[CellStyleEnum.EmptyArea]; }
		}
		/// <summary>
		/// Gets a style we use for the headers.
		/// </summary>
		public CellStyle Fixed
		{
			get { return this[CellStyleEnum.Fixed]; }
		}
		/// <summary>
		/// Gets the built-in Focus style.
		/// </summary>
		public CellStyle Focus
		{
			get { return this[CellStyleEnum.Focus]; }
		}
		/// <summary>
		/// Gets the built-in Frozen style.
		/// </summary>
		public CellStyle Frozen
		{
			get { return this[CellStyleEnum.Frozen]; }
		}
		/// <summary>
		/// Gets a style we use for the highlight.
		/// </summary>
		public CellStyle Highlight
		{
			get { return this[CellStyleEnum.Highlight]; }
		}

		/// <summary>
		/// Gets a <see cref="CellStyle"/> with the specified name.
		/// </summary>
		/// <remarks>
		/// If the style does not exist, this method returns a null reference.
		/// </remarks>
		public CellStyle this[string name]
		{
			get
			{
				// Returns null when the name is absent. Otherwise a new wrapper is returned on
				// each call.
				if (Find(name) < 0)
					return null;
				else
					return new CellStyle(_styleCtx.GetStyle(name));
			}
		}
		/// <summary>
		/// Gets a <see cref="CellStyle"/> by index.
		/// </summary>
		public CellStyle this[CellStyleEnum index]
		{
			get { return this[(int)index]; }
		}
		/// <summary>
		/// Gets a <see cref="CellStyle"/> by index.
		/// </summary>
		public CellStyle this[int index]
		{
			get
			{
				Style s = (Style)_styles[index];
				return new CellStyle(s);
			}
		}
		/// <summary>
		/// Gets the Normal style, which the other built-in and added styles are based on.
		/// </summary>
		/// <remarks>
		/// <para>Other styles can replace certain attributes of the normal style,
		/// such as the background color, and inherit the others.  Specify the source style in
		/// the add call (see <see cref="Add(string, CellStyle)"/>).</para>
		/// </remarks>
		public CellStyle Normal
		{
			get { return this[CellStyleEnum.Normal]; }
		}
		/// <summary>
		/// Gets the built-in Search style.
		/// </summary>
		public CellStyle Search
		{
			get { return this[CellStyleEnum.Search]; }
		}
		/// <summary>
		/// Gets or sets the transparent color of the style context.
		/// </summary>
		public Color TransparentColor
		{
			get { return _styleCtx.TransparentColor; }
			set { _styleCtx.TransparentColor = value; }
		}

		#endregion
	}
}
