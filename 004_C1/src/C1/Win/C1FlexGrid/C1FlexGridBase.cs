/*
 * Draws and drives a spreadsheet-like grid whose data, rows, columns and styles live in GridModel,
 * while this control owns the scroll offset, the scroll bars, and the cursor and selection kept in
 * GridSelHandler. Every cursor change goes through SetSelection, which finishes any open edit,
 * clamps the indices and raises RowColChange. Every change of size runs UpdateLayout, which
 * decides which bars show and re-clamps the offset. Painting draws the visible scrolling rows
 * first and the fixed and frozen rows after them. Mouse and keyboard input is passed to
 * GridMouseHandler and GridKbdHandler.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Util.Styles;

namespace C1.Win.C1FlexGrid
{
	/// <summary>
	/// The grid control: paints the model, scrolls, keeps the selection and hands mouse, keyboard
	/// and editing to GridMouseHandler, GridKbdHandler and GridEditHandler. ScrollPosition holds
	/// offsets of zero or less, like AutoScrollPosition; fixed and frozen rows and columns do not
	/// scroll.
	/// </summary>
	public class C1FlexGridBase : Control, ISupportInitialize
	{
		#region ** fields

		/// <summary>
		/// The model holding rows, columns, styles and data; the control reads it through Rows,
		/// Cols and the Get/Set methods.
		/// </summary>
		internal GridModel _grid;
		internal GridSelHandler _sel;
		internal GridEditHandler _editHandler;
		internal GridMouseHandler _mouseHandler;
		internal GridKbdHandler _kbdHandler;
		internal ShowButtonsEnum _showButtons = ShowButtonsEnum.WhenEditing;
		/// <summary>
		/// Modifier keys as they were at the last mouse-down, captured in OnMouseDown.
		/// </summary>
		internal bool _shift, _control;

		/// <summary>
		/// Child controls placed and sized by UpdateLayout; _vsbOn and _hsbOn record whether each
		/// one is shown.
		/// </summary>
		VScrollBar _vsb = new VScrollBar();
		HScrollBar _hsb = new HScrollBar();
		/// <summary>
		/// _ready stays false until the constructor has built every part, so UpdateLayout and
		/// OnGridChanged do nothing before then.
		/// </summary>
		bool _vsbOn, _hsbOn, _ready;
		/// <summary>
		/// Scroll offset in pixels; X and Y each lie between minus the overflow and 0.
		/// </summary>
		Point _scroll;

		SelectionModeEnum _selectionMode = SelectionModeEnum.Default;
		HighLightEnum _highLight = HighLightEnum.Always;
		FocusRectEnum _focusRect = FocusRectEnum.Light;
		EditFlags _editOptions;
		bool _extendLastCol, _showCursor, _showSort = true;

		#endregion

		#region ** ctor

		public C1FlexGridBase()
		{
			// The grid paints every pixel itself, with double buffering, and repaints on resize.
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
				ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
			_sel = new GridSelHandler(this);
			_grid = new GridModel(this);
			// The cursor starts on the first non-fixed row and column; Rows and Cols read the
			// model, so this must come after the model is created.
			_sel._row = _sel._rowSel = Rows.Fixed;
			_sel._col = _sel._colSel = Cols.Fixed;
			_editHandler = new GridEditHandler(this);
			_mouseHandler = new GridMouseHandler(this);
			_kbdHandler = new GridKbdHandler(this);
			// Both bars start hidden and out of the tab order, and their Scroll events move
			// ScrollPosition.
			foreach (ScrollBar sb in new ScrollBar[] { _vsb, _hsb })
			{
				sb.Visible = sb.TabStop = false;
				sb.Scroll += new ScrollEventHandler(ScrollBar_Scroll);
				Controls.Add(sb);
			}
			// Set only now, so the UpdateLayout call below is the first one that does any work.
			_ready = true;
			UpdateLayout();
		}

		void ISupportInitialize.BeginInit()
		{
			// Painting stops while a designer sets properties and resumes at EndInit.
			Redraw = false;
		}

		void ISupportInitialize.EndInit()
		{
			Redraw = true;
		}

		#endregion

		#region ** events

		public event EventHandler RowColChange;
		public event RowColEventHandler StartEdit, ValidateEdit, AfterEdit, CellButtonClick;
		public event RowColEventHandler BeforeResizeRowCol, AfterResizeRowCol, BeforeAutosizeRowCol;
		public event RowColEventHandler BeforeFreezeRowCol, AfterFreezeRowCol;
		public event DragRowColEventHandler BeforeDragRowCol, AfterDragRowCol;

		RowColEventArgs Raise(RowColEventHandler handler, RowColEventArgs e)
		{
			// Returns the args so that callers can read any Cancel a handler set.
			if (handler != null) handler(this, e);
			return e;
		}

		// these return true when a handler cancels
		internal bool OnStartEdit(int row, int col)
		{
			return Raise(StartEdit, new RowColEventArgs(row, col)).Cancel;
		}

		internal bool OnValidateEdit(int row, int col)
		{
			return OnValidateEdit(row, col, true);
		}

		internal bool OnValidateEdit(int row, int col, bool valid)
		{
			// Cancel starts as !valid, so an invalid value stays rejected unless a handler clears
			// Cancel; the result is true when the edit is refused.
			RowColEventArgs e = new RowColEventArgs(row, col);
			e.Cancel = !valid;
			return Raise(ValidateEdit, e).Cancel;
		}

		internal void OnAfterEdit(int row, int col)
		{
			Raise(AfterEdit, new RowColEventArgs(row, col));
		}

		internal void OnCellButtonClick(int row, int col)
		{
			Raise(CellButtonClick, new RowColEventArgs(row, col));
		}

		internal void OnBeforeResizeRowCol(RowColEventArgs e) { Raise(BeforeResizeRowCol, e); }
		internal void OnAfterResizeRowCol(RowColEventArgs e) { Raise(AfterResizeRowCol, e); }
		internal void OnBeforeAutosizeRowCol(RowColEventArgs e) { Raise(BeforeAutosizeRowCol, e); }
		internal void OnBeforeFreezeRowCol(RowColEventArgs e) { Raise(BeforeFreezeRowCol, e); }
		internal void OnAfterFreezeRowCol(RowColEventArgs e) { Raise(AfterFreezeRowCol, e); }

		internal void OnBeforeDragRowCol(DragRowColEventArgs e)
		{
			if (BeforeDragRowCol != null) BeforeDragRowCol(this, e);
		}

		internal void OnAfterDragRowCol(DragRowColEventArgs e)
		{
			if (AfterDragRowCol != null) AfterDragRowCol(this, e);
		}

		internal void OnDataRefresh(ListChangedEventArgs e)
		{
			UpdateLayout();
		}

		internal void OnGridError(int row, int col, Exception x, bool handled)
		{
			// Errors are written to the trace output together with their cell.
			System.Diagnostics.Trace.WriteLine(string.Format("Grid error at ({0},{1}): {2}", row, col, x.Message));
		}

		// changes of the model: repaint, or lay out again when rows or columns changed
		internal void OnGridChanged(GridChangedTypeEnum action, int r1, int c1, int r2, int c2)
		{
			// Ignores changes raised while the constructor is still building the parts.
			if (!_ready) return;
			switch (action)
			{
				case GridChangedTypeEnum.RepaintCell:
					Invalidate(r1, c1);
					return;
				case GridChangedTypeEnum.RepaintGrid:
				case GridChangedTypeEnum.RowSelected:
					if (_grid._redraw) Invalidate();
					return;
				case GridChangedTypeEnum.EnsureVisible:
					ShowCell(r1, c1);
					return;
				case GridChangedTypeEnum.Select:
					Select(r1, c1, true);
					return;
				case GridChangedTypeEnum.BeforeCollapse:
					// Clears the tree's cancel flag before a collapse; nothing is repainted here.
					_grid._tree._cancel = false;
					return;
			}
			// Every action not listed above lays the grid out again, when redraw is on.
			if (_grid._redraw) UpdateLayout();
		}

		#endregion

		#region ** data

		public RowCollection Rows
		{
			get { return _grid._rows; }
		}

		public ColumnCollection Cols
		{
			get { return _grid._cols; }
		}

		/// <summary>
		/// Gets or sets the list the grid shows (a DataTable, DataView or other bindable list).
		/// </summary>
		public object DataSource
		{
			get { return _grid._dataSource.GetDataSource(); }
			set { _grid._dataSource.SetDataSource(this, value); }
		}

		public object this[int row, int col]
		{
			get { return GetData(row, col); }
			set { SetData(row, col, value); }
		}

		public object this[int row, string colName]
		{
			get { return GetData(row, ColIndex(colName)); }
			set { SetData(row, ColIndex(colName), value); }
		}

		int ColIndex(string name)
		{
			Column c = Cols[name];
			// An unknown column name throws ArgumentException rather than returning an index.
			if (c == null) throw new ArgumentException("Column '" + name + "' not found.");
			return c.Index;
		}

		public object GetData(int row, int col)
		{
			return _grid.GetData(row, col);
		}

		public bool SetData(int row, int col, object data)
		{
			return SetData(row, col, data, true);
		}

		public virtual bool SetData(int row, int col, object data, bool coerce)
		{
			return _grid.SetData(row, col, data, coerce);
		}

		internal bool SetData(CellRange rg, object data, bool coerce)
		{
			bool ok = true;
			// Every cell is attempted even after a failure; the result is false if any cell
			// failed.
			for (int r = rg.TopRow; r <= rg.BottomRow; r++)
				for (int c = rg.LeftCol; c <= rg.RightCol; c++)
					ok &= _grid.SetData(r, c, data, coerce);
			return ok;
		}

		internal string GetDataDisplay(int row, int col, out Image img, out CheckEnum chk)
		{
			img = _grid.GetCellImage(row, col);
			chk = _grid.GetCellCheck(row, col);
			return _grid.GetDataDisplay(row, col);
		}

		public Image GetCellImage(int row, int col)
		{
			return _grid.GetCellImage(row, col);
		}

		public CheckEnum GetCellCheck(int row, int col)
		{
			return _grid.GetCellCheck(row, col);
		}

		public virtual void SetCellCheck(int row, int col, CheckEnum check)
		{
			_grid.SetCellCheck(row, col, check);
		}

		// with EditFlags.MultiCheck the new state goes to every selected row of the column
		internal void ToggleCellCheck(int row, int col, bool multi)
		{
			// The new state is the opposite of the clicked cell's: a Checked cell makes every
			// target Unchecked, and any other state makes them Checked.
			CheckEnum chk = GetCellCheck(row, col) == CheckEnum.Checked ? CheckEnum.Unchecked : CheckEnum.Checked;
			CellRange rg = Selection;
			// The state goes to the whole selection only when multi is asked for, MultiCheck is on
			// and the clicked row lies inside the selection; otherwise only the clicked cell
			// changes.
			if (multi && (_editOptions & EditFlags.MultiCheck) != 0 && rg.ContainsRow(row))
			{
				for (int r = rg.r1; r <= rg.r2; r++) SetCellCheck(r, col, chk);
			}
			else
				SetCellCheck(row, col, chk);
		}

		public CellRange GetCellRange(int row, int col)
		{
			return new CellRange(_grid, row, col);
		}

		internal int FindRow(string s, int row, int col, bool caseSensitive, bool fullMatch, bool wrap)
		{
			// Searches only non-fixed rows and returns -1 when there are none or col is bad.
			int first = Rows.Fixed, n = Rows.Count - first;
			if (n <= 0 || _grid.IsBadCol(col)) return -1;
			// A start row outside the range starts the search at the first non-fixed row.
			if (row < first || row >= Rows.Count) row = first;
			StringComparison cmp = caseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase;
			for (int i = 0; i < n; i++)
			{
				// Walks the rows in a circle from row. With 1 fixed row, 6 rows and row 4, the
				// order is 4, 5, 1, 2, 3. Without wrap the walk stops at the first index below
				// row, here 1.
				int r = first + (row - first + i) % n;
				if (r < row && !wrap) break;
				string text = _grid.GetDataDisplay(r, col);
				// Matching uses the current culture, as an exact or prefix match as fullMatch
				// says, with or without case.
				if (fullMatch ? string.Equals(text, s, cmp) : text.StartsWith(s, cmp)) return r;
			}
			return -1;
		}

		// a click on a column header sorts by that column, ascending first
		internal void MouseSort(int col)
		{
			Column c = Cols[col];
			// Sorts descending only when the same column was the last one mouse-sorted and is
			// Ascending now; any other click sorts ascending.
			SortFlags order = _grid._mouseSortCol == c && c.Sort == SortFlags.Ascending ? SortFlags.Descending : SortFlags.Ascending;
			if (_grid.IsDataBound())
				_grid._dataSource.Sort(order, col, col);
			else
			{
				int first = Rows.Fixed;
				// Unbound grids sort only the rows below the fixed ones, so the header rows stay
				// on top.
				System.Collections.ArrayList list = Rows._items.GetRange(first, Rows.Count - first);
				list.Sort(new GridRowComparer(_grid, order, col, col));
				Rows._items.SetRange(first, list);
				Rows.SetDirty();
				UpdateLayout();
			}
			_grid.ShowSortAt(order, col);
		}

		#endregion

		#region ** string settings

		public string StyleInfo
		{
			get { return _grid._styles.BuildString(false); }
			set { _grid._styles.ParseString(value); }
		}

		/// <summary>
		/// "count,fixed,frozen,minSize,maxSize,defaultSize,Columns:" and then the column list
		/// that ColumnCollection.ParseString reads; the header may stop after any value or be left out.
		/// </summary>
		public string ColumnInfo
		{
			get
			{
				ColumnCollection c = Cols;
				// For example, 5 columns, 1 fixed, none frozen and sizes 10, 200 and 80 give
				// "5,1,0,10,200,80,Columns:" followed by the column list.
				return string.Format("{0},{1},{2},{3},{4},{5},Columns:{6}",
					c.Count, c.Fixed, c.Frozen, c.MinSize, c.MaxSize, c.DefaultSize, c.BuildString(false));
			}
			set
			{
				// With no "Columns:" marker, the whole string is handed to Cols.ParseString and
				// the counts stay as they are.
				int i = value.IndexOf("Columns:");
				if (i >= 0)
				{
					// Empty slots are dropped before counting, so "5,,0" sets Count 5 and Fixed 0,
					// not Frozen 0. A value that is not a number throws FormatException.
					string[] h = value.Substring(0, i).Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
					for (int k = 0; k < h.Length && k < 6; k++)
					{
						int n = int.Parse(h[k]);
						switch (k)
						{
							case 0: Cols.Count = n; break;
							case 1: Cols.Fixed = n; break;
							case 2: Cols.Frozen = n; break;
							case 3: Cols.MinSize = n; break;
							case 4: Cols.MaxSize = n; break;
							case 5: Cols.DefaultSize = n; break;
						}
					}
					// 8 is the length of "Columns:".
					value = value.Substring(i + 8);
				}
				Cols.ParseString(value);
			}
		}

		/// <summary>
		/// Stored as given; the grid never reads it.
		/// </summary>
		public string SupportInfo { get; set; }

		public string EditMask { get; set; }

		/// <summary>
		/// Gets or sets the list ("a|b|c") the drop-down editor offers for the cells.
		/// </summary>
		public string ComboList
		{
			get { return _grid._comboList; }
			set { _grid._comboList = value; }
		}

		/// <summary>
		/// Gets or sets the selection's text, cells separated by ClipSeparators.
		/// </summary>
		public string Clip
		{
			// An invalid selection gives an empty string on get, and a set is ignored.
			get { return Selection.IsValid ? Selection.Clip : string.Empty; }
			set
			{
				CellRange rg = Selection;
				if (rg.IsValid) rg.Clip = value;
			}
		}

		public string ClipSeparators
		{
			get { return _grid._clipSeparators; }
			// Null or a string shorter than two characters is ignored without error.
			set { if (value != null && value.Length >= 2) _grid._clipSeparators = value; }
		}

		#endregion

		#region ** appearance and behaviour

		public override Color BackColor
		{
			// _grid is still null while the base Control constructor runs, so until then the
			// getters fall back to the base colors.
			get { return _grid == null ? base.BackColor : _grid._styles.Normal.BackColor; }
			set { _grid._styles.Normal.BackColor = value; }
		}

		public override Color ForeColor
		{
			get { return _grid == null ? base.ForeColor : _grid._styles.Normal.ForeColor; }
			set { _grid._styles.Normal.ForeColor = value; }
		}

		public override Font Font
		{
			get { return base.Font; }
			set
			{
				// Kept in step with the Normal style, so the cells draw in the control's font.
				base.Font = value;
				_grid._styles.Normal.Font = value;
			}
		}

		public bool Redraw
		{
			get { return _grid.Redraw; }
			set { _grid.Redraw = value; }
		}

		public bool AllowEditing { get; set; } = true;

		public bool AutoResize { get; set; }

		public AllowDraggingEnum AllowDragging { get; set; } = AllowDraggingEnum.Columns;

		public AllowFreezingEnum AllowFreezing { get; set; }

		public AllowResizingEnum AllowResizing { get; set; }

		public AllowSortingEnum AllowSorting { get; set; } = AllowSortingEnum.SingleColumn;

		public SelectionModeEnum SelectionMode
		{
			get { return _selectionMode; }
			set { _selectionMode = value; Invalidate(); }
		}

		public HighLightEnum HighLight
		{
			get { return _highLight; }
			set { _highLight = value; Invalidate(); }
		}

		public FocusRectEnum FocusRect
		{
			get { return _focusRect; }
			set { _focusRect = value; Invalidate(); }
		}

		public EditFlags EditOptions
		{
			get { return _editOptions; }
			set
			{
				_editOptions = value;
				// The AutoSearch edit flag makes keyboard search start from the cursor; clearing
				// the flag turns search off.
				_kbdHandler.AutoSearch = (value & EditFlags.AutoSearch) != 0 ? AutoSearchEnum.FromCursor : AutoSearchEnum.None;
			}
		}

		public KeyActionEnum KeyActionEnter
		{
			get { return _kbdHandler._actionEnter; }
			set { _kbdHandler._actionEnter = value; }
		}

		public KeyActionEnum KeyActionTab
		{
			get { return _kbdHandler._actionTab; }
			set { _kbdHandler._actionTab = value; }
		}

		/// <summary>
		/// Gets or sets the seconds after which the typed search text is forgotten.
		/// </summary>
		public double AutoSearchDelay
		{
			get { return _kbdHandler.AutoSearchDelay; }
			set { _kbdHandler.AutoSearchDelay = value; }
		}

		/// <summary>
		/// Gets or sets whether the last column stretches to the right edge of the grid.
		/// </summary>
		public bool ExtendLastCol
		{
			get { return _extendLastCol; }
			set { _extendLastCol = value; Invalidate(); }
		}

		/// <summary>
		/// Gets or sets whether the grid scrolls while a scroll bar's thumb is dragged.
		/// </summary>
		public bool ScrollTrack { get; set; } = true;

		/// <summary>
		/// Gets or sets whether a glyph marks the cursor row in the first fixed column.
		/// </summary>
		public bool ShowCursor
		{
			get { return _showCursor; }
			set { _showCursor = value; Invalidate(); }
		}

		/// <summary>
		/// Gets or sets whether a glyph marks the sorted column's header.
		/// </summary>
		public bool ShowSort
		{
			get { return _showSort; }
			set { _showSort = value; Invalidate(); }
		}

		internal SubtotalPositionEnum SubtotalPosition
		{
			get { return _grid._subtotPos; }
		}

		internal GridSelHandler SelHandler
		{
			get { return _sel; }
		}

		internal GridEditHandler EditHandler
		{
			get { return _editHandler; }
		}

		#endregion

		#region ** selection

		public int Row
		{
			get { return _sel._row; }
			set { SetSelection(value, _sel._col, value, _sel._col, false); }
		}

		public int Col
		{
			get { return _sel._col; }
			set { SetSelection(_sel._row, value, _sel._row, value, false); }
		}

		public int RowSel
		{
			get { return _sel._rowSel; }
			set { SetSelection(_sel._row, _sel._col, value, _sel._colSel, false); }
		}

		public int ColSel
		{
			get { return _sel._colSel; }
			set { SetSelection(_sel._row, _sel._col, _sel._rowSel, value, false); }
		}

		/// <summary>
		/// Gets the selected range; row modes take whole rows and column modes whole columns.
		/// </summary>
		public CellRange Selection
		{
			get
			{
				// The range is normalized first; row modes then widen it to all non-fixed columns,
				// and column modes to all non-fixed rows.
				CellRange rg = _sel.GetRange();
				rg.Normalize();
				switch (_selectionMode)
				{
					case SelectionModeEnum.Row:
					case SelectionModeEnum.RowRange:
					case SelectionModeEnum.ListBox:
						rg.c1 = Cols.Fixed;
						rg.c2 = Cols.Count - 1;
						break;
					case SelectionModeEnum.Column:
					case SelectionModeEnum.ColumnRange:
						rg.r1 = Rows.Fixed;
						rg.r2 = Rows.Count - 1;
						break;
				}
				return rg;
			}
		}

		public void Select(int row, int col, bool show)
		{
			SetSelection(row, col, row, col, show);
		}

		internal void Select(CellRange rg, bool show)
		{
			SetSelection(rg.r1, rg.c1, rg.r2, rg.c2, show);
		}

		internal void Select(Point cell, bool show)
		{
			Select(cell.Y, cell.X, show);
		}

		internal void ExtendSelection(int row, int col, bool show)
		{
			SetSelection(_sel._row, _sel._col, row, col, show);
		}

		internal void ExtendSelection(Point cell, bool show)
		{
			ExtendSelection(cell.Y, cell.X, show);
		}

		// ListBox mode: the first call toggles one row, later calls (dragging, with the rows
		// selected before) give the rows between the cursor and row the same state
		internal void SelectList(int row, int col, bool select, RowCollection before)
		{
			if (before == null)
			{
				Rows[row].Selected = select;
				Select(row, col, false);
				return;
			}
			int anchor = _sel._row;
			// A row gets the new state when it lies between the anchor and row, inclusive. With
			// anchor 3 and row 6, row 4 gives (1)(-2) ≤ 0 and is set, while row 7 gives 4·1 > 0
			// and keeps its state from before.
			for (int r = Rows.Fixed; r < Rows.Count; r++)
				Rows[r].Selected = (r - anchor) * (r - row) <= 0 ? select : before.Contains(Rows[r]);
		}

		/// <summary>
		/// Moves the cursor and the selection, finishing any edit first. Raises RowColChange
		/// when the cursor comes to another cell, and moves the bound list's position with it.
		/// </summary>
		bool SetSelection(int row, int col, int rowSel, int colSel, bool show)
		{
			// Indices are clamped to -1 .. count-1: with 10 rows, 15 becomes 9 and -5 becomes -1.
			row = Clamp(row, Rows.Count);
			col = Clamp(col, Cols.Count);
			rowSel = Clamp(rowSel, Rows.Count);
			colSel = Clamp(colSel, Cols.Count);
			bool moved = row != _sel._row || col != _sel._col;
			// Moving the cursor ends an active edit first; if ValidateEdit keeps the editor open,
			// nothing changes and false is returned.
			if (moved && _editHandler.IsActive() && !_editHandler.FinishEditing(false)) return false;
			int oldRow = _sel._row;
			_sel._row = row;
			_sel._col = col;
			_sel._rowSel = rowSel;
			_sel._colSel = colSel;
			if (show) ShowCell(rowSel, colSel);
			if (_grid._redraw) Invalidate();
			if (moved && row >= 0 && col >= 0)
			{
				// The bound list's position follows only when the row changed; RowColChange is
				// raised for any move onto a real cell.
				if (row != oldRow && _grid.IsDataBound()) _grid._dataSource.UpdateCursor();
				if (RowColChange != null) RowColChange(this, EventArgs.Empty);
			}
			return true;
		}

		static int Clamp(int i, int count)
		{
			// With count 0, every index becomes -1.
			return i < -1 ? -1 : i >= count ? count - 1 : i;
		}

		internal virtual void MoveSelection(MoveCursorEnum move, bool extend)
		{
			CellRange rg = _sel.GetRange();
			// Extending moves from the r2/c2 end of the range; a plain move starts from r1/c1.
			MoveSelection(move, extend, extend ? rg.r2 : rg.r1, extend ? rg.c2 : rg.c1);
		}

		// moves from (row, col) over visible scrollable cells; Next and Previous wrap to the
		// next or previous row
		internal void MoveSelection(MoveCursorEnum move, bool extend, int row, int col)
		{
			RowCollection rows = Rows;
			ColumnCollection cols = Cols;
			// Nothing moves when there is no non-fixed row or column.
			if (rows.Fixed >= rows.Count || cols.Fixed >= cols.Count) return;
			// A page is the visible row span, at least 1: TopRow 5 and BottomRow 20 move 15 rows.
			int page = Math.Max(1, BottomRow - TopRow);
			// first and last are the outermost visible non-fixed columns, used by Home, End and
			// the wrapping moves.
			int first = Step(cols, cols.Fixed - 1, 1), last = Step(cols, cols.Count, -1);
			switch (move)
			{
				case MoveCursorEnum.Up: case MoveCursorEnum.CellUp: row = Step(rows, row, -1); break;
				case MoveCursorEnum.Down: case MoveCursorEnum.CellDown: row = Step(rows, row, 1); break;
				case MoveCursorEnum.Left: case MoveCursorEnum.CellLeft: col = Step(cols, col, -1); break;
				case MoveCursorEnum.Right: case MoveCursorEnum.CellRight: col = Step(cols, col, 1); break;
				case MoveCursorEnum.Next: case MoveCursorEnum.CellNext:
					// At the last column, Next goes to the first column of the next visible row;
					// on the last row it stays put.
					if (col < last) col = Step(cols, col, 1);
					else if (Step(rows, row, 1) != row) { row = Step(rows, row, 1); col = first; }
					break;
				case MoveCursorEnum.Previous: case MoveCursorEnum.CellPrev:
					if (col > first) col = Step(cols, col, -1);
					else if (Step(rows, row, -1) != row) { row = Step(rows, row, -1); col = last; }
					break;
				case MoveCursorEnum.PageUp: row -= page; break;
				case MoveCursorEnum.PageDown: row += page; break;
				case MoveCursorEnum.Home: col = first; break;
				case MoveCursorEnum.End: col = last; break;
				case MoveCursorEnum.TopLeft: row = Step(rows, rows.Fixed - 1, 1); col = first; break;
				case MoveCursorEnum.BottomRight: row = Step(rows, rows.Count, -1); col = last; break;
			}
			// The result of every move, including page moves, is clamped into the non-fixed range.
			row = Math.Max(rows.Fixed, Math.Min(rows.Count - 1, row));
			col = Math.Max(cols.Fixed, Math.Min(cols.Count - 1, col));
			if (extend) ExtendSelection(row, col, true);
			else Select(row, col, true);
		}

		// the next visible scrollable index from i in direction d, or i when there is none
		static int Step(RowColCollection c, int i, int d)
		{
			// Hidden items (size 0) are skipped and the fixed range is never entered: with 1 fixed
			// column, 5 columns and column 2 hidden, a step right from 1 lands on 3.
			for (int j = i + d; j >= c.Fixed && j < c.Count; j += d)
				if (c[j].SizeDisplay > 0) return j;
			return i;
		}

		internal bool HasCursor()
		{
			return !_grid.IsBadRowCol(_sel._row, _sel._col);
		}

		internal bool IsCellFixed(int row, int col)
		{
			return _grid.IsCellFixed(row, col);
		}

		internal virtual bool IsCellCursor(int row, int col)
		{
			return _grid.IsCellCursor(row, col);
		}

		// the cursor cell shows the focus rectangle (or the editor) instead of the highlight
		internal virtual bool IsCellHighlighted(int row, int col)
		{
			// The checks run in order: the HighLight setting, then fixed cells, then the cursor
			// cell, which shows a focus rectangle or the editor instead of the highlight.
			if (_highLight == HighLightEnum.Never) return false;
			if (_highLight == HighLightEnum.WithFocus && !Focused) return false;
			if (_grid.IsCellFixed(row, col)) return false;
			if (IsCellCursor(row, col) && ((_focusRect != FocusRectEnum.None && Focused) || Editor != null)) return false;
			return _grid.IsCellSelected(row, col);
		}

		#endregion

		#region ** editing

		public Control Editor
		{
			get { return _editHandler._editor as Control; }
		}

		internal bool CanStartEdit(int row, int col)
		{
			// The grid, the column and the row must all allow editing, and the cell must be a
			// real, non-fixed cell.
			return AllowEditing && !_grid.IsBadRowCol(row, col) && !_grid.IsCellFixed(row, col) &&
				Cols[col].AllowEditing && Rows[row].AllowEditing;
		}

		internal virtual bool StartEditing(int row, int col, char key, bool force)
		{
			return _editHandler.StartEditing(row, col, key, force);
		}

		internal virtual bool StartEditing(int row, int col, Point ptMouse, bool dblClick)
		{
			return _editHandler.StartEditing(row, col, ptMouse, dblClick);
		}

		/// <summary>
		/// Ends the current edit, writing the editor's value unless cancel is true. Returns false
		/// when ValidateEdit keeps the editor open.
		/// </summary>
		public bool FinishEditing(bool cancel)
		{
			return _editHandler.FinishEditing(cancel);
		}

		// drop-down cells show their button on the cursor cell
		internal bool CellHasButton(int row, int col)
		{
			// Only the cursor cell of an editable cell with a drop-down, pop-up or pop-edit editor
			// shows a button.
			if (!IsCellCursor(row, col) || !CanStartEdit(row, col)) return false;
			switch (_editHandler.GetEditorType(row, col))
			{
				case EditorTypeEnum.DropDown:
				case EditorTypeEnum.PopUp:
				case EditorTypeEnum.PopEdit:
					return true;
			}
			return false;
		}

		internal virtual Rectangle GetCellRectEditor(int row, int col)
		{
			Rectangle rc = GetCellRectDisplay(row, col, true, true);
			// The editor sits inside the cell's border.
			return ((Border)GetStyleDisplay(row, col).GetAttribute("Border")).InnerRect(rc);
		}

		internal Rectangle GetCheckRect(int row, int col, Style style, Rectangle rc)
		{
			rc = style.GetContentRectangle(rc);
			// The box is 13 pixels, centered vertically, and centered horizontally only for values
			// shown as checks: a content area at X 0 and Y 0 of 50 by 20 puts the box at (18, 3).
			int x = _grid.ShowValueAsCheck(row, col) ? rc.X + (rc.Width - 13) / 2 : rc.X;
			return new Rectangle(x, rc.Y + (rc.Height - 13) / 2, 13, 13);
		}

		#endregion

		#region ** sizing

		internal void AutoSizeCol(int col)
		{
			AutoSize(true, col, col, 0);
		}

		internal void AutoSizeRow(int row)
		{
			AutoSize(false, row, row, 0);
		}

		internal void AutoSizeCols(int extra)
		{
			AutoSize(true, 0, Cols.Count - 1, extra);
		}

		// measures on a bitmap so that no window handle is needed
		void AutoSize(bool cols, int i1, int i2, int extra)
		{
			using (Bitmap bmp = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(bmp))
			{
				if (cols) AutoSizeCols(g, 0, i1, Rows.Count - 1, i2, extra, AutoSizeFlags.IgnoreHidden);
				else AutoSizeRows(g, i1, 0, i2, Cols.Count - 1, extra, AutoSizeFlags.IgnoreHidden);
			}
		}

		internal virtual void AutoSizeCols(Graphics g, int row1, int col1, int row2, int col2, int extra, AutoSizeFlags flags)
		{
			bool ignoreHidden = (flags & AutoSizeFlags.IgnoreHidden) != 0;
			for (int c = col1; c <= col2; c++)
			{
				// Hidden columns and rows are skipped when IgnoreHidden is set, and a check box
				// adds 16 pixels.
				if (ignoreHidden && Cols[c].WidthDisplay == 0) continue;
				int max = -1;
				for (int r = row1; r <= row2; r++)
				{
					if (ignoreHidden && Rows[r].HeightDisplay == 0) continue;
					Image img;
					CheckEnum chk;
					string s = GetDataDisplay(r, c, out img, out chk);
					int w = GetStyleDisplay(r, c).GetWidth(g, s, img) + (chk != CheckEnum.None ? 16 : 0);
					if (w > max) max = w;
				}
				// max stays -1 when no row was measured, and the width is then left alone.
				if (max > -1) Cols[c].Width = max + extra;
			}
		}

		internal virtual void AutoSizeRows(Graphics g, int row1, int col1, int row2, int col2, int extra, AutoSizeFlags flags)
		{
			bool ignoreHidden = (flags & AutoSizeFlags.IgnoreHidden) != 0;
			for (int r = row1; r <= row2; r++)
			{
				if (ignoreHidden && Rows[r].HeightDisplay == 0) continue;
				int max = -1;
				for (int c = col1; c <= col2; c++)
				{
					if (ignoreHidden && Cols[c].WidthDisplay == 0) continue;
					Image img;
					CheckEnum chk;
					string s = GetDataDisplay(r, c, out img, out chk);
					int h = GetStyleDisplay(r, c).GetHeight(g, Cols[c].WidthDisplay, s, img);
					if (h > max) max = h;
				}
				// A height at or below the default is stored as -1: with default 17 and no extra,
				// a measured 15 becomes -1 and 20 stays 20.
				if (max > -1) Rows[r].Height = max + extra <= Rows.DefaultSize ? -1 : max + extra;
			}
		}

		internal bool ExtendCol(int col)
		{
			// Only the last visible column stretches, and only with ExtendLastCol on.
			return _extendLastCol && col >= 0 && col == Cols.GetLastVisible();
		}

		#endregion

		#region ** geometry and scrolling

		// the far edge of the fixed and frozen items
		static int Edge(RowColCollection c)
		{
			int n = c._fixed + c._frozen;
			// With 1 fixed and 2 frozen items, this is the End of item 2; it is 0 when there are
			// none or more than Count.
			return n > 0 && n <= c.Count ? c[n - 1].End : 0;
		}

		static int Total(RowColCollection c)
		{
			// The End of the last item, which is the full content size.
			return c.Count > 0 ? c[c.Count - 1].End : 0;
		}

		// the client area less the scroll bars
		Rectangle ViewRect
		{
			get
			{
				Size cs = ClientSize;
				return new Rectangle(0, 0, cs.Width - (_vsbOn ? _vsb.Width : 0), cs.Height - (_hsbOn ? _hsb.Height : 0));
			}
		}

		internal Rectangle ScrollRectangle
		{
			get
			{
				Rectangle v = ViewRect;
				int fw = Edge(Cols), fh = Edge(Rows);
				// The part of the view that scrolls, right of and below the fixed and frozen area.
				return new Rectangle(fw, fh, v.Width - fw, v.Height - fh);
			}
		}

		public Point ScrollPosition
		{
			get { return _scroll; }
			set
			{
				Rectangle v = ViewRect;
				// Each coordinate is clamped between minus the overflow and 0: content 1000 wide
				// in a 400-pixel view allows -600 .. 0, so -700 becomes -600 and 50 becomes 0.
				Point pt = new Point(
					Math.Max(Math.Min(value.X, 0), -Math.Max(0, Total(Cols) - v.Width)),
					Math.Max(Math.Min(value.Y, 0), -Math.Max(0, Total(Rows) - v.Height)));
				// The bars show the offset as a positive value, capped at Maximum - LargeChange +
				// 1, the highest value a user can scroll to.
				if (_hsbOn) _hsb.Value = Math.Min(-pt.X, Math.Max(0, _hsb.Maximum - _hsb.LargeChange + 1));
				if (_vsbOn) _vsb.Value = Math.Min(-pt.Y, Math.Max(0, _vsb.Maximum - _vsb.LargeChange + 1));
				// The bars are synced even when the offset is unchanged; only a real change moves
				// the editor and repaints.
				if (pt == _scroll) return;
				_scroll = pt;
				_editHandler.UpdatePosition();
				Invalidate();
			}
		}

		public int TopRow
		{
			get { return FirstVisible(Rows, -_scroll.Y); }
			// Puts the row's top at the fixed area's edge: edge 20 and row top 220 give an offset
			// of -200. A bad row is ignored.
			set { if (!_grid.IsBadRow(value)) ScrollPosition = new Point(_scroll.X, Edge(Rows) - Rows[value].Top); }
		}

		public int LeftCol
		{
			get { return FirstVisible(Cols, -_scroll.X); }
			set { if (!_grid.IsBadCol(value)) ScrollPosition = new Point(Edge(Cols) - Cols[value].Left, _scroll.Y); }
		}

		public int BottomRow
		{
			get { return LastVisible(Rows, -_scroll.Y, ViewRect.Height); }
		}

		public int RightCol
		{
			get { return LastVisible(Cols, -_scroll.X, ViewRect.Width); }
		}

		// -1 when there are no scrollable items
		static int FirstVisible(RowColCollection c, int offset)
		{
			int n = c._fixed + c._frozen;
			if (c.Count <= n) return -1;
			// Takes the item at the fixed edge after scrolling; if that is still a fixed or frozen
			// item, the first scrollable index is used instead. Returns -1 when nothing scrolls.
			int i = c.GetItemAt(Edge(c) + offset);
			return i < n ? n : i;
		}

		static int LastVisible(RowColCollection c, int offset, int size)
		{
			int first = FirstVisible(c, offset);
			if (first < 0) return -1;
			int i = c.GetItemAt(offset + size - 1);
			// A point past the content gives the last item, and the result is never before the
			// first visible one.
			return i < 0 || i >= c.Count ? c.Count - 1 : Math.Max(i, first);
		}

		/// <summary>
		/// Scrolls so that the cell is visible; -1 leaves that direction as it is.
		/// </summary>
		public void ShowCell(int row, int col)
		{
			Rectangle v = ViewRect;
			Point pt = _scroll;
			// Only scrollable rows and columns move the view; -1 or a fixed index leaves that axis
			// alone.
			if (row >= Rows.Fixed + Rows.Frozen && row < Rows.Count)
				pt.Y = Fit(pt.Y, Rows[row].Top, Rows[row].Bottom, Edge(Rows), v.Height);
			if (col >= Cols.Fixed + Cols.Frozen && col < Cols.Count)
				pt.X = Fit(pt.X, Cols[col].Left, Cols[col].Right, Edge(Cols), v.Width);
			ScrollPosition = pt;
		}

		static int Fit(int scroll, int beg, int end, int edge, int size)
		{
			// The far end is brought into view first and then the near end, so a cell larger than
			// the view shows its start. For example, a view of 300, edge 20 and a cell at 400..420
			// with offset 0 give -120.
			if (end + scroll > size) scroll = size - end;
			if (beg + scroll < edge) scroll = edge - beg;
			return scroll;
		}

		// lays out the scroll bars for the content size, keeps the cursor in range and repaints
		void UpdateLayout()
		{
			if (!_ready) return;
			// A cursor left beyond rows or columns that have shrunk is clamped back through
			// SetSelection.
			if (_sel._row >= Rows.Count || _sel._col >= Cols.Count || _sel._rowSel >= Rows.Count || _sel._colSel >= Cols.Count)
				SetSelection(_sel._row, _sel._col, _sel._rowSel, _sel._colSel, false);
			Size cs = ClientSize;
			int tw = Total(Cols), th = Total(Rows);
			int vw = C1.Util.SystemInformation.VerticalScrollBarWidth, hh = C1.Util.SystemInformation.HorizontalScrollBarHeight;
			// The bars depend on each other. The vertical bar is first judged on the full height,
			// the horizontal bar on the width left beside it, and if only the horizontal bar is
			// on, the vertical bar is judged again on the reduced height. With a 400x300 client,
			// content 500x290 and a 17-pixel bar, the horizontal bar shows, and then 290 > 283
			// turns the vertical bar on too.
			_vsbOn = th > cs.Height;
			_hsbOn = tw > cs.Width - (_vsbOn ? vw : 0);
			if (_hsbOn && !_vsbOn) _vsbOn = th > cs.Height - hh;
			Rectangle v = new Rectangle(0, 0, cs.Width - (_vsbOn ? vw : 0), cs.Height - (_hsbOn ? hh : 0));
			// Each bar covers only the scrolling content beyond the fixed edge; it pages by the
			// scrolling view and steps by the default size.
			SetBar(_vsb, _vsbOn, new Rectangle(v.Right, 0, vw, v.Height), th - Edge(Rows), v.Height - Edge(Rows), Rows.DefaultSize);
			SetBar(_hsb, _hsbOn, new Rectangle(0, v.Bottom, v.Width, hh), tw - Edge(Cols), v.Width - Edge(Cols), Cols.DefaultSize);
			// Re-clamps the offset to the new sizes and writes it back into the bars.
			ScrollPosition = _scroll;
			_editHandler.UpdatePosition();
			Invalidate();
		}

		static void SetBar(ScrollBar sb, bool on, Rectangle rc, int content, int page, int step)
		{
			sb.Visible = on;
			if (!on) return;
			sb.Bounds = rc;
			// Value is reset before Maximum shrinks, and ScrollPosition sets it again afterwards.
			sb.Value = 0;
			sb.Maximum = Math.Max(0, content - 1);
			sb.LargeChange = Math.Max(1, page);
			sb.SmallChange = Math.Max(1, step);
		}

		void ScrollBar_Scroll(object sender, ScrollEventArgs e)
		{
			// While the thumb is dragged, nothing scrolls unless ScrollTrack is on; the grid then
			// follows when the drag ends.
			if (e.Type == ScrollEventType.ThumbTrack && !ScrollTrack) return;
			// Bar values are positive, so they are negated into the offset.
			ScrollPosition = sender == _vsb ? new Point(_scroll.X, -e.NewValue) : new Point(-e.NewValue, _scroll.Y);
		}

		/// <summary>
		/// The cell's rectangle on the screen. clipHorz and clipVert cut scrolling cells at the
		/// edge of the fixed and frozen area.
		/// </summary>
		internal virtual Rectangle GetCellRectDisplay(int row, int col, bool clipHorz, bool clipVert)
		{
			if (_grid.IsBadRowCol(row, col)) return Rectangle.Empty;
			Rectangle rc = _grid.GetCellRect(row, col);
			// The stretched last column reaches the view's right edge; a scrolling column adds
			// back the offset so that it still ends at that edge after scrolling.
			if (ExtendCol(col)) rc.Width = Math.Max(rc.Width, ViewRect.Width - rc.X - (Cols.IsFrozen(col) ? 0 : _scroll.X));
			// Rows and columns for which IsFrozen is false move by the offset. With clipping, the
			// part over the fixed edge is cut off, which leaves zero height or width when the cell
			// is entirely behind it.
			if (!Rows.IsFrozen(row))
			{
				rc.Y += _scroll.Y;
				int edge = Edge(Rows);
				if (clipVert && rc.Y < edge) rc = Rectangle.FromLTRB(rc.X, edge, rc.Right, Math.Max(edge, rc.Bottom));
			}
			if (!Cols.IsFrozen(col))
			{
				rc.X += _scroll.X;
				int edge = Edge(Cols);
				if (clipHorz && rc.X < edge) rc = Rectangle.FromLTRB(edge, rc.Y, Math.Max(edge, rc.Right), rc.Bottom);
			}
			return rc;
		}

		internal Rectangle GetCellRectDisplay(int row, int col)
		{
			return GetCellRectDisplay(row, col, false, false);
		}

		internal Rectangle GetCellRectDisplay(int row, int col, bool absolute)
		{
			return GetCellRectDisplay(row, col, false, false);
		}

		internal Rectangle GetCellRect(int row, int col, bool show)
		{
			if (show) ShowCell(row, col);
			return GetCellRectDisplay(row, col);
		}

		internal Point GetCellAt(int x, int y)
		{
			return GetCellAt(x, y, true);
		}

		/// <summary>
		/// The cell (X column, Y row) under a point; negative values are outside the cells. With
		/// fixedAware false, points over the fixed area find the scrolled cells beneath it.
		/// </summary>
		internal Point GetCellAt(int x, int y, bool fixedAware)
		{
			// When fixedAware is true, points over the fixed area find fixed cells; every other
			// point is moved by the offset first.
			int col = Cols.GetItemAt(fixedAware && x < Edge(Cols) ? x : x - _scroll.X);
			int row = Rows.GetItemAt(fixedAware && y < Edge(Rows) ? y : y - _scroll.Y);
			// When the column lookup gives -100 and the last column stretches, a point inside the
			// view falls in the last visible column.
			if (col == -100 && _extendLastCol && x < ViewRect.Width) col = Cols.GetLastVisible();
			return new Point(col, row);
		}

		public virtual void Invalidate(CellRange rg)
		{
			if (!rg.IsValid || !_grid._redraw) return;
			rg.Normalize();
			// Repaints the rectangle that spans the range's two corner cells.
			Invalidate(Rectangle.Union(GetCellRectDisplay(rg.r1, rg.c1), GetCellRectDisplay(rg.r2, rg.c2)));
		}

		// a negative row or column repaints the whole grid
		public void Invalidate(int row, int col)
		{
			if (row < 0 || col < 0)
			{
				if (_grid._redraw) Invalidate();
			}
			else
				Invalidate(GetCellRange(row, col));
		}

		internal void Invalidate(Point cell)
		{
			Invalidate(cell.Y, cell.X);
		}

		#endregion

		#region ** painting

		internal Style GetStyleDisplay(int row, int col)
		{
			// The highlight style wins over the focus or search style, which in turn wins over the
			// model's own style.
			if (IsCellHighlighted(row, col)) return _grid._rows.GetStyle(CellStyleEnum.Highlight);
			if (IsCellCursor(row, col) && !_grid.IsCellFixed(row, col) && Focused)
				return _grid._rows.GetStyle(_kbdHandler.IsSearching() ? CellStyleEnum.Search : CellStyleEnum.Focus);
			return _grid.GetStyleDisplay(row, col);
		}

		// scrolling rows are painted inside their band, then the fixed and frozen rows, then
		// the empty area right of and below the cells
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle v = ViewRect;
			// Scrolling rows are clipped below the fixed edge so that they never paint over fixed
			// rows.
			int fh = Edge(Rows), top = TopRow, bottom = BottomRow;
			if (top > -1)
			{
				g.SetClip(new Rectangle(0, fh, v.Width, v.Height - fh));
				for (int r = top; r <= bottom; r++) DrawRow(e, r);
			}
			g.SetClip(v);
			for (int r = 0; r < Rows.Fixed + Rows.Frozen; r++) DrawRow(e, r);
			g.ResetClip();
			// The empty area right of the last column (none when the last column stretches) and
			// below the last row is filled with the EmptyArea style; the corner between the two
			// bars gets the system control color.
			int right = _extendLastCol ? v.Width : Total(Cols) + _scroll.X;
			int below = Total(Rows) + _scroll.Y;
			Brush empty = _grid._styles.EmptyArea.BackColorBrush;
			if (right < v.Width) g.FillRectangle(empty, right, 0, v.Width - right, v.Height);
			if (below < v.Height) g.FillRectangle(empty, 0, below, Math.Min(right, v.Width), v.Height - below);
			if (_vsbOn && _hsbOn) g.FillRectangle(SystemBrushes.Control, v.Right, v.Bottom, ClientSize.Width - v.Right, ClientSize.Height - v.Bottom);
			base.OnPaint(e);
		}

		// paints the fixed and frozen cells, keeps them out of the clip, then the visible cells
		protected virtual void DrawRow(PaintEventArgs e, int row)
		{
			// Hidden rows and grids without columns draw nothing.
			if (Cols.Count == 0 || Rows[row].HeightDisplay == 0) return;
			int j, fz = Cols.Fixed + Cols.Frozen;
			// DrawCell returns the last column it painted, so each loop continues after that
			// column.
			for (j = 0; j < fz; j = DrawCell(e, row, j) + 1)
				;
			if (fz > 0 && fz < Cols.Count)
			{
				Rectangle rw = _grid.GetCellRect(row, 0);
				if (!Rows.IsFrozen(row)) rw.Y += _scroll.Y;
				rw.Width = Cols[fz].Left;
				// The fixed and frozen columns are cut out of the clip, so the scrolling cells
				// painted next do not cover them.
				ExcludeClip(e.Graphics, rw);
			}
			if (LeftCol > -1 && RightCol > -1)
			{
				for (j = LeftCol; j <= RightCol; j = DrawCell(e, row, j) + 1)
					;
			}
		}

		// returns the last column painted
		protected virtual int DrawCell(PaintEventArgs e, int row, int col)
		{
			Rectangle rc = GetCellRectDisplay(row, col);
			// Skips cells that have no area or lie outside the repaint region.
			if (rc.Width > 0 && rc.Height > 0 && rc.IntersectsWith(e.ClipRectangle))
			{
				Image img;
				CheckEnum chk;
				string s = GetDataDisplay(row, col, out img, out chk);
				DrawCell(e.Graphics, row, col, GetStyleDisplay(row, col), rc, s, img, chk);
			}
			return col;
		}

		internal void DrawCell(Graphics g, int row, int col, Style st, Rectangle rc, string s, Image img, CheckEnum chk)
		{
			DrawCellBase(g, row, col, st, rc, s, img, DrawCellFlags.All);
			if (chk != CheckEnum.None) DrawCheck(g, GetCheckRect(row, col, st, rc), chk);
			if (CellHasButton(row, col)) ControlPaint.DrawComboButton(g, _editHandler.GetButtonRect(rc), ButtonState.Normal);
			// The cursor-row glyph goes in column 0 of the current non-fixed row, and only when
			// there is a fixed column.
			if (_showCursor && col == 0 && row == Row && row >= Rows.Fixed && Cols.Fixed > 0) DrawGlyph(g, rc, 0);
			// The sort glyph goes on the last fixed row of the last mouse-sorted column, pointing
			// down for descending and up otherwise.
			if (_showSort && row == Rows.Fixed - 1 && _grid._mouseSortCol == Cols[col])
				DrawGlyph(g, rc, (Cols[col].Sort & SortFlags.Descending) != 0 ? 1 : -1);
			// The focus rectangle surrounds the content by one pixel on the non-fixed cursor cell,
			// only when the grid has focus and no editor is open.
			if (IsCellCursor(row, col) && Focused && _focusRect != FocusRectEnum.None && Editor == null && !_grid.IsCellFixed(row, col))
				ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(st.GetContentRectangle(rc), 1, 1));
		}

		internal void DrawCellBase(Graphics g, int row, int col, Style st, Rectangle rc, string s, Image img, DrawCellFlags flags)
		{
			st.Render(g, rc, s, img, RenderFlags.All);
		}

		internal void ExcludeClip(Graphics g, Rectangle rc)
		{
			g.ExcludeClip(rc);
		}

		static void DrawCheck(Graphics g, Rectangle rc, CheckEnum chk)
		{
			g.FillRectangle(Brushes.White, rc);
			g.DrawRectangle(Pens.Gray, rc.X, rc.Y, rc.Width - 1, rc.Height - 1);
			// Checked and TSChecked both draw the tick; other states leave the box empty.
			if (chk == CheckEnum.Checked || chk == CheckEnum.TSChecked)
			{
				using (Pen pen = new Pen(Color.Black, 2))
					g.DrawLines(pen, new Point[] { new Point(rc.X + 3, rc.Y + 6), new Point(rc.X + 5, rc.Y + 9), new Point(rc.X + 10, rc.Y + 3) });
			}
		}

		// a small triangle at the right of the cell: 0 points right, -1 up, 1 down
		static void DrawGlyph(Graphics g, Rectangle rc, int dir)
		{
			int x = rc.Right - 8, y = rc.Y + rc.Height / 2;
			// dir -1 puts the base at y + 2 and the tip at y - 2, pointing up; dir 1 mirrors it.
			Point[] pts = dir == 0
				? new Point[] { new Point(x - 2, y - 4), new Point(x + 2, y), new Point(x - 2, y + 4) }
				: new Point[] { new Point(x - 4, y - 2 * dir), new Point(x + 4, y - 2 * dir), new Point(x, y + 2 * dir) };
			g.FillPolygon(SystemBrushes.WindowText, pts);
		}

		internal virtual int CheckNodeChildren(int row, int col, int level)
		{
			return Node.GetRowSpan(_grid, row).Y;
		}

		#endregion

		#region ** input

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			// A new client size changes which bars are needed and how far the grid can scroll.
			UpdateLayout();
		}

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			// The highlight and the focus rectangle depend on Focused, so focus changes repaint
			// the grid.
			Invalidate();
		}

		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);
			Invalidate();
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// A click takes focus first; only the left button goes to the mouse handler.
			if (!Focused) Focus();
			_shift = (ModifierKeys & Keys.Shift) != 0;
			_control = (ModifierKeys & Keys.Control) != 0;
			if (e.Button == MouseButtons.Left) _mouseHandler.HandleDown(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			_mouseHandler.HandleMove(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			_mouseHandler.HandleUp();
		}

		protected override void OnDoubleClick(EventArgs e)
		{
			base.OnDoubleClick(e);
			_mouseHandler.HandleDoubleClick();
		}

		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			// One notch (Delta 120) scrolls three default rows: with DefaultSize 20, scrolling up
			// adds 60 to Y and scrolling down subtracts 60, and ScrollPosition clamps the result.
			// Integer division means a Delta smaller than 120 does nothing.
			ScrollPosition = new Point(_scroll.X, _scroll.Y + e.Delta / 120 * 3 * Rows.DefaultSize);
		}

		protected override bool IsInputKey(Keys keyData)
		{
			// Keys the keyboard handler asks for are treated as input keys, so they reach the grid
			// instead of being used for form navigation.
			return _kbdHandler.IsInputKey(keyData) || base.IsInputKey(keyData);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			// The keyboard handler sees only keys that no KeyDown subscriber has already handled.
			if (!e.Handled && _kbdHandler.OnKeyDown(e)) e.Handled = true;
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			base.OnKeyPress(e);
			if (!e.Handled && _kbdHandler.OnKeyPress(e)) e.Handled = true;
		}

		#endregion
	}
}
