/*
 * Keeps the grid's data model and routes cell reads and writes either to a bound data source or to
 * per-row slot lists indexed by each column's data index. Per-cell extras such as style, image,
 * user data and check state use the same slot scheme in a second per-row list, which is created
 * only on first write. Changes call NotifyViews, which forwards to the owning view's OnGridChanged
 * when a view is attached. GridTree derives outline geometry and collapse state from node rows,
 * and GridRowComparer orders rows by a span of columns for sorting.
 */
using System;
using System.Collections;
using System.Drawing;
using C1.Win.C1FlexGrid.Util;
using C1.Win.C1FlexGrid.Util.Styles;

namespace C1.Win.C1FlexGrid
{
	#region GridModel

	/// <summary>
	/// The grid's data: rows, columns, styles, the cell store and the data source. Unbound cells
	/// live in Row._cellData[Column._dataIndex]; data rows of named columns go to the data source.
	/// </summary>
	internal class GridModel
	{
		internal C1FlexGridBase _view;
		internal RowCollection _rows;
		internal ColumnCollection _cols;
		internal CellStyleCollection _styles;
		internal GridDataSource _dataSource;
		internal GridTree _tree;
		internal SubtotalPositionEnum _subtotPos = SubtotalPositionEnum.AboveData;
		internal Column _mouseSortCol;
		internal bool _redraw = true;
		internal string _comboList;
		/// <summary>
		/// Both characters are indexed directly by the clipboard methods, so this string needs at
		/// least two characters.
		/// </summary>
		internal string _clipSeparators = "\t\r";

		// extras of a single cell, kept in Row._cellInfo
		class CellInfo
		{
			internal Style _style;
			internal Image _image;
			internal object _userData;
			internal CheckEnum _check;
		}

		internal GridModel(C1FlexGridBase view)
		{
			_view = view;
			_rows = new RowCollection(this, 50, 1, 17);
			_cols = new ColumnCollection(this, 10, 1, 75);
			_styles = new CellStyleCollection(this);
			_dataSource = new GridDataSource();
			_tree = new GridTree(this);
		}

		#region ** state

		internal bool Redraw
		{
			get { return _redraw; }
			set
			{
				// Setting the same value does nothing; only the switch from off to on notifies,
				// with a whole-grid GridChanged.
				if (_redraw == value) return;
				_redraw = value;
				if (value) NotifyViews(GridChangedTypeEnum.GridChanged);
			}
		}

		internal SubtotalPositionEnum SubtotalPosition
		{
			get { return _subtotPos; }
		}

		internal bool IsDataBound()
		{
			return _dataSource.IsDataBound();
		}

		internal void AssertNotBound()
		{
			if (IsDataBound()) _dataSource.ThrowInvalidAction();
		}

		internal bool IsBadRow(int row)
		{
			return row < 0 || row >= _rows.Count;
		}

		internal bool IsBadCol(int col)
		{
			return col < 0 || col >= _cols.Count;
		}

		internal bool IsBadRowCol(int row, int col)
		{
			return IsBadRow(row) || IsBadCol(col);
		}

		/// <summary>
		/// One fixed row or column is enough: with one fixed row and one fixed column, both (0,5)
		/// and (5,0) count as fixed.
		/// </summary>
		internal bool IsCellFixed(int row, int col)
		{
			return row < _rows.Fixed || col < _cols.Fixed;
		}

		internal bool IsCellSelected(int row, int col)
		{
			return _view != null && _view._sel.IsSelected(row, col);
		}

		internal bool IsCellCursor(int row, int col)
		{
			return _view != null && row == _view._sel._row && col == _view._sel._col;
		}

		internal void NotifyViews(GridChangedTypeEnum action)
		{
			NotifyViews(action, -1, -1, -1, -1);
		}

		internal void NotifyViews(GridChangedTypeEnum action, int row, int col)
		{
			NotifyViews(action, row, col, row, col);
		}

		internal void NotifyViews(GridChangedTypeEnum action, int r1, int c1, int r2, int c2)
		{
			// With no view attached, changes are stored but nobody is told.
			if (_view != null) _view.OnGridChanged(action, r1, c1, r2, c2);
		}

		internal void OnStyleChanged(object sender, EventArgs e)
		{
			NotifyViews(GridChangedTypeEnum.RepaintGrid);
		}

		internal void ShowSortAt(SortFlags order, int col)
		{
			// Clears every column's sort mark so that only the column at col shows one; that
			// column is remembered in _mouseSortCol.
			foreach (Column c in _cols) c.Sort = SortFlags.None;
			_mouseSortCol = _cols[col];
			_mouseSortCol.Sort = order;
			NotifyViews(GridChangedTypeEnum.RepaintGrid);
		}

		#endregion

