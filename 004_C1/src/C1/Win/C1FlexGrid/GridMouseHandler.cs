namespace C1.Win.C1FlexGrid
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	// Handles mouse events for a GridViewBase.
	// Receives events from GridViewBase.OnMouseXXX, handles them and updates the view state.
	// Also manages scrolling if the mouse button is pressed and the mouse is outside the grid.

	internal class GridMouseHandler
	{
		// Constants -----------------------------------------------------------

		// define different thresholds for mouse actions
		internal const int MOUSE_THRESHOLD_DRAG = 10; // reordering rows or columns
		internal const int MOUSE_THRESHOLD_SCRL = 3; // scrolling up/down
		internal const int MOUSE_THRESHOLD_SIZE = 3; // resizing rows or columns

		// define the length of a tick (by default 50 ms)
		internal const int MOUSE_TIMER_DELAY = 50; // delay between scroll steps


		// fields ---------------------------------------------------------------

		// control reference
		protected C1FlexGridBase _view;

		// current mouse state
		protected MouseStateEnum _state;

		// mouse tracker object
		protected Marquee _marquee;

		// hit test for mouse down and drag
		protected HitTestInfo _htDown, _htDrag;

		// min and max allowed drag targets
		protected int _dragMax, _dragMin;

		// currently displayed drag target
		protected int _dragTarget;

		// scroll limits
		protected Rectangle _scroll;

		// timer for scroll-while-dragging
		protected Timer _scrollTimer;

		// selecting: is frozen?
		protected bool _frozenRow;
		protected bool _frozenCol;

		// listbox selection mode
		protected bool _listSelect;
		protected RowCollection _listSelection;


		// interface ------------------------------------------------------------

		// constructor
		internal GridMouseHandler(C1FlexGridBase view)
		{
			// save reference to viewState
			_view = view;

			// intialize timer
			_scrollTimer = new Timer();
			_scrollTimer.Interval = MOUSE_TIMER_DELAY;
			_scrollTimer.Enabled = false;
			_scrollTimer.Tick += new EventHandler(TimerTick);

			// initialize mouse tracker
			_marquee = new Marquee(view);
		}

		// process mouse activity
		internal bool HandleDown(MouseEventArgs e)
		{
			// record mouse down event
			_htDown = _htDrag = HitTest(e.X, e.Y);

			// handle headers
			switch (_htDown.Type)
			{
				case HitTestTypeEnum.ColumnHeader:
				case HitTestTypeEnum.RowHeader:
					if (HandleDownHeaders())
						return true;
					break;

				case HitTestTypeEnum.ColumnResize:
					_state = GridMouseHandler.MouseStateEnum.PreResizingCol;
					if (HandleDownResizing())
						return true;
					break;
				case HitTestTypeEnum.ColumnFreeze:
					_state = GridMouseHandler.MouseStateEnum.PreFreezingCol;
					if (HandleDownFreezing())
						return true;
					break;

				case HitTestTypeEnum.RowResize:
					_state = GridMouseHandler.MouseStateEnum.PreResizingRow;
					if (HandleDownResizing())
						return true;
					break;
				case HitTestTypeEnum.RowFreeze:
					_state = GridMouseHandler.MouseStateEnum.PreFreezingRow;
					if (HandleDownFreezing())
						return true;
					break;

				case HitTestTypeEnum.Checkbox:
				case HitTestTypeEnum.EditButton:
					if (HandleDownEditor(false))
						return true;
					break;

				case HitTestTypeEnum.OutlineBar:
				case HitTestTypeEnum.OutlineTree:
					if (HandleDownTree())
						return true;
					break;
			}

			// if we didn't resize, handle selection
			if (HandleDownSelection())
			{
				// The timer keeps scrolling while the pointer is held outside the scroll
				// rectangle, since no mouse-move events come in while the pointer stays still.
				_scrollTimer.Enabled = true;
				return true;
			}

			// nothing to do
			return false;
		}
		internal bool HandleDoubleClick()
		{
			// A double click on a column edge autosizes that column. The mouse state is reset
			// first so the resize started by the first click is dropped.
			if (_htDown.Type == HitTestTypeEnum.ColumnResize)
			{
				// end mouse processing
				ResetMouse();

				// resize to column's BEST width
				RowColEventArgs e = 
					new RowColEventArgs(-1, _htDown.Column);

				_view.OnBeforeAutosizeRowCol(e);

				// cancel event by user request
				if (!e.Cancel)
				{
					// better done on control level
					// in order to have all the cells formatted
					_view.AutoSizeCol(_htDown.Column);

					// send "after" event
					_view.OnAfterResizeRowCol(e);
				}
				return true;
			}

			// resize row
			if (_htDown.Type == HitTestTypeEnum.RowResize)
			{
				// end mouse processing
				ResetMouse();

				// resize to row's BEST height
				RowColEventArgs e = 
					new RowColEventArgs(_htDown.Row, -1);

				_view.OnBeforeAutosizeRowCol(e);

				// cancel event by user request
				if (!e.Cancel)
				{
					// autoresize (maintain sizing mode e.g.for fixed rows or cols)
					_view.AutoSizeRow(_htDown.Row);

					// better done on control level
					// in order to have all the cells formatted
				
					// check AllowResizing again - we could set this value
					// for fixed cells
					switch (_view.AllowResizing) 
					{
						case AllowResizingEnum.RowsUniform: 
						case AllowResizingEnum.BothUniform:
							// apply to all cells
							_view.Rows.DefaultSize = _view.Rows[_htDown.Row].HeightDisplay;
							ResizeRow(_htDown.Row, -1);
							break;
					}

					// send "after" event
					_view.OnAfterResizeRowCol(e);
				}
				return true;
			}

			// A double click on a plain cell can open the editor; HandleDownEditor with dblClick
			// true skips the button check.
			if (HandleDownEditor(true))
				return true;

			// releasing mouse without moving does not modify anything
			ResetMouse();

			// nothing to do
			return false;
		}

		internal bool HandleMove(MouseEventArgs e)
		{
			// during dragging, show marker
			if (_view.Capture)	// dragging operations have the Capture set
				return HandleDrag(e);

			// no resets during drag
			if (_state != MouseStateEnum.None)
			{
				// reset the mouse state
				ResetMouse();
			}
			
			// get information about mouse position
			HitTestInfo ht = HitTest(e.X, e.Y);

			// handle resizing
			switch (ht.Type)
			{
				case HitTestTypeEnum.ColumnResize:
					_state = GridMouseHandler.MouseStateEnum.PreResizingCol;
					return true;

				case HitTestTypeEnum.ColumnFreeze:
					_state = GridMouseHandler.MouseStateEnum.PreFreezingCol;
					return true;

				case HitTestTypeEnum.RowResize:
					_state = GridMouseHandler.MouseStateEnum.PreResizingRow;
					return true;

				case HitTestTypeEnum.RowFreeze:
					_state = GridMouseHandler.MouseStateEnum.PreFreezingRow;
					return true;

				default:
					return false;
			}
		}
		internal bool HandleDrag(MouseEventArgs e)
		{
			// update hit test information
			_htDrag = HitTest(e.X, e.Y);

			// handle operations
			switch (_state)
			{
				case GridMouseHandler.MouseStateEnum.ResizingRow:
					UpdateResizeRow(false);
					break;
				case GridMouseHandler.MouseStateEnum.ResizingCol:
					UpdateResizeCol(false);
					break;
				case GridMouseHandler.MouseStateEnum.FreezingRow:
					UpdateFreezeRow(false);
					break;
				case GridMouseHandler.MouseStateEnum.FreezingCol:
					UpdateFreezeCol(false);
					break;
				case GridMouseHandler.MouseStateEnum.PreDraggingRow:
					if (!AllowDragRow(_htDown.Row))
						return HandleDragSelection();
					// Movement up to MOUSE_THRESHOLD_DRAG pixels from the press point counts as
					// selection, not reordering, so a shaky tap on a header does not start a drag.
					if (Math.Abs(e.Y-_htDown.Y) <= MOUSE_THRESHOLD_DRAG)
						return HandleDragSelection();
					// The scroll limits are taken once when the drag starts; the DraggingRow and
					// DraggingCol cases compare against this saved copy.
					_scroll = _view.ScrollRectangle;
					UpdateDragRow(true);
					return true;
				case GridMouseHandler.MouseStateEnum.PreDraggingCol:
					if (!AllowDragCol(_htDown.Column))
						return HandleDragSelection();
					if (Math.Abs(e.X-_htDown.X) <= MOUSE_THRESHOLD_DRAG)
						return HandleDragSelection();
					_scroll = _view.ScrollRectangle;
					UpdateDragCol(true);
					return true;
				case GridMouseHandler.MouseStateEnum.DraggingRow:
					int r = 0;
					// Within MOUSE_THRESHOLD_SCRL pixels of the bottom edge of the scroll area the
					// grid scrolls down; the top check comes second, so it wins if the area is so
					// short that both edges are in range.
					if (_scroll.Bottom - e.Y < MOUSE_THRESHOLD_SCRL)
						r = +1;
					if (e.Y - _scroll.Top < MOUSE_THRESHOLD_SCRL)
						r = -1;
					if (r != 0 && ScrollWhileDragging(0, r))
						return HandleDrag(e);	// scrolled, update hit test
					UpdateDragRow(false);
					break;
				case GridMouseHandler.MouseStateEnum.DraggingCol:
					int c = 0;
					if (_scroll.Right - e.X < MOUSE_THRESHOLD_SCRL)
						c = +1;
					if (e.X - _scroll.Left < MOUSE_THRESHOLD_SCRL)
						c = -1;
					if (c != 0 && ScrollWhileDragging(c, 0))
						return HandleDrag(e);	// scrolled, update hit test
					UpdateDragCol(false);
					break;
				default:
					return HandleDragSelection();
			}
			return true;
		}
		
		internal bool HandleUp()
		{
			if (_state == GridMouseHandler.MouseStateEnum.ResizingCol)
			{
				RowColEventArgs e = 
					new RowColEventArgs(-1, _htDown.Column);

				// The new width is the width shown at mouse-down plus the horizontal distance
				// dragged. It is kept at 1 or more so a drag past the left edge cannot give zero
				// or a negative width.
				int width = _view.Cols[_htDown.Column].WidthDisplay + (_htDrag.X - _htDown.X);
				if (width < 1) 
					width = 1;

				// resize column and selection
				switch (_view.AllowResizing)
				{
					case AllowResizingEnum.BothUniform:
						// apply to all cells
						_view.Cols.DefaultSize = width;
						ResizeCol(_htDown.Column, -1);
						break;

					default:
						// apply to selected cells
						ResizeCol(_htDown.Column, width);
						break;
				}
	
				// end mouse processing
				ResetMouse();

				// send "after" event
				_view.OnAfterResizeRowCol(e);

				// done
				return true;

			}
			else if (_state == GridMouseHandler.MouseStateEnum.ResizingRow)
			{
				RowColEventArgs e = 
					new RowColEventArgs(_htDown.Row, -1);

				// Same rule for height: the original height plus the vertical drag distance, never
				// below 1.
				int height = _view.Rows[_htDown.Row].HeightDisplay + (_htDrag.Y - _htDown.Y);
				if (height < 1) height = 1;

				// resize column and selection
				switch (_view.AllowResizing)
				{
					case AllowResizingEnum.RowsUniform:
					case AllowResizingEnum.BothUniform:
						// apply to all cells
						_view.Rows.DefaultSize = height;
						ResizeRow(_htDown.Row, -1);
						break;

					default:
						// apply to selected cells
						ResizeRow(_htDown.Row, height);
						break;
				}
	
				// end mouse processing
				ResetMouse();

				// send "after" event
				_view.OnAfterResizeRowCol(e);

				// done
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.FreezingCol)
			{
				// _dragTarget is an absolute index between rows, and Frozen counts rows after the
				// fixed ones. With 1 fixed column and a target of 3, two columns become frozen.
				_view.Cols.Frozen = _dragTarget - _view.Cols.Fixed;

				// raise after event
				RowColEventArgs e = 
					new RowColEventArgs(-1, _view.Cols.Frozen);

				// end mouse processing
				ResetMouse();

				// send event
				_view.OnAfterFreezeRowCol(e);

				// done
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.FreezingRow)
			{
				// Absolute target minus the fixed count gives the number of frozen rows; with 2
				// fixed rows and a target of 2, no row is frozen.
				_view.Rows.Frozen = _dragTarget - _view.Rows.Fixed;

				// raise after event
				RowColEventArgs e = 
					new RowColEventArgs(_view.Rows.Frozen, -1);

				// end mouse processing
				ResetMouse();

				// send event
				_view.OnAfterFreezeRowCol(e);

				// done
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.DraggingCol)
			{
				int index = _htDown.Column;
				int target = _dragTarget;
				// Dropping on the moved column's own left edge (index) or right edge (index+1)
				// leaves the order unchanged, so no events are raised. For a target to the right,
				// one is subtracted because the column leaves its old slot first: moving column 2
				// to target 5 puts it at position 4.
				if (target != index && target != index+1)
				{
					if (target > index)
						target--;
					DragRowColEventArgs e = 
					new DragRowColEventArgs(-1, index, target);

					_view.OnBeforeDragRowCol(e);

					if (!e.Cancel)
					{
						_view.Cols.Move(e.Col, e.Position);
						_view.OnAfterDragRowCol(e);
					}
				}
				_view.Invalidate();
				ResetMouse();
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.DraggingRow)
			{
				int index = _htDown.Row;
				int target = _dragTarget;
				// Same rule as for columns: targets index and index+1 mean no move; a target below
				// the row is lowered by one to make up for the row leaving its old slot.
				if (target != index && target != index+1)
				{
					if (target > index)
						target--;
					DragRowColEventArgs e = 
						new DragRowColEventArgs(index, -1,target);

					_view.OnBeforeDragRowCol(e);

					if (!e.Cancel)
					{
						_view.Rows.Move(e.Row, e.Position);
						_view.OnAfterDragRowCol(e);
					}
				}
				_view.Invalidate();
				ResetMouse();
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.PreDraggingCol &&
				_htDrag.Column == _htDown.Column &&
				AllowSortCol(_htDown.Column) && 
				HasScrollableCells())
			{
				_view.MouseSort(_htDown.Column);
				ResetMouse();
				return true;
			}
			else if (_state == GridMouseHandler.MouseStateEnum.Selecting)
			{
				CellRange tempBounds = _view.SelHandler.GetRange();
				_view.ShowCell(tempBounds.r2, tempBounds.c2);
				ResetMouse();
				return true;
			}
				// MouseUp on a row/col header selects the whole row/column
			else if (_state == GridMouseHandler.MouseStateEnum.PreDraggingCol ||
					_state == GridMouseHandler.MouseStateEnum.PreDraggingRow)
			{
				HandleDownSelection();
				ResetMouse();
				return true;
			}

			ResetMouse();
			return false;
		}
		
		// process DblClick and AfterMouseDown events for the editors
		internal bool HandleDownEditor(bool dblClick)
		{
			// check if this cell has an editor
			int r = _htDown.Row, c = _htDown.Column;

			// Check for a bad row or column, otherwise StartEditor throws an exception.
			if (_view._grid.IsBadRowCol(r, c))
				return false;

			// exit if cell cannot be edited
			bool checkbox = _view.EditHandler.GetEditorType(r, c) == EditorTypeEnum.Checkbox;
			bool fixedCell = _view._grid.IsCellFixed(r, c);

			// when the cell is fixed, you still can click on checkbox.
			if (!checkbox && fixedCell)
				return false;

			// exit if the cell does not have a button, checkbox, 
			// and this is not a double click
			if (!checkbox && !dblClick && !_view.CellHasButton(r, c))
				return false;
			
			// let the view start the editing operation
			// but use regular mouse position and select Modified to 
			// prevent the editor from opening as ReadOnly
			System.Drawing.Point pt = new Point(_htDown.X, _htDown.Y);
			if (!_view.StartEditing(r, c, pt, dblClick))
				return false;

			// click did something: reset the mouse
			ResetMouse();
			return true;
		}

		// check whether the point is on the outline tree symbol of a node
		internal bool GetTreeButton(int x, int y, int row, int col)
		{
			GridTree _t = _view._grid._tree;
			if (_t.TreeWidth(col) == 0) return false;

			if (!_t.IsFlagSet(TreeStyleFlags.Symbols))
				return false;

			// A negative row has no Row object to look up.
			if (row < 0)
				return false;

			// if symbol index is negative, there is no symbol (leaf)
			Row r = _view.Rows[row];
			if (!r.IsNode)
				return false;

			Node n = r.Node;

			Rectangle rc = _view.GetCellRectDisplay(row, col);
			Rectangle rc1 = _t.GetSymbolRect(rc, n.Level);

			return rc1.Contains(x, y);
		}

		// identify the outline button on a row/col (-1 is not part of the outline)
		internal int GetOutlineButton(int x, int y, int row, int col)
		{
			GridTree _t = _view._grid._tree;
			if (_t.TreeWidth(col) == 0) return -1;

			// only in tree indent area
			if (!_t.IsFlagSet(TreeStyleFlags.ButtonBar) || 
				row > 0 || _view.Rows.Fixed == 0)
				return -1;
			Rectangle rc = _view.GetCellRectDisplay(row, col);

			// check on every level button
			int maxLevel = _view.Rows._maxNodeLevel;
			// The range goes one past the deepest node level, so there is one more button than
			// levels.
			for (int level = 0; level <= maxLevel+1; level++)
			{
				Rectangle rc1 = _t.GetButtonRect(rc, level);
				if (rc1.Contains(x, y)) return level;
			}
			
			// not a outline button
			return -1;
		}
		
		// process MouseDown events for the resizing
		internal bool HandleDownResizing()
		{
			if (_htDown.Type == HitTestTypeEnum.ColumnResize)
			{
				// record selection start
				RowColEventArgs e = 
					new RowColEventArgs(-1, _htDown.Column);
				_view.OnBeforeResizeRowCol(e);

				// cancel event by user request
				if (!e.Cancel)
				{
					_state = GridMouseHandler.MouseStateEnum.ResizingCol;
					UpdateResizeCol(true);
					return true;
				}
			}
			if (_htDown.Type == HitTestTypeEnum.RowResize)
			{
				// record selection start
				RowColEventArgs e = 
					new RowColEventArgs(_htDown.Row, -1);
				_view.OnBeforeResizeRowCol(e);

				// cancel event by user request
				if (!e.Cancel)
				{
					_state = GridMouseHandler.MouseStateEnum.ResizingRow;
					UpdateResizeRow(true);
					return true;
				}
			}

			return false;
		}

		// process MouseDown events for the freezing
		internal bool HandleDownFreezing()
		{
			if (_htDown.Type == HitTestTypeEnum.ColumnFreeze)
			{
				// before freeze event
				RowColEventArgs e = 
					new RowColEventArgs(-1, _view.Cols.Frozen);
				_view.OnBeforeFreezeRowCol(e);

				if (!e.Cancel)
				{
					_state = GridMouseHandler.MouseStateEnum.FreezingCol;
					UpdateFreezeCol(true);
					return true;
				}
			}
			if (_htDown.Type == HitTestTypeEnum.RowFreeze)
			{
				// before freeze event
				RowColEventArgs e = 
					new RowColEventArgs(_view.Rows.Frozen, -1);
				_view.OnBeforeFreezeRowCol(e);

				if (!e.Cancel)
				{
					_state = GridMouseHandler.MouseStateEnum.FreezingRow;
					UpdateFreezeRow(true);
					return true;
				}
			}

			return false;
		}
		
		// process MouseDown events for headers
		internal bool HandleDownHeaders()
		{
			// A negative index means the press was off the cells; header handling needs a real
			// cell.
			if (_htDown.Column < 0 || _htDown.Row < 0)
				return false;

			if (_htDown.Type == HitTestTypeEnum.ColumnHeader)
			{
				// not allowed to drag or sort?
				if (!AllowDragCol(_htDown.Column) && !AllowSortCol(_htDown.Column))
					return false;

				// start dragging
				_state = GridMouseHandler.MouseStateEnum.PreDraggingCol;
				return true;
			}
			else if (_htDown.Type == HitTestTypeEnum.RowHeader)
			{
				// not allowed to drag?
				if (!AllowDragRow(_htDown.Row))
					return false;

				// start dragging
				_state = GridMouseHandler.MouseStateEnum.PreDraggingRow;
				return true;
			}

			return false;
		}

		// process MouseDown events for outline tree symbols 
		internal bool HandleDownTree()
		{
			// user clicked on outline button?
			int level = GetOutlineButton(_htDown.X, _htDown.Y, _htDown.Row, _htDown.Column);
			// Outline buttons are checked before node symbols; a level of -1 means not on a
			// button.
			if (level > -1)
			{
				_view._grid._tree.Show(level);
				return true;
			}

			// user clicked on symbol?
			if (GetTreeButton(_htDown.X, _htDown.Y, _htDown.Row, _htDown.Column))
			{
				Node node = _view.Rows[_htDown.Row].Node;
				node.Collapsed = !node.Collapsed;
				return true;
			}

			// no symbol, so continue normal processing
			return false;
		}
		
		// process MouseDown events for regular selections
		internal bool HandleDownSelection()
		{
			// start new selection
			CellRange tempBounds = new CellRange(_view._grid, 
				_htDown.Row, _htDown.Column);

			// special cases for fixed cells: select entire rows or columns
			if (tempBounds.r1 < 0 || tempBounds.c1 < 0)
				return false;

			// initialize selection state
			bool shift = _view._shift;
			bool ctrl = _view._control;

			bool fixedRow = _view.Rows.IsFixed(tempBounds.r1);
			bool fixedCol = _view.Cols.IsFixed(tempBounds.c1);

			// A fixed row stands for a whole column, so the range covers every scrollable row. If
			// there are none, r1 is set back to r2 so the range does not run backwards.
			if (fixedRow)
			{
				tempBounds.r1 = _view.Rows.Fixed;
				tempBounds.r2 = _view.Rows.Count - 1;
				if (tempBounds.r1 > tempBounds.r2)
					tempBounds.r1 = tempBounds.r2;
			}
			if (fixedCol)
			{
				tempBounds.c1 = _view.Cols.Fixed;
				tempBounds.c2 = _view.Cols.Count - 1;
				if (tempBounds.c1 > tempBounds.c2)
					tempBounds.c1 = tempBounds.c2;
			}

			// initialize freeze state
			_frozenCol = !fixedCol && _view.Cols.IsFrozen(_htDown.Column);
			_frozenRow = !fixedRow && _view.Rows.IsFrozen(_htDown.Row);

			switch (_view.SelectionMode)
			{
				case SelectionModeEnum.Default:
					// Default mode: the corner cell, fixed in both directions, selects the whole
					// scrollable grid and ends here.
					if (fixedRow && fixedCol)
					{
						if (tempBounds.IsValid)
							_view.Select(tempBounds, false);
						return true;
					}
					break;

				case SelectionModeEnum.Cell:
				case SelectionModeEnum.CellRange:
					if (fixedRow)
						tempBounds.r1 = tempBounds.r2 = _view.Row;
					if (fixedCol)
						tempBounds.c1 = tempBounds.c2 = _view.Col;
					break;

				case SelectionModeEnum.Row:
				case SelectionModeEnum.RowRange:
				case SelectionModeEnum.ListBox:
					if (fixedRow) // click on fixed row: no selection
						return false;
					if (fixedCol)
						tempBounds.c1 = tempBounds.c2 = _view.Col;
					break;

				case SelectionModeEnum.Column:
				case SelectionModeEnum.ColumnRange:
					if (fixedCol) // click on fixed column: no selection
						return false;
					if (fixedRow)
						tempBounds.r1 = tempBounds.r2 = _view.Row;
					break;

			}

			// LB mode?
			if (ctrl && _view.SelectionMode == SelectionModeEnum.ListBox)
			{

				// start listbox selection
				_state = GridMouseHandler.MouseStateEnum.SelectingList;

				// save current state for CTRL algorithm
				_listSelection = _view.Rows.GetSelection();

				// toggle row selection state for down selection
				_listSelect = !_view.Rows[_htDown.Row].Selected;
				_view.SelectList(_htDown.Row, _view.Col, _listSelect, null);
			}

			else // normal selection
			{
				// start selection
				_state = GridMouseHandler.MouseStateEnum.Selecting;
				// start selection by columns (Row fixed)
				if (fixedRow) // click on fixed row: behave like column selection
					_state = GridMouseHandler.MouseStateEnum.SelectingCols;
				// start selection by rows (Column fixed)
				if (fixedCol) // click on fixed column: behave like row selection
					_state = GridMouseHandler.MouseStateEnum.SelectingRows;

				// With no scrollable rows or columns the range is marked invalid, so Select is
				// skipped below.
				if (_view.Rows.Count == _view.Rows.Fixed)
					tempBounds.r1 = tempBounds.r2 = -1;
				if (_view.Cols.Count == _view.Cols.Fixed)
					tempBounds.c1 = tempBounds.c2 = -1;

				// check if we can extend current selection
				if (shift && _view.SelHandler.CanExtend())
					_view.ExtendSelection(tempBounds.r1, tempBounds.c1, false);
				else if (tempBounds.IsValid)
					_view.Select(tempBounds, false);
			}
			return true;
		}

		// handle drag for selection
		internal bool HandleDragSelection()
		{
			Point pt;

			// position of mouse in cell coordinates
			Point ptf = _view.GetCellAt(_htDrag.X, _htDrag.Y, true);
			Point pt1 = _view.GetCellAt(_htDrag.X, _htDrag.Y, false);

			// apply freezing
			pt = new Point(0, 0);
			// Inside a frozen area, the absolute lookup (true) is used, because frozen cells do
			// not scroll; otherwise the scrolled position is used.
			pt.X = (_frozenCol) ? ptf.X : pt1.X;
			pt.Y = (_frozenRow) ? ptf.Y : pt1.Y;
			if (_frozenCol && !_view.Cols.IsFrozen(pt.X))
				_frozenCol = false;
			if (_frozenRow && !_view.Rows.IsFrozen(pt.Y))
				_frozenRow = false;

			// make sure is in a valid range
			if (pt.X < -1) pt.X = _view.Cols.Count - 1;
			if (pt.Y < -1) pt.Y = _view.Rows.Count - 1;

			// non-fixed
			if (pt.Y < _view.Rows.Fixed)
				pt.Y = _view.Rows.Fixed;
			if (pt.X < _view.Cols.Fixed)
				pt.X = _view.Cols.Fixed;

			// check for a valid extension
			bool extend = _view.SelHandler.CanExtend();

			switch (_state)
			{
				// regular cell selection
				case MouseStateEnum.Selecting:
					if (!extend)
						_view.Select(pt, true);
					else
						_view.ExtendSelection(pt, true);
					break;

				// row selection
				case MouseStateEnum.SelectingRows:
					if (!extend)
						_view.Select(pt.Y, _view.Col, true);
					else
						_view.ExtendSelection(pt.Y, _view.ColSel, false);

					// keep column position
					_view.ShowCell(_view.RowSel, -1);
					return true;

				// column selection
				case MouseStateEnum.SelectingCols:
					if (!extend)
						_view.Select(_view.Row, pt.X, true);
					else
						_view.ExtendSelection(_view.RowSel, pt.X, false);

					// keep row position
					_view.ShowCell(-1, _view.ColSel);
					return true;

				// list box selection
				case MouseStateEnum.SelectingList:
					_view.SelectList(pt.Y, pt.X, _listSelect, _listSelection);
					return true;

				// not selecting
				default:
					return false;
			}
			return true;
		}
		
		// process TimerTick for the scrolling
		internal void TimerTick(Object sender, EventArgs e)
		{
			// 20050117 added the Capture check, otherwise Timer still ticking if mouse
			// up occurs outside the grid.
			if ((_state == 0) || !_view.Focused || !_view.Capture)
			{
				_scrollTimer.Enabled = false;
				return;
			}

			// scroll grid if the mouse is outside its scroll rectangle
			Point pt = _view.PointToClient(Control.MousePosition);
			// Inside the scroll rectangle, the normal move events are enough, so nothing is done.
			if (_view.ScrollRectangle.Contains(pt.X, pt.Y))
				return;

			// update drag position
			HandleMove(new MouseEventArgs(Control.MouseButtons, 0, pt.X, pt.Y, 0));
		}

		// cancel resizing/dragging operations on dblClick.
		internal void CancelDragResize()
		{
			switch (_state)
			{
				case MouseStateEnum.ResizingRow:
				case MouseStateEnum.ResizingCol:
				case MouseStateEnum.FreezingRow:
				case MouseStateEnum.FreezingCol:
				case MouseStateEnum.PreDraggingRow:
				case MouseStateEnum.PreDraggingCol:
				case MouseStateEnum.DraggingRow:
				case MouseStateEnum.DraggingCol:
					ResetMouse();
					break;
			}	
		}

		// implementation ---------------------------------------------------------

		// perform a hit test on the specified coordinates
		internal HitTestInfo HitTest(int x, int y)
		{
			// get mouse position in cell units
			// (cell boundaries, not data)
			// use cell boundaries so that:
			//  - entries with a ColSpan>1 don't show incorrect boundaries
			//  - need to double click on row/col boundaries
			//  - that Ole drag-drop always works

			Point pt = new Point(x, y);
			pt = _view.GetCellAt(x, y, true);

			// if we're not in a valid range, return empty state
			int row = pt.Y;
			int col = pt.X;
			HitTestTypeEnum type = HitTestTypeEnum.None;
			// A point with no valid cell returns type None right away, and the resize, freeze and
			// editor checks are skipped.
			if (row < 0 || col < 0)
				return new HitTestInfo(x, y, row, col, type);

			// check for row or column boundaries
			type = HitTestTypeEnum.Cell;
			if (row < _view.Rows.Fixed)
			{
				// check for column resizing
				type = HitTestTypeEnum.ColumnHeader;
				int resizeCol = GetResizeCol(x, y);
				if (resizeCol >= 0)
				{
					type = HitTestTypeEnum.ColumnResize;
					col = resizeCol;
				}
			}
			// A column resize edge in the top-left corner takes priority over row header handling.
			if (col < _view.Cols.Fixed && type != HitTestTypeEnum.ColumnResize)
			{
				if (type == HitTestTypeEnum.Cell)
					type = HitTestTypeEnum.RowHeader;

				// check for row resizing
				int resizeRow = GetResizeRow(x, y);
				if (resizeRow >= 0)
				{
					type = HitTestTypeEnum.RowResize;
					row = resizeRow;
				}
			}

			// Freeze edges are checked last and override every type found above; a column freeze
			// takes priority over a row freeze.
			if (GetFreezeCol(x, y) > -1)
				type = HitTestTypeEnum.ColumnFreeze;
			else if (GetFreezeRow(x, y) > -1)
				type = HitTestTypeEnum.RowFreeze;

			// if we're not in a resizing operation, check for edit button
			switch (type)
			{
				case HitTestTypeEnum.Cell:
				case HitTestTypeEnum.ColumnHeader:
				case HitTestTypeEnum.RowHeader:

					// check for edit button
					switch (_view.EditHandler.GetEditorType(row, col))
					{
						case EditorTypeEnum.DropDown:
						case EditorTypeEnum.PopUp:
						case EditorTypeEnum.PopEdit:
							// Editor buttons are counted only in scrollable cells that show a
							// button and only inside the button's rectangle; elsewhere the click
							// is a normal cell click.
							if (type == HitTestTypeEnum.Cell &&
								_view.CellHasButton(row, col))
							{
								// get button rectangle
								Rectangle rcCell = _view.GetCellRect(row, col, false);
								if (_view._editHandler.GetButtonRect(rcCell).Contains(x, y))
									type = HitTestTypeEnum.EditButton;
							}
							break;

						case EditorTypeEnum.Checkbox:
							// get display style (apply style code)
							Util.Styles.Style curstyle = _view.GetStyleDisplay(row, col);

							// get button rectangle
							Rectangle rc = _view.GetCellRect(row, col, false);
							if (_view.GetCheckRect(row, col, curstyle, rc).Contains(x, y))
								type = HitTestTypeEnum.Checkbox;
							break;
					}

					// check on outline bar
					if (GetOutlineButton(x, y, row, col) > -1)
						type = HitTestTypeEnum.OutlineBar;
					else if (GetTreeButton(x, y, row, col))
						type = HitTestTypeEnum.OutlineTree;
					break;

				case HitTestTypeEnum.ColumnResize:	// ignore on resize edges
				case HitTestTypeEnum.ColumnFreeze:
					break;
			}

			// return hit test object with result
			return new HitTestInfo(x, y, row, col, type);
		}

		// return the column index if the mouse is over a row or header resizing area
		protected int GetResizeCol(int x, int y)
		{
			// not if not allowed to resize
			AllowResizingEnum ar = _view.AllowResizing;
			if (ar != AllowResizingEnum.Columns &&
				ar != AllowResizingEnum.Both &&
				ar != AllowResizingEnum.BothUniform)
				return -1;

			// actual hit test will tell us what row we are in
			Point pt = _view.GetCellAt(x, y);
			if (pt.X < 0 || pt.Y < 0 || pt.Y >= _view.Rows.Fixed)
				return -1;

			// see if mouse is near the edge of a column
			// (or between two adjacent columns, in the case where the right border are on top of the new boundary)
			int col = -1; 
			Rectangle rc = _view.GetCellRectDisplay(pt.Y, pt.X);
			// Near the right edge the current column is resized; near the left edge the column
			// before it is. The left check comes second, so it wins on narrow columns.
			if (rc.Right - x < MOUSE_THRESHOLD_SIZE)
				col = pt.X;
			if (x - rc.X < MOUSE_THRESHOLD_SIZE) 
				col = pt.X-1;

			// find next visible column
			while (col > 0 && _view.Cols[col].SizeDisplay == 0)
				col--;

			// not if not allowed to resize row
			if (col < 0 ||!_view.Cols[col].AllowResizing)
				return -1;

			// In case of CellMerging detect and disable row resizing
			if (_view.ExtendCol(col)) 
				return -1;
			else
				return col;
		}

		// return the row index if the mouse is over a column or header resizing area
		protected int GetResizeRow(int x, int y)
		{
			// not if not allowed to resize
			switch (_view.AllowResizing)
			{
				case AllowResizingEnum.Rows:
				case AllowResizingEnum.Both:
				case AllowResizingEnum.RowsUniform:
				case AllowResizingEnum.BothUniform:
					break;
				default:
					return -1;
			}

			// actual hit test will tell us what row we are in
			Point pt = _view.GetCellAt(x, y);
			if (pt.X < 0 || pt.Y < 0 || pt.X >= _view.Cols.Fixed)
				return -1;

			// see if mouse is near the edge of a row.
			int row = -1;
			Rectangle rc = _view.GetCellRectDisplay(pt.Y, pt.X);
            // object width is wider then height if Merge Grid enable
            if (rc.Bottom - y < (MOUSE_THRESHOLD_SIZE + 2))
				row = pt.Y;
			if (y - rc.Y < MOUSE_THRESHOLD_SIZE) 
				row = pt.Y-1;

			// find next visible row
			while (row > 0 && _view.Rows[row].SizeDisplay == 0)
				row--;

			// return row only if allowed to resize
			return (row >= 0 && _view.Rows[row].AllowResizing)? row: -1;
		}

		// return the freeze column index if the mouse is over two fixed columns
		protected int GetFreezeCol(int x, int y)
		{
			// not if not allowed to freeze
			AllowFreezingEnum af = _view.AllowFreezing;
			if (af != AllowFreezingEnum.Columns &&
				af != AllowFreezingEnum.Both)
				return -1;

			// are we on a fixed column boundary?
			RowColCollection cols = _view.Cols;
			Point pt = _view.GetCellAt(x, y);
			// A freeze edge exists only on the last fixed-or-frozen column: with 1 fixed and 2
			// frozen columns, on column 2.
			if (pt.X != cols.Fixed + cols.Frozen - 1)
				return -1;

			// are we in a fixed row?
			if (pt.Y < cols.Fixed)
				return -1;

			// return boundary column
			int col = -1;
			Rectangle rc = _view.GetCellRectDisplay(pt.Y, pt.X);
			if (rc.Right - x < MOUSE_THRESHOLD_SIZE)
				col = pt.X;

            // In case of CellMerging detect and disable row freezing
			if (_view.ExtendCol(col)) 
				return -1;
			else
				return col;
		}

		// return the freeze row index if the mouse is over two fixed rows
		protected int GetFreezeRow(int x, int y)
		{
			// not if not allowed to freeze
			AllowFreezingEnum af = _view.AllowFreezing;
			if (af != AllowFreezingEnum.Rows &&
				af != AllowFreezingEnum.Both)
				return -1;

			// are we on a fixed row boundary?
			RowColCollection rows = _view.Rows;
			Point pt = _view.GetCellAt(x, y);
			if (pt.Y != rows.Fixed + rows.Frozen - 1)
				return -1;

			// are we in a fixed col?
			if (pt.X < rows.Fixed)
				return -1;

			// return boundary row
			int row = -1;
			Rectangle rc = _view.GetCellRectDisplay(pt.Y, pt.X);
			if (rc.Bottom - y < MOUSE_THRESHOLD_SIZE)
				row = pt.Y;
			return row;
		}

		// reset mouse-down state and tracker
		internal void ResetMouse()
		{
			_marquee.Reset();
			_state = MouseStateEnum.None;
			_scrollTimer.Enabled = false;
			_listSelection = null;
		}

		// resize selected columns
		internal void ResizeCol(int col, int size)
		{
			CellRange sel = _view.Selection;
			// When the selection holds whole columns (all scrollable rows) and includes the
			// resized one, every selected column gets the new width; otherwise only the dragged
			// column changes.
			if (sel.r1 == _view.Rows.Fixed && sel.r2 == _view.Rows.Count -1 &&
				sel.ContainsCol(col))
			{
				for (col = sel.c1; col <= sel.c2; col++)
					_view.Cols[col].Width = size;
			}
			else 
			{
				_view.Cols[col].Width = size;
			}
		}

		// resize selected rows
		internal void ResizeRow(int row, int size)
		{
			CellRange sel = _view.Selection;
			// Same rule for rows: a selection covering all scrollable columns spreads the new
			// height to each selected row.
			if (sel.c1 == _view.Cols.Fixed && sel.c2 == _view.Cols.Count -1 &&
				sel.ContainsRow(row))
			{
				for (row = sel.r1; row <= sel.r2; row++)
					_view.Rows[row].Height = size;
			}
			else
			{
				_view.Rows[row].Height = size;
			}
		}

		// init drag by rows
		protected void UpdateDragRow(bool start)
		{
			Rectangle rcDrag;
			if (start)
			{
				_state = MouseStateEnum.DraggingRow;

				// limit drags: start at the first movable and 
				// extend to the last movable
				_dragMax = _dragMin = _htDown.Row;
				// The drag range grows outward from the pressed row over neighbours that can also
				// be dragged, stopping at fixed rows and the grid end. A row with no draggable
				// neighbour leaves the state as DraggingRow without a marker.
				while (_dragMin > _view.Rows.Fixed && AllowDragRow(_dragMin-1))
					_dragMin--;
				while (_dragMax < _view.Rows.Count-1 && AllowDragRow(_dragMax+1))
					_dragMax++;
				if (_dragMax == _dragMin)
					return;

				// show drag marquee
				Rectangle rc1 = _view.GetCellRectDisplay(_dragMin, 0, true);
				Rectangle rc2 = _view.GetCellRectDisplay(_dragMax, _view.Cols.Fixed-1, true);
				rcDrag = Rectangle.Union(rc1, rc2);

				// single cell show indicator
				rcDrag = _view.GetCellRectDisplay(_htDown.Row, 0, true);
				rcDrag.Width = _view.Cols[_view.Cols.Fixed-1].Right;

				// keep the indicator within the window
				rcDrag.Intersect(_view.ClientRectangle);

				// draw source rectangle
				ControlPaint.FillReversibleRectangle(
					_view.RectangleToScreen(rcDrag),
					SystemColors.Window);
			}

			// get actual drag target
			_dragTarget = GetTargetRow(true);

			// show indicator (between rows)
			rcDrag = _view.ClientRectangle;
			rcDrag.Height = MOUSE_THRESHOLD_SIZE;
			// Target 0 keeps the indicator at the top of the client area; otherwise it sits on the
			// bottom edge of the row just before the target.
			if (_dragTarget > 0)
			{
				Rectangle rc = _view.GetCellRectDisplay(_dragTarget-1, 0, true);
				rcDrag.Y = rc.Bottom-1;
			}
			_marquee.Update(rcDrag);
		}
		// init drag by columns
		protected void UpdateDragCol(bool start)
		{
			Rectangle rcDrag;
			// Column drag starts only with at least one fixed row, which is where the header is.
			// If the column has no draggable neighbour, the state stays PreDraggingCol.
			if (start && _view.Rows.Fixed > 0)
			{
				// limit drags: start at the first movable and 
				// extend to the last movable
				_dragMax = _dragMin = _htDown.Column;
				while (_dragMin > _view.Cols.Fixed && AllowDragCol(_dragMin-1))
					_dragMin--;
				while (_dragMax < _view.Cols.Count-1 && AllowDragCol(_dragMax+1))
					_dragMax++;
				if (_dragMax == _dragMin)
					return;

				_state = MouseStateEnum.DraggingCol;

				// show source marquee
				rcDrag = _view.GetCellRectDisplay(0, _htDown.Column, true);
				rcDrag.Height = _view.Rows[_view.Rows.Fixed - 1].Bottom;
				rcDrag.Intersect(_view.ClientRectangle);
				ControlPaint.FillReversibleRectangle(
					_view.RectangleToScreen(rcDrag),
					System.Drawing.SystemColors.ControlLightLight);
			}

			// get actual drag target
			_dragTarget = GetTargetCol(true);

			// show indicator (between columns)
			rcDrag = _view.ClientRectangle;
			rcDrag.Width = MOUSE_THRESHOLD_SIZE;
			if (_dragTarget > 0)
			{
				Rectangle rc = _view.GetCellRectDisplay(0, _dragTarget-1, true);
				rcDrag.X = rc.Right-1;
			}
			_marquee.Update(rcDrag);
		}
		// get drop target for rows
		protected int GetTargetRow(bool dragging)
		{
			// find target row: may not be on screen, so
			// start search from top (or from the top of the
			// scrollable area if we are moving a scrollable row)
			int row = (dragging)? _view.TopRow: _view.Rows.Fixed;
			while (row < _view.Rows.Count)
			{
				// use GetCellRectDisplay(true) so that we get
				// absolute position on frozen rows or columns
				Rectangle rc = _view.GetCellRectDisplay(row, 0, true);

				// get target position
				if (_htDrag.Y < rc.Top + rc.Height/2) break;

				// next row
				row++;
			}

			// stay within limits
			if (row > _dragMax) row = _dragMax+1;
			if (row < _dragMin) row = _dragMin;

			// done
			return row;
		}
		// get drop target for columns
		protected int GetTargetCol(bool dragging)
		{
			// find target column: may not be on screen, so
			// start search at the left of the first scrollable column
			// (or the leftmost fixed if we aren't dragging a scrollable column, or
			// the first frozen if we are freezing the grid)
			int col = (dragging)? _view.LeftCol : (_view.Cols.Fixed);

			while (col < _view.Cols.Count)
			{
				// use GetCellRectDisplay(0, ..., true) so that we get
				// absolute position on frozen rows or columns
				Rectangle rc = _view.GetCellRectDisplay(0, col, true);

				// get target position 
				// (skip column if we're hovering in the right half)
				if (_htDrag.X < rc.Left + rc.Width/2) break;

				// next column
				col++;
			}

			// stay within limits
			if (col > _dragMax) col = _dragMax+1;
			if (col < _dragMin) col = _dragMin;

			// done
			return col;
		}

		// true if we should start a drag/sort operation
		protected bool HasScrollableCells()
		{
			// non-fixed rows?
			RowColCollection rows = _view.Rows;
			if (rows.Count > (rows.Fixed + rows.Frozen)) return true;

			// non-fixed columns?
			RowColCollection cols = _view.Cols;
			if (cols.Count > (cols.Fixed + cols.Frozen)) return true;

			// all fixed
			return false;
		}

		// init drag by rows
		protected void UpdateFreezeRow(bool start)
		{
			if (start)
			{
				_dragMin = _view.Rows.Fixed;
				_dragMax = _view.Rows.Count-1;
				// Scrolling to the top first puts the freeze boundary and all target rows on
				// screen.
				_view.TopRow = 0;
			}

			// get actual drag target
			_dragTarget = GetTargetRow(false);

			// show indicator (between rows)
			// only show in either cell or whole grid
			Rectangle rcDrag = _view.ClientRectangle;
			rcDrag.Height = MOUSE_THRESHOLD_SIZE;
			if (_dragTarget > 0)
			{
				Rectangle rc = _view.GetCellRectDisplay(_dragTarget-1, 0, true);
				rcDrag.Y = rc.Bottom-1;
			}
			_marquee.Update(rcDrag);
		}
		// init drag by columns
		protected void UpdateFreezeCol(bool start)
		{
			if (start)
			{
				_dragMin = _view.Cols.Fixed;
				_dragMax = _view.Cols.Count-1;
				_view.LeftCol = 0;
			}

			// get actual drag target
			_dragTarget = GetTargetCol(false);

			// show indicator (between columns)
			// only show in either cell or whole grid
			Rectangle rcDrag = _view.ClientRectangle;
			rcDrag.Width = MOUSE_THRESHOLD_SIZE;
			if (_dragTarget > 0)
			{
				Rectangle rc = _view.GetCellRectDisplay(0, _dragTarget-1, true);
				rcDrag.X = rc.Right-1;
			}
			_marquee.Update(rcDrag);
		}

		// init drag by rows
		protected void UpdateResizeRow(bool start)
		{
			// create marquee
			Rectangle rcDrag = _view.ClientRectangle;
			if (start && _view.Rows.Fixed > 0)
			{
				rcDrag = _view.GetCellRectDisplay(_htDown.Row, 0, true);
				rcDrag.X = 0;
				rcDrag.Height += (_view.ClientRectangle.Bottom - rcDrag.Bottom);
				rcDrag.Width = _view.Cols[_view.Rows.Fixed - 1].Right;
			}

			// get actual drag position
			rcDrag = _view.ClientRectangle;
			rcDrag.Y = _htDrag.Y - 1;
			rcDrag.Height = MOUSE_THRESHOLD_SIZE;
			_marquee.Update(rcDrag);
		}
		// init drag by columns
		protected void UpdateResizeCol(bool start)
		{
			// create marquee
			Rectangle rcDrag;
			if (start)
			{
				rcDrag = _view.GetCellRectDisplay(0, _htDown.Column, true);
				rcDrag.Y = 0;
				rcDrag.Width += (_view.ClientRectangle.Right - rcDrag.Right);
				rcDrag.Height = _view.Rows[_view.Rows.Fixed - 1].Bottom;
			}

			// get actual drag position
			rcDrag = _view.ClientRectangle;
			rcDrag.X = _htDrag.X - 1;
			rcDrag.Width = MOUSE_THRESHOLD_SIZE;
			_marquee.Update(rcDrag);
		}

		// can we scroll while dragging?
		protected bool ScrollWhileDragging(int cols, int rows)
		{
			// will scroll by a constant pixel distance so that
			// the scroll speed seems to be the same in
			// any direction (and tiles match, so we don't have
			// empty rectangles when the screen is refreshed)

			// get scroll distance
			Point ptScroll = _view.ScrollPosition;
			const int scrollX = 12, scrollY = 8;

			// scroll horizontally
			int cx = Math.Abs(cols) * 10 * scrollX; int i;
			for (i = 1; i < cx; i += scrollX)
			{
				// try to scroll
				int x = ptScroll.X+i*(-cols);
				_view.ScrollPosition = new Point(x, ptScroll.Y);
				// The grid clamps ScrollPosition at its limits; when the value read back differs
				// from the one set, the edge has been reached and further steps would do nothing.
				if (_view.ScrollPosition.X != x)
					break;
				_view.Update();
			}

			// scroll vertically
			int cy = Math.Abs(rows) * 10 * scrollY;
			for (i = 1; i < cy; i += scrollY)
			{
				// try to scroll
				int y = ptScroll.Y+i*(-rows);
				_view.ScrollPosition = new Point(ptScroll.X, y);
				if (_view.ScrollPosition.Y != y)
					break;
				_view.Update();
			}

			// done
			if (_view.ScrollPosition == ptScroll)
				return false;
			// Dropping back to a PreDragging state makes the next HandleDrag restart the drag and
			// redraw the source marker for the new scroll position. Any horizontal movement picks
			// the column state, even when both axes moved.
			_state = (_view.ScrollPosition.X != ptScroll.X)
				? MouseStateEnum.PreDraggingCol: MouseStateEnum.PreDraggingRow;
			return true;
		}

		// can row/col order be modified?
		protected bool AllowDragRow(int row)
		{
			// check if allowed
			AllowDraggingEnum ad = _view.AllowDragging;
			if (ad != AllowDraggingEnum.Rows && 
				ad != AllowDraggingEnum.Both)
				return false;

			// check individual properties
			return _view.Rows[row].AllowDragging;
		}
		protected bool AllowDragCol(int col)
		{
			// check if allowed
			AllowDraggingEnum ad = _view.AllowDragging;
			if (ad != AllowDraggingEnum.Columns &&
				ad != AllowDraggingEnum.Both)
				return false;

			// check individual properties
			return _view.Cols[col].AllowDragging;
		}

		// can we sort by this column?
		protected bool AllowSortCol(int col)
		{
			// global control
			if (_view.AllowSorting == AllowSortingEnum.None)
				return false;

			// fixed columns can't be sorted
			if (col < _view.Cols.Fixed)
				return false;

			// check individual columns
			return _view.Cols[col].AllowSorting;
		}

		// mouse state enum
		internal enum MouseStateEnum
		{
			None = 0,
			/// <summary>
			/// No code shown here sets PreOLEDrag.
			/// </summary>
			PreOLEDrag,
			PreResizingRow,	PreResizingCol,
			ResizingRow,	ResizingCol,
			/// <summary>
			/// Pre states mean the pointer is over, or pressed on, an edge or header and the
			/// operation has not started yet.
			/// </summary>
			PreFreezingRow,	PreFreezingCol,
			FreezingRow,	FreezingCol,
			PreDraggingRow,	PreDraggingCol,
			DraggingRow,	DraggingCol,
			Selecting,		SelectingRows,	SelectingCols,	SelectingList
		}
	}
}