		#region ** cell data

		// data rows of columns that name a property of the bound list are read from the source
		bool IsBoundCell(int row, int col)
		{
			// Rows with a negative DataIndex, and columns whose Name the source doesn't know, keep
			// using the local slots even in a bound grid.
			return IsDataBound() && _rows[row].DataIndex >= 0 && _dataSource.ColumnIndex(_cols[col].Name) >= 0;
		}

		internal object GetData(int row, int col)
		{
			// Out-of-range indices give null instead of throwing.
			if (IsBadRowCol(row, col)) return null;
			if (IsBoundCell(row, col)) return _dataSource.GetData(row, col);
			return GetSlot(_rows[row]._cellData, _cols[col]._dataIndex);
		}

		internal bool SetData(int row, int col, object data)
		{
			return SetData(row, col, data, true);
		}

		internal bool SetData(int row, int col, object data, bool coerce)
		{
			if (IsBadRowCol(row, col)) return false;
			if (IsBoundCell(row, col))
			{
				if (!_dataSource.SetData(row, col, data)) return false;
			}
			else
			{
				Type type = _cols[col].DataType;
				// Coercion is skipped for null, DBNull, untyped columns and fixed cells, so
				// captions can hold text in a typed column; a value Coerce returns null for is
				// rejected and the cell keeps its old value.
				if (coerce && type != null && data != null && data != DBNull.Value && !IsCellFixed(row, col))
				{
					object v = Types.Coerce(data, type);
					if (v == null) return false;
					data = v;
				}
				Row r = _rows[row];
				// SetSlot may create or grow the row's list, so its result is stored back on the
				// row.
				r._cellData = SetSlot(r._cellData, _cols[col]._dataIndex, data);
			}
			NotifyViews(GridChangedTypeEnum.RepaintCell, row, col);
			return true;
		}

		internal string GetDataDisplay(int row, int col)
		{
			object o = GetData(row, col);
			// Cells drawn as check boxes give empty text, so their bool value never shows as
			// words.
			if (o == null || o == DBNull.Value || ShowValueAsCheck(row, col)) return string.Empty;
			IDictionary map = GetCellDataMap(row, col);
			if (map != null)
			{
				foreach (DictionaryEntry de in map)
				{
					// Keys match by Equals or by equal ToString, so a stored string "1" still
					// finds an integer key 1; the first match wins, and an unmatched value falls
					// through to its own ToString.
					if (de.Key.Equals(o) || de.Key.ToString() == o.ToString())
						return de.Value == null ? string.Empty : de.Value.ToString();
				}
			}
			return o.ToString();
		}

		internal void ClearCell(int row, int col, ClearFlags flags)
		{
			// Only the Content bit is acted on; null passes through SetData without coercion.
			if ((flags & ClearFlags.Content) != 0) SetData(row, col, null, false);
		}

		// Boolean columns show their value as a check box, except in fixed rows (captions)
		internal bool ShowValueAsCheck(int row, int col)
		{
			return !IsBadRowCol(row, col) && row >= _rows.Fixed &&
				_cols[col].DataType == typeof(bool) && GetCellFormat(row, col) == null;
		}

		internal CheckEnum GetCellCheck(int row, int col)
		{
			if (ShowValueAsCheck(row, col))
			{
				object o = GetData(row, col);
				// Any non-bool value, including null and DBNull, shows as unchecked.
				return o is bool && (bool)o ? CheckEnum.Checked : CheckEnum.Unchecked;
			}
			CellInfo ci = GetInfo(row, col, false);
			return ci == null ? CheckEnum.None : ci._check;
		}

		internal void SetCellCheck(int row, int col, CheckEnum check)
		{
			if (ShowValueAsCheck(row, col))
			{
				// For Boolean cells the check state becomes the stored value: Checked and
				// TSChecked write true, while Unchecked and None write false.
				SetData(row, col, check == CheckEnum.Checked || check == CheckEnum.TSChecked);
				return;
			}
			// Other cells keep the state in their extras, which are created on first use and
			// repainted.
			GetInfo(row, col, true)._check = check;
			NotifyViews(GridChangedTypeEnum.RepaintCell, row, col);
		}

		// rows are separated by the second ClipSeparators character, cells by the first
		internal string GetClipRange(CellRange rg, bool unused)
		{
			// The loops count up from r1 and c1, so the corners are put in order first.
			rg.Normalize();
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			for (int r = rg.r1; r <= rg.r2; r++)
			{
				// Separators go only between items, so with the default separators a 2x2 range
				// gives "a\tb\rc\td" with no trailing separator.
				if (r > rg.r1) sb.Append(_clipSeparators[1]);
				for (int c = rg.c1; c <= rg.c2; c++)
				{
					if (c > rg.c1) sb.Append(_clipSeparators[0]);
					sb.Append(GetDataDisplay(r, c));
				}
			}
			return sb.ToString();
		}

		// a single-cell range takes as many cells as the text holds
		internal void SetClipRange(CellRange rg, string text, bool unused)
		{
			rg.Normalize();
			bool single = rg.IsSingleCell;
			// Null text pastes as a single empty string into the first cell.
			string[] lines = (text ?? string.Empty).Split(_clipSeparators[1]);
			// Pasting stops at the grid's last row and column, and a multi-cell target also stops
			// at its own bounds, while a single cell spreads: "1\t2\r3\t4" pasted at (5,5) fills
			// (5,5), (5,6), (6,5) and (6,6). Values that SetData rejects are skipped silently.
			for (int i = 0; i < lines.Length && rg.r1 + i < _rows.Count && (single || rg.r1 + i <= rg.r2); i++)
			{
				string[] cells = lines[i].Split(_clipSeparators[0]);
				for (int j = 0; j < cells.Length && rg.c1 + j < _cols.Count && (single || rg.c1 + j <= rg.c2); j++)
					SetData(rg.r1 + i, rg.c1 + j, cells[j]);
			}
		}

		#endregion

		#region ** per-cell extras

		CellInfo GetInfo(int row, int col, bool create)
		{
			// An out-of-range cell gets a throwaway object when create is set, so setters don't
			// fail; nothing is stored.
			if (IsBadRowCol(row, col)) return create ? new CellInfo() : null;
			Row r = _rows[row];
			int i = _cols[col]._dataIndex;
			// Extras sit at the same slot index as the cell data, but in the row's separate
			// _cellInfo list.
			CellInfo ci = GetSlot(r._cellInfo, i) as CellInfo;
			if (ci == null && create)
			{
				ci = new CellInfo();
				r._cellInfo = SetSlot(r._cellInfo, i, ci);
			}
			return ci;
		}

		internal Image GetCellImage(int row, int col)
		{
			CellInfo ci = GetInfo(row, col, false);
			return ci == null ? null : ci._image;
		}

		internal void SetCellImage(int row, int col, Image img)
		{
			GetInfo(row, col, true)._image = img;
			NotifyViews(GridChangedTypeEnum.RepaintCell, row, col);
		}

		internal object GetCellUserData(int row, int col)
		{
			CellInfo ci = GetInfo(row, col, false);
			return ci == null ? null : ci._userData;
		}

		internal void SetCellUserData(int row, int col, object data)
		{
			GetInfo(row, col, true)._userData = data;
		}

		internal Style GetCellStyle(int row, int col)
		{
			CellInfo ci = GetInfo(row, col, false);
			return ci == null ? null : ci._style;
		}

		internal void SetCellStyle(int row, int col, Style s)
		{
			// Clearing a style with null never creates extras; it only resets them where they
			// already exist.
			CellInfo ci = GetInfo(row, col, s != null);
			if (ci == null) return;
			ci._style = s;
			NotifyViews(GridChangedTypeEnum.RepaintCell, row, col);
		}

		internal string GetCellComboList(int row, int col)
		{
			return _comboList;
		}

		internal IDictionary GetCellDataMap(int row, int col)
		{
			// Fixed rows get no map, so captions show their raw text.
			return IsBadCol(col) || row < _rows.Fixed ? null : _cols[col].DataMap;
		}

		internal Type GetCellDataType(int row, int col)
		{
			return IsBadCol(col) ? null : _cols[col].DataType;
		}

		// columns carry no display format here
		internal string GetCellFormat(int row, int col)
		{
			return null;
		}

		static object GetSlot(ArrayList list, int i)
		{
			// A missing list or an index past its end reads as null, so untouched rows and cells
			// need no storage.
			return list != null && i >= 0 && i < list.Count ? list[i] : null;
		}

		static ArrayList SetSlot(ArrayList list, int i, object value)
		{
			if (list == null) list = new ArrayList();
			while (list.Count <= i) list.Add(null);
			list[i] = value;
			return list;
		}

		#endregion

		#region ** styles and geometry

		/// <summary>
		/// The style a cell is painted with: its own, its row's or its column's style, else the
		/// built-in Fixed, Frozen, Alternate or Normal style.
		/// </summary>
		internal Style GetStyleDisplay(int row, int col)
		{
			// The first non-null of cell, row and column style wins, in that order.
			Style s = GetCellStyle(row, col) ?? _rows[row]._style ?? _cols[col]._style;
			if (s != null) return s;
			if (IsCellFixed(row, col)) return _rows.GetStyle(CellStyleEnum.Fixed);
			if (_rows.IsFrozen(row) || _cols.IsFrozen(col)) return _rows.GetStyle(CellStyleEnum.Frozen);
			// Data rows alternate by their distance past the fixed rows: with one fixed row, row 1
			// is Normal, row 2 Alternate and row 3 Normal.
			return _rows.GetStyle((row - _rows.Fixed) % 2 == 1 ? CellStyleEnum.Alternate : CellStyleEnum.Normal);
		}

		/// <summary>
		/// The cell's rectangle in unscrolled grid coordinates.
		/// </summary>
		internal Rectangle GetCellRect(int row, int col)
		{
			Row r = _rows[row];
			Column c = _cols[col];
			// Beg brings the collection offsets up to date first; hidden or invisible rows and
			// columns give zero height or width.
			return new Rectangle(c.Beg, r.Beg, c.SizeDisplay, r.SizeDisplay);
		}

		#endregion
	}

	#endregion

	#region GridTree

	/// <summary>
	/// Outline settings over the node rows. No tree style is set here, so the outline takes no
	/// width and shows no symbols or buttons.
	/// </summary>
	internal class GridTree
	{
		GridModel _grid;
		/// <summary>
		/// Index of the grid column that shows the outline; only this column gets tree width.
		/// </summary>
		internal int Column;
		internal TreeStyleFlags _style;
		internal int _indent = 12;
		internal bool _cancel;

		internal GridTree(GridModel grid)
		{
			_grid = grid;
		}

		internal bool IsFlagSet(TreeStyleFlags flag)
		{
			return (_style & flag) != 0;
		}

		internal int TreeWidth(int col)
		{
			if (_style == 0 || col != Column) return 0;
			// One indent for each level from 0 to the deepest node level, so an indent of 12 with
			// a deepest level of 2 takes 36 pixels.
			return _indent * (_grid._rows._maxNodeLevel + 1);
		}

		internal Rectangle GetSymbolRect(Rectangle rc, int level)
		{
			// A 9-pixel square centred vertically and shifted by the level's indent plus 2; level
			// 1 in a row at X=0, Y=0 with height 17 gives (14, 4, 9, 9).
			return new Rectangle(rc.X + level * _indent + 2, rc.Y + (rc.Height - 9) / 2, 9, 9);
		}

		internal Rectangle GetButtonRect(Rectangle rc, int level)
		{
			return new Rectangle(rc.X + level * _indent + 1, rc.Y + 1, _indent - 2, rc.Height - 2);
		}

		// shows the nodes up to the given level and collapses the deeper ones
		internal void Show(int level)
		{
			foreach (Row r in _grid._rows)
				if (r.IsNode) r.Node.Collapsed = r._nodeLevel >= level;
		}

		internal void SetIsNode(Row row, bool isNode)
		{
			row.SetFlags(RowColFlags.IsNode, isNode);
			// Node flags change the outline, so the row collection is marked dirty before the
			// whole grid is notified.
			_grid._rows.SetDirty();
			_grid.NotifyViews(GridChangedTypeEnum.GridChanged);
		}

		internal Node GetNode(Row row)
		{
			// Each call wraps a node row in a new Node object; other rows give null.
			return row.IsNode ? new Node(row) : null;
		}
	}

	#endregion

	#region GridRowComparer

	/// <summary>
	/// Compares rows by the values in columns col1 to col2.
	/// </summary>
	internal class GridRowComparer : IComparer
	{
		GridModel _grid;
		SortFlags _order;
		int _col1, _col2;

		internal GridRowComparer(GridModel grid, SortFlags order, int col1, int col2)
		{
			_grid = grid;
			_order = order;
			_col1 = col1;
			_col2 = col2;
		}

		public int Compare(object x, object y)
		{
			// Rows are compared through their current index, so they must still belong to the
			// collection while sorting.
			int r1 = ((Row)x).Index, r2 = ((Row)y).Index;
			for (int c = _col1; c <= _col2; c++)
			{
				// With UseColSort each column's own Sort decides; columns with neither direction
				// bit are skipped and don't affect the order.
				SortFlags order = _order == SortFlags.UseColSort ? _grid._cols[c].Sort : _order;
				if ((order & (SortFlags.Ascending | SortFlags.Descending)) == 0) continue;
				int cmp = Types.Compare(_grid.GetData(r1, c), _grid.GetData(r2, c));
				// A result of -2 from Types.Compare falls back to an ordinal-culture comparison of
				// the display texts.
				if (cmp == -2) cmp = string.Compare(_grid.GetDataDisplay(r1, c), _grid.GetDataDisplay(r2, c));
				// The first differing column decides and Descending flips its sign; rows equal in
				// every column compare as 0.
				if (cmp != 0) return (order & SortFlags.Descending) != 0 ? -cmp : cmp;
			}
			return 0;
		}
	}

	#endregion
}
