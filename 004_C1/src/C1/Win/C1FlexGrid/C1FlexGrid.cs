using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Util;
using C1.Win.C1FlexGrid.Util.Editor;
using C1.Win.C1FlexGrid.Util.Styles;
using C1.Win.exLib;

namespace C1.Win.C1FlexGrid
{
	#region ** C1FlexGrid

	/// <summary>
	/// Flexible style (merged cells) display of tabular data.
	/// </summary>
	public class C1FlexGrid : C1FlexGridBase
	{
		#region ** fields

		AllowMergingEnum _allowMerging = AllowMergingEnum.None;

		#endregion

		#region ** merging implementation

		/// <summary>
		/// Get merging strategy for a cell
		/// </summary>
		/// <param name="row"></param>
		/// <param name="col"></param>
		/// <returns></returns>
		private bool MergeCell(int row, int col)
		{
			switch (_allowMerging)
			{
				// Spill treats every cell as mergeable; the spill range decides how far each one
				// spreads.
				case AllowMergingEnum.Spill:
					// row and column must also merge
					return true;

				case AllowMergingEnum.Nodes:
					// this is for outline mode
					return Rows[row].IsNode;

				case AllowMergingEnum.None:
					// no merging now
					return false;
			}

			// cell strategy
			if (!Rows[row].AllowMerging)
				return Cols[col].AllowMerging;
			return true;
		}

		/// <summary>
		/// Merge the cell to a previous cell
		/// </summary>
		/// <param name="row"></param>
		/// <param name="col"></param>
		/// <param name="data"></param>
		/// <returns></returns>
		private bool MergeCell(int row, int col, object data)
		{
			// get cell
			object cell = this.GetData(row, col);
			// Values of different runtime types never merge, even if they compare equal, and empty
			// cells never merge with anything.
			if (IsEmpty(cell) || data.GetType() != cell.GetType())
				return false; // cannot merge

			// we match data, not display string
			if (data is IComparable)
				return ((IComparable)data).CompareTo(cell) == 0;
			return data.Equals(cell);
		}

		/// <summary>
		/// Get merging strategy for a column
		/// </summary>
		/// <param name="col"></param>
		/// <returns></returns>
		private bool MergeCol(int col)
		{
			// strategies that don't need col merge
			switch (_allowMerging)
			{
				case AllowMergingEnum.Spill:
				case AllowMergingEnum.Nodes:
					return false;
			}

			// otherwise check column first
			if (!Cols[col].AllowMerging)
				return false;

			// check if required to merge previous cols first
			if (col > Cols.Fixed && RestrictCols())
			{
				// cannot merge this column if
				// previous one not merged
				if (!MergeCol(col - 1))
					return false;
			}

			return true;
		}

		/// <summary>
		/// Get merging strategy for a row
		/// </summary>
		/// <param name="row"></param>
		/// <returns></returns>
		private bool MergeRow(int row)
		{
			if (_allowMerging == AllowMergingEnum.Spill)
				return true;

			// In Nodes mode, node rows always merge; other rows follow their own settings below.
			if (_allowMerging == AllowMergingEnum.Nodes && Rows[row].IsNode)
			{
				return true;
			}

			// check row 
			if (!Rows[row].AllowMerging)
				return false;

			// check if required to merge previous rows first
			if (row > Rows.Fixed && RestrictRows())
			{
				// cannot merge this row if
				// previous one not merged
				if (!MergeRow(row - 1))
					return false;
			}

			return true;
		}

		private bool RestrictRows()
		{
			return (_allowMerging == AllowMergingEnum.RestrictRows ||
				_allowMerging == AllowMergingEnum.RestrictAll);
		}

		private bool RestrictCols()
		{
			return (_allowMerging == AllowMergingEnum.RestrictCols ||
				_allowMerging == AllowMergingEnum.RestrictAll);
		}

		/// <summary>
		/// Merge a range horizontally
		/// </summary>
		/// <param name="rg"></param>
		/// <param name="min"></param>
		/// <param name="max"></param>
		/// <param name="data"></param>
		/// <returns></returns>
		private CellRange MergeHorz(CellRange rg, int min, int max, object data)
		{
			// check mergeable bounds
			while (rg.c1 > min && MergeCell(rg.r1, rg.c1 - 1, data))
			{
				// see if we are allowed to merge
				CellRange rgprev = GetCellRange(rg.r1, rg.c1 - 1);
				// The neighbour is checked vertically only; if it already belongs to a vertical
				// merge it cannot join this horizontal one, so growth stops there.
				rgprev = GetDefaultMergedRange(rgprev, true, true, false);

				// merge only single line
				if (rgprev.r1 != rgprev.r2)
					break;

				// merge
				rg.c1--;
			}
			while (rg.c2 < max && MergeCell(rg.r1, rg.c2 + 1, data))
			{
				// see if we are allowed to merge
				CellRange rgprev = GetCellRange(rg.r1, rg.c2 + 1);
				rgprev = GetDefaultMergedRange(rgprev, true, true, false);

				// merge only single line
				if (rgprev.r1 != rgprev.r2)
					return rg;

				// merge
				rg.c2++;
			}
			return rg;
		}

		/// <summary>
		/// Merge a range vertically
		/// </summary>
		/// <param name="rg"></param>
		/// <param name="min"></param>
		/// <param name="max"></param>
		/// <param name="data"></param>
		/// <returns></returns>
		private CellRange MergeVert(CellRange rg, int min, int max, object data)
		{
			// node rows are never merged vertically
			while (rg.r1 > min && !Rows[rg.r1 - 1].IsNode && MergeCell(rg.r1 - 1, rg.c1, data))
				rg.r1--;
			while (rg.r2 < max && !Rows[rg.r2 + 1].IsNode && MergeCell(rg.r2 + 1, rg.c1, data))
				rg.r2++;
			return rg;
		}
		#endregion

		#region ** virtual methods

		internal override int CheckNodeChildren(int row, int col, int level)
		{
			// not merging? quickly bail out
			if (!MergeCell(row, col))
				return base.CheckNodeChildren(row, col, level);

			// get range
			CellRange rg = GetMergedRange(row, col, false);
			// This assignment to row is not used; the call below always passes rg.r2.
			row = (this.SubtotalPosition == SubtotalPositionEnum.AboveData) ? rg.r2 : rg.r1;

			// check children
			return base.CheckNodeChildren(rg.r2, col, level);
		}

		#endregion

		#region ** rendering

		/// <summary>
		/// Paint a single cell.
		/// </summary>
		/// <param name="e"></param>
		/// <param name="row"></param>
		/// <param name="col"></param>
		/// <returns></returns>
		protected override int DrawCell(PaintEventArgs e, int row, int col)
		{
			// check if row/col is mergeable
			if (MergeCell(row, col) == false)
				return base.DrawCell(e, row, col);

			// get merged range
			CellRange rg = this.GetMergedRange(row, col, true);

			// if the range is a single cell, draw as usual
			if (rg.IsSingleCell)
				return base.DrawCell(e, row, col);

			// if this is not the top row of the range nor the topleft cell of the range, then skip
			if (row > rg.r1 && (row > TopRow || (row > 0 && row < Rows.Fixed)))
				return rg.c2;
			// The same rule applies to columns: the first visible column paints a range whose left
			// column is scrolled away.
			if (col > rg.c1 && (col > LeftCol || (col > 0 && col < Cols.Fixed)))
				return rg.c2;

			// draw spanning cells just once
			Image img;
			CheckEnum chk;
			// The rectangle is the union of the corner cells, so hidden rows or columns inside the
			// range still fall within one painted area.
			Rectangle rct1 = base.GetCellRectDisplay(rg.r1, rg.c1, true, true);
			Rectangle rct2 = base.GetCellRectDisplay(rg.r2, rg.c2, true, true);
			Rectangle rct = Rectangle.Union(rct1, rct2);

			Rectangle rctClient = ClientRectangle;
			// The range starts beyond the client area, so nothing is painted; the caller still
			// jumps past its columns.
			if (rct.Left > rctClient.Right)
				return rg.c2;

			// see if we need to draw
			if (!rct.IntersectsWith(e.ClipRectangle) || rct.IsEmpty)
				return rg.c2;

			// get data
			row = rg.r1;
			col = rg.c1;
			string s = GetDataDisplay(row, col, out img, out chk);

			// cell colors
			Style st = GetStyleDisplay(row, col);

			// draw merged cell
			DrawCell(e.Graphics, row, col, st, rct, s, img, chk);

			// Returning the range's last column lets the row loop jump over the cells just painted
			// as part of this range.
			return rg.c2;
		}

		/// <summary>
		/// Draw a row.
		/// </summary>
		/// <param name="e"></param>
		/// <param name="row"></param>
		protected override void DrawRow(PaintEventArgs e, int row)
		{
			// must be visible
			if (Cols.Count == 0 || Rows[row].HeightDisplay == 0)
				return;

			// this row overrides merging options
			if (!MergeRow(row))
			{
				// draw as usual
				base.DrawRow(e, row);
				return;
			}

			int j;

			// base row rectangle
			Rectangle rw = _grid.GetCellRect(row, 0);

			// account for frozen and scrolling rows
			int fzRows = Rows.Fixed + Rows.Frozen;
			if (row >= fzRows)
			{
				rw.Y += ScrollPosition.Y;
			}

			// remember bottom of row
			int rwBottom = rw.Bottom;

			// draw fixed cells
			int lastFixedCol = Cols.Fixed + Cols.Frozen;
			// The loop advances by DrawCell's return value, so merged fixed cells are painted
			// once.
			for (j = 0; j < lastFixedCol; j = DrawCell(e, row, j) + 1)
				;

			// exclude fixed cells from the clip region
			if (lastFixedCol > 0 && lastFixedCol < Cols.Count)
			{
				rw = _grid.GetCellRect(row, 0);
				if (row >= fzRows)
				{
					rw.Y += ScrollPosition.Y;
				}
				// The clip is excluded only up to the first scrolling column, so scrolled cells
				// painted later can't overdraw frozen ones.
				rw.Width = Cols[lastFixedCol].Left;
				ExcludeClip(e.Graphics, rw);
			}

			// draw unfixed cells
			if (LeftCol > -1 && RightCol > -1)
			{
				// Unfixed cells are painted from the left visible column, and merged ranges are
				// skipped with the same return-value step.
				for (j = LeftCol; j <= RightCol; j = DrawCell(e, row, j) + 1)
					;
			}
		}

		#endregion

		#region ** utilities

		private void ScanRange(int row, int col, out bool highlight, out bool cursor)
		{
			highlight = false;
			cursor = false;

			CellRange rng = GetMergedRange(row, col, false);
			// The break leaves only the inner loop; the outer loop goes on scanning the remaining
			// rows.
			for (row = rng.r1; row <= rng.r2; row++)
			{
				for (col = rng.c1; col <= rng.c2; col++)
				{
					// highlight when any cell is selected
					if (_grid.IsCellSelected(row, col))
						highlight = true;

					// cursor when any cell is the cursor
					if (_grid.IsCellCursor(row, col))
						cursor = true;

					// no need to scan this row any further
					if (highlight && cursor)
						break;

				}
			}
		}

		/// <summary>
		/// Return true if the object represents an empty cell (empty or null).
		/// </summary>
		/// <param name="o"></param>
		/// <returns></returns>
		bool IsEmpty(object o)
		{
			// DBNull and the empty string count as empty, as well as null.
			return o == null || o == DBNull.Value ||
				(o is string && ((string)o).Length == 0);
		}

		/// <summary>
		/// Return true if the given cell is empty (empty or null).
		/// </summary>
		/// <param name="o"></param>
		/// <returns></returns>
		bool IsEmpty(int row, int col)
		{
			// get cell
			object o = GetData(row, col);
			if (!IsEmpty(o))
				return false;

			// get image
			Image img = GetCellImage(row, col);
			// A cell holding only an image is not empty, so a spill stops before it.
			if (img != null)
				return false;

			// yup, cell is empty
			return true;
		}

		/// <summary>
		/// return the set of cells that could be merged with the given cell.
		/// </summary>
		/// <param name="row">Row in grid.</param>
		/// <param name="col">Column in grid.</param>
		/// <returns>A <see cref="CellRange"/> with the cells that could be merged with the cell at (row,col).</returns>
		public CellRange GetMergedRange(int row, int col)
		{
			return GetMergedRange(row, col, false);
		}

		/// <summary>
		/// Get merged cells between two rows and columns in a row/colum grid.
		/// </summary>
		/// <param name="row">Row being rendered.</param>
		/// <param name="col">Column being rendered.</param>
		/// <returns>CellRange with merged cells</returns>
		public virtual CellRange GetMergedRange(int row, int col, bool clip)
		{
			// create range
			CellRange rg = new CellRange(_grid, row, col);

			// see if current column is mergeable
			if (!MergeCol(col) && !MergeRow(row))
				return rg;

			// spill mode
			if (AllowMerging == AllowMergingEnum.Spill)
			{
				return GetSpillRange(rg, true);
			}

			// node mode
			if (AllowMerging == AllowMergingEnum.Nodes)
			{
				return GetSpillRange(rg, false);
			}

			// fixed mode
			if (AllowMerging == AllowMergingEnum.FixedOnly && !_grid.IsCellFixed(row, col))
				return rg;

			// return range, normal mode
			return GetDefaultMergedRange(rg, clip, true, true);
		}

		/// <summary>
		/// Get default mergerd range.
		/// </summary>
		protected CellRange GetDefaultMergedRange(CellRange rg, bool clip, bool vert, bool horz)
		{
			int row = rg.r1;
			int col = rg.c1;
			object data = GetData(row, col);
			if (IsEmpty(data))
				return rg;

			RowCollection rows = Rows;
			if (vert && MergeCol(col) && !rows[rg.r1].IsNode)
			{
				// do each section independently
				var fixedRows = rows.Fixed;
				var frozenRows = fixedRows + rows.Frozen;

				// Fixed, frozen and scrolling rows are merged as separate sections; a merge never
				// crosses from one into another, even if the values match.
				if (row < fixedRows)
					rg = MergeVert(rg, 0, fixedRows - 1, data);
				else if (row < frozenRows)
					rg = MergeVert(rg, fixedRows, frozenRows - 1, data);
				else
				{
					int min = frozenRows, max = Rows.Count - 1;
					// When clipping, the scrolling section is limited to the visible rows, so the
					// range returned for painting can be shorter than the full merge.
					if (clip)
					{
						if (min < TopRow)
							min = TopRow;
						if (max > BottomRow)
							max = BottomRow;
						// If no rows of the scrolling section are visible, the cell is returned
						// unmerged.
						if (min > max)
							return rg;
					}

					rg = MergeVert(rg, min, max, data);
				}

				// restrict to the merged range of the previous column
				if (rg.r2 > rg.r1 && col > Cols.Fixed && RestrictCols())
				{
					// The previous column is merged vertically only, so the cascade runs leftwards
					// one column at a time without also merging horizontally.
					var rgPrevCol = new CellRange(_grid, row, col - 1);
					rgPrevCol = GetDefaultMergedRange(rgPrevCol, clip, true, false);
					if (rg.r1 < rgPrevCol.r1)
						rg.r1 = rgPrevCol.r1;
					if (rg.r2 > rgPrevCol.r2)
						rg.r2 = rgPrevCol.r2;
				}
			}

			// Horizontal merging is tried only when vertical merging left a single row; a range is
			// never merged in both directions.
			if (rg.r1 == rg.r2 && MergeRow(row) && horz)
			{
				var fixedCols = Cols.Fixed;
				var frozenCols = fixedCols + Cols.Frozen;

				if (col < fixedCols)
					rg = MergeHorz(rg, 0, fixedCols - 1, data);
				else if (col < frozenCols)
					rg = MergeHorz(rg, fixedCols, frozenCols - 1, data);
				else
				{
					int min = frozenCols, max = Cols.Count - 1;
					if (clip)
					{
						if (min < LeftCol)
							min = LeftCol;
						if (max > RightCol)
							max = RightCol;
						if (min > max)
							return rg;
					}

					rg = MergeHorz(rg, min, max, data);
				}

				// restrict to the merged range of the previous row
				if (rg.c2 > rg.c1 && row > Rows.Fixed && RestrictRows())
				{
					// Rows are restricted against the full merged range of the row above, not just
					// its horizontal run, so the restriction cascades upward through every earlier
					// row.
					var rgPrevRow = GetMergedRange(row - 1, col, clip);
					if (rg.c1 < rgPrevRow.c1)
						rg.c1 = rgPrevRow.c1;
					if (rg.c2 > rgPrevRow.c2)
						rg.c2 = rgPrevRow.c2;
				}
			}
			return rg;
		}

		private CellRange GetSpillRange(CellRange rg, bool measure)
		{
			int row = rg.r1;
			int col = rg.c1;

			// see if this is an empty cell (rg.c1 should be equal to cr.c2)
			ColumnCollection cols = Cols;
			// An empty cell belongs to the spill of the nearest non-empty cell to its left, found
			// by recursing leftwards until a cell with content or the first column of a section is
			// reached.
			if (IsEmpty(row, col))
			{
				// return on leftmost unfixed column
				if (col == 0 || col == cols.Fixed)
					return rg;

				// see if this column is in the previous range (or part of it)
				var rgPrev = GetCellRange(rg.r1, rg.c1 - 1);
				rgPrev = GetSpillRange(rgPrev, measure);
				if (!rgPrev.ContainsCol(col))
					return rg;

				// we're in, return previous range
				return rgPrev;
			}

			// see if we can grow, i.e. expand the text
			// to the right and cover additional columns
			if (cols[col].Visible)
			{
				// get current style
				var style = _grid.GetStyleDisplay(row, col);

				// for horizontally aligned text, do this only for string columns
				// for opaque strings (decimal, etc) align is not general, so we're OK
				// testing whether to merge empty cells or not.
				object data;
				Type t;
				// Only General and Far alignment stop the spill early; Near, Center and any other
				// alignment fall through and may span into empty neighbours.
				switch ((C1.Win.C1FlexGrid.Util.Styles.AlignHorzEnum)style.GetAttribute("AlignHorz"))
				{
					case Util.Styles.AlignHorzEnum.General:
						data = GetData(row, col);
						if (data != null)
						{
							t = data.GetType();
							// A type that int is assignable to (int itself, or an interface int
							// implements) is treated as numeric and right-aligned under General,
							// so it never spills; object is excluded because every type is
							// assignable to it.
							if (t.IsAssignableFrom(typeof(int)) && t != typeof(object))
								return rg;
						}
						break;
					case Util.Styles.AlignHorzEnum.Far:
						return rg;
				}

				// don't span past the bounds
				int max = (col < cols.Fixed) ? cols.Fixed - 1 : cols.Count - 1;
				// The last column of a section has nowhere to spill.
				if (col >= max)
					return rg;

				// only span first column
				if (!IsEmpty(row, col + 1))
					return rg;

				// measure text only when required
				int width = int.MaxValue;
				// Without measuring, width stays at int.MaxValue, so the loop spans every empty
				// cell up to max; Nodes mode relies on this.
				if (measure)
				{
					using (Graphics g = this.CreateGraphics())
					{
						Image img;
						CheckEnum chk;
						string s = GetDataDisplay(row, col, out img, out chk);
						width = style.GetWidth(g, s, img);
					}
					// The tree indent is part of the needed width, so a node cell spills further
					// than its text alone would require.
					width += _grid._tree.TreeWidth(col);
				}

				// Grows the span one column at a time, adding each newly covered column's display
				// width, until the text fits or the section bound is reached. Example: text 150
				// wide, columns 60 each: x=60 covers c2+1, x=120 covers c2+2, x=180 stops with
				// three columns spanned.
				for (int x = cols[col].WidthDisplay; x < width && rg.c2 < max; x += cols[rg.c2].WidthDisplay)
				{
					if (!IsEmpty(row, rg.c2 + 1))
						return rg;
					rg.c2++;
				}
			}

			return rg;
		}

		#endregion

		#region ** C1FlexGrid overrides

		internal override void AutoSizeCols(Graphics g, int row1, int col1, int row2, int col2, int extra, AutoSizeFlags flags)
		{
			// see whether to merge or not
			if (_allowMerging == AllowMergingEnum.None)
			{
				base.AutoSizeCols(g, row1, col1, row2, col2, extra, flags);
				return;
			}

			// merging, calculate all cells
			bool bIgnoreHidden = ((flags & AutoSizeFlags.IgnoreHidden) != 0);
			bool bNoMoreMerging = ((flags & AutoSizeFlags.IgnoreMerged) != 0);
			bool bSameSize = ((flags & AutoSizeFlags.SameSize) != 0);

			// enumerate columns
			int max = -1;
			for (int i = col1; i <= col2; i++)
			{
				if (bIgnoreHidden && Cols[i].WidthDisplay == 0)
					continue;

				// enumerate rows
				GridTree t = _grid._tree;
				var nTreeWidth = t.TreeWidth(i);
				if (nTreeWidth > 0 && (t._style & TreeStyleFlags.ButtonBar) != 0)
				{
					// With a button bar, the tree's width is the starting width of the column,
					// before any cell is measured.
					max = nTreeWidth + t._indent - extra;
				}
				for (int j = row1; j <= row2; j++)
				{
					// ignore invisible cells
					if (bIgnoreHidden && Rows[j].HeightDisplay == 0)
						continue;

					// get cell display data
					Image img;
					CheckEnum chk;
					string s = GetDataDisplay(j, i, out img, out chk);

					// ignore empty cells
					if (img == null && s.Length == 0)
						continue;

					// get cell autosize
					int d = this.GetStyleDisplay(j, i).GetWidth(g, s, img) + nTreeWidth;

					// if merging, the column size should be the merged range over the merged columns
					if (MergeCell(j, i))
					{
						// see if we can ignore merged cells or not
						CellRange rng = this.GetMergedRange(j, i, false);
						if (bNoMoreMerging && !rng.IsSingleCell)
							continue;

						// divide to measure each column 
						d /= rng.c2 - rng.c1 + 1;
					}

					// remember max
					if (d > max) max = d;
				}

				// grow each column unless it's too late to do so
				if (!bSameSize && max > -1)
				{
					// The max is reset for each column unless SameSize is set; then it builds over
					// all the columns and is applied once below.
					Cols[i].Width = max + extra;
					max = -1;
				}
			}

			// apply max size
			if (bSameSize && max > -1)
			{
				for (int i = col1; i <= col2; i++)
				{
					Cols[i].Width = max + extra;
				}
			}
		}

		internal override void AutoSizeRows(Graphics g, int row1, int col1, int row2, int col2, int extra, AutoSizeFlags flags)
		{
			// see whether to merge or not
			if (_allowMerging == AllowMergingEnum.None)
			{
				base.AutoSizeRows(g, row1, col1, row2, col2, extra, flags);
				return;
			}

			// merging, calculate all cells
			bool bIgnoreHidden = ((flags & AutoSizeFlags.IgnoreHidden) != 0);
			bool bNoMoreMerging = ((flags & AutoSizeFlags.IgnoreMerged) != 0);
			bool bSameSize = ((flags & AutoSizeFlags.SameSize) != 0);

			// enumerate rows
			int max = -1;
			for (int i = row1; i <= row2; i++)
			{
				// ignore invisible rows
				if (bIgnoreHidden && Rows[i].HeightDisplay == 0)
					continue;

				for (int j = col1; j <= col2; j++)
				{
					// ignore invisible columns
					if (bIgnoreHidden && Cols[j].WidthDisplay == 0)
						continue;

					// get cell display data
					Image img;
					CheckEnum chk;
					string s = GetDataDisplay(i, j, out img, out chk);

					// ignore empty cells
					if (img == null && s.Length == 0)
						continue;

					// get cell autosize
					Style style = this.GetStyleDisplay(i, j);
					Rectangle rc = GetCellRectDisplay(i, j, false, false);
					int d = style.GetHeight(g, rc.Width, s, img);

					// if merging, the row size should be the merged range over the merged rows
					if (MergeCell(i, j))
					{
						// see if we can ignore merged cells or not
						CellRange rng = this.GetMergedRange(i, j, false);
						if (bNoMoreMerging && !rng.IsSingleCell)
							continue;

						// divide to measure each row
						d /= rng.r2 - rng.r1 + 1;
					}

					// remember max
					if (d > max)
						max = d;
				}

				// grow each row unless it's too late to do so
				if (!bSameSize && max > -1)
				{
					int h = max + extra;
					// A height no greater than the default is stored as -1, so the row uses the
					// default size.
					if (h <= Rows.DefaultSize)
						h = -1;

					Rows[i].Height = h;
					max = -1;
				}
			}

			// apply max size to all selected rows
			if (bSameSize && max > -1)
			{
				int h = max + extra;
				if (h <= Rows.DefaultSize)
					h = -1;

				for (int i = row1; i <= row2; i++)
				{
					Rows[i].Height = h;
				}
			}
		}

		/// <summary>
		/// Gets the editable bounds of the current cell. 
		/// </summary>
		/// <param name="row">Row being edited.</param>
		/// <param name="col">Column being edited.</param>
		/// <returns>A Rectangle covering the editable part of the cell.</returns>
		internal override Rectangle GetCellRectEditor(int row, int col)
		{
			if (MergeCell(row, col))
			{
				// The editor is placed over the top-left cell of the visible merged range, which
				// holds the value.
				CellRange rng = GetMergedRange(row, col, true);
				row = rng.r1;
				col = rng.c1;
			}

			return base.GetCellRectEditor(row, col);
		}

		/// <summary>
		/// Retrieves a <see cref="Rectangle"/> spanning the current cell. 
		/// </summary>
		/// <remarks>
		/// May also take merged cells into account.
		/// When called to edit the grid, excludes space used by the tree.</remarks>
		/// <param name="row">Cell row index.</param>
		/// <param name="col">Cell column index.</param>
		/// <param name="clipHorz">Exclude unscrollable columns.</param>
		/// <param name="clipVert">Exclude unscrollable rows.</param>
		/// <returns>A <see cref="Rectangle"/> spanning the current cell.</returns>
		internal override Rectangle GetCellRectDisplay(int row, int col, bool clipHorz, bool clipVert)
		{
			// add check for fixed cell
			if (row < 0 || col < 0)
				return base.GetCellRectDisplay(row, col, clipHorz, clipVert);

			// not merging? quickly bail out
			if (MergeCell(row, col) == false)
				return base.GetCellRectDisplay(row, col, clipHorz, clipVert);

			// get merged range (probably not single cell)
			CellRange rg = this.GetMergedRange(row, col, true);
			if (rg.IsSingleCell)
				return base.GetCellRectDisplay(row, col, clipHorz, clipVert);

			// select current cell
			Rectangle rc1 = base.GetCellRectDisplay(rg.r1, rg.c1, clipHorz, clipVert);
			Rectangle rc2 = base.GetCellRectDisplay(rg.r2, rg.c2, clipHorz, clipVert);
			return Rectangle.Union(rc1, rc2);
		}

		/// <summary>
		/// Return true if a cell is a cursor.
		/// </summary>
		/// <param name="row">Row index.</param>
		/// <param name="col">Column index.</param>
		/// <returns>A Boolean indicating whether the cell should be highlighted.</returns>
		internal override bool IsCellCursor(int row, int col)
		{
			// not merging? quickly bail out
			if (!MergeCell(row, col))
				return base.IsCellCursor(row, col);

			// handle merging
			bool highlight, cursor;
			ScanRange(row, col, out highlight, out cursor);
			return cursor;
		}

		/// <summary>
		/// Return true if the cell has been marked as highlit.
		/// </summary>
		/// <param name="row">Row index.</param>
		/// <param name="col">Row index.</param>
		/// <returns>A Boolean indicating whether the cell should be highlighted.</returns>
		internal override bool IsCellHighlighted(int row, int col)
		{
			// not merging? quickly bail out
			if (!MergeCell(row, col))
				return base.IsCellHighlighted(row, col);

			// handle hightlight property
			if (HighLight == HighLightEnum.Never)
				return false;
			if (HighLight == HighLightEnum.WithFocus && !Focused)
				return false;

			// not in fixed cells
			if (_grid.IsCellFixed(row, col))
				return false;

			// handle merging
			bool highlight, cursor;
			ScanRange(row, col, out highlight, out cursor);

			// cursor range takes precedence over the regular highlight
			if (cursor)
			{
				// cursor cell should not be highlighted 
				if (FocusRect != FocusRectEnum.None && Focused)
					return false;

				// nor when editing
				if (this.Editor != null)
					return false;
			}

			return highlight;
		}

		public bool ShouldSerializeAllowMerging()
		{
			return _allowMerging != AllowMergingEnum.None;
		}

		/// <summary>
		/// Indicates the merging behavior of <see cref="C1FlexGrid"/>.
		/// Default is no merging, cells are handled independently.
		/// </summary>
		public AllowMergingEnum AllowMerging
		{
			get { return _allowMerging; }
			set
			{
				if (_allowMerging != value)
				{
					_allowMerging = value;
					this.Invalidate();
				}
			}
		}

		#endregion

		#region ** data

		/// <summary>
		/// Invalidates a <see cref="CellRange"/>, taking merged cells into account.
		/// </summary>
		/// <remarks>If the range touches merged cells, the whole
		/// grid is invalidated.</remarks>
		/// <param name="rg">Range to invalidate.</param>
		public override void Invalidate(CellRange rg)
		{
			// ignore invalid ranges
			if (!rg.IsValid)
				return;

			// avoid slow invalidation of merged cells
			if (_allowMerging == AllowMergingEnum.None || rg.c1 < 0 || rg.r1 < 0)
			{
				base.Invalidate(rg);
				return;
			}

			// normalize range
			rg.Normalize();

			// scan range to see if there's some merging in this range
			bool spans = false;
			// Only the edge rows and columns of the range are scanned; a merge that spans into the
			// range must cross one of its edges.
			for (int r = rg.r1; r <= rg.r2 && !spans; r++)
			{
				if (!GetMergedRange(r, rg.c1, true).IsSingleCell)
					spans = true;

				if (rg.c1 != rg.c2 && !spans && !GetMergedRange(r, rg.c2, true).IsSingleCell)
					spans = true;
			}
			for (int c = rg.c1 + 1; c <= rg.c2 - 1 && !spans; c++)
			{
				if (!GetMergedRange(rg.r1, c, true).IsSingleCell)
					spans = true;

				if (rg.r1 != rg.r2 && !spans && !GetMergedRange(rg.r2, c, true).IsSingleCell)
					spans = true;
			}

			// if it's too cumbersome, just refresh the grid
			if (spans)
			{
				// Any merge found causes the whole grid to be repainted, so the cells outside the
				// range that the merge covers are redrawn too.
				base.Invalidate();
				return;
			}

			// base invalidate
			base.Invalidate(rg);
		}

		/// <summary>
		/// Sets the check state of a cell. 
		/// </summary>
		/// <remarks>This override takes cell merging into account.</remarks>
		/// <param name="row">Cell row index.</param>
		/// <param name="col">Cell column index.</param>
		/// <param name="check">The check state to store.</param>
		public override void SetCellCheck(int row, int col, CheckEnum check)
		{
			// if target cell is not mergeable, call base class
			if (!MergeCell(row, col))
			{
				base.SetCellCheck(row, col, check);
				return;
			}

			// if the value is stored as bool, write it in the MERGED EDITABLE CELL
			if (_grid.ShowValueAsCheck(row, col))
			{
				// Both Checked and TSChecked are stored as true; every other state is stored as
				// false.
				bool chk = check == CheckEnum.Checked || check == CheckEnum.TSChecked;
				this.SetData(row, col, chk);
				return;
			}

			// get merged range
			CellRange rng = this.GetMergedRange(row, col, false);

			// spill should be only horizontal, 
			// but we don't want to set all the cells in the range
			switch (_allowMerging)
			{
				case AllowMergingEnum.Spill:
				case AllowMergingEnum.Nodes:
					// In Spill and Nodes modes only the first column is written, so the empty
					// cells it spills over stay empty.
					rng.c2 = rng.c1;
					break;
			}

			// write cell data
			for (row = rng.r1; row <= rng.r2; row++)
			{
				for (col = rng.c1; col <= rng.c2; col++)
				{
					_grid.SetCellCheck(row, col, check);
				}
			}
		}

		/// <summary>
		/// Puts data in the cell specified by the coordinates of row and col.
		/// </summary>
		/// <param name="row">Row position of the cell within the grid.</param>
		/// <param name="col">Column position of the cell within the grid.</param>
		/// <param name="data">Contains the cell's data.</param>
		/// <returns>True if the value can be set, false if there was an error in the conversion.</returns>
		public override bool SetData(int row, int col, object data, bool coerce)
		{
			// if target cell is not mergeable, call base class
			if (!MergeCell(row, col))
				return base.SetData(row, col, data, coerce);

			// get merged range
			CellRange rng = this.GetMergedRange(row, col, false);

			// spill should be only horizontal, 
			// but we don't want to set all the cells in the range
			switch (_allowMerging)
			{
				case AllowMergingEnum.Spill:
				case AllowMergingEnum.Nodes:
					rng.c2 = rng.c1;
					break;
			}

			// write cell data
			return base.SetData(rng, data, coerce);
		}

		/// <summary>
		/// Starts editing the grid, using the specified <see cref="IEditor"/> control to edit values.
		/// </summary>
		/// <remarks>This override takes cell merging into account.</remarks>
		/// <param name="row">Row in the grid to edit.</param>
		/// <param name="col">Column in the grid to edit.</param>
		/// <param name="key">Key to send to the editor.</param>
		/// <param name="force"></param>
		/// <returns>True if the editing starts.</returns>
		internal override bool StartEditing(int row, int col, char key, bool force)
		{
			if (MergeCell(row, col))
			{
				CellRange rng = GetMergedRange(row, col, false);
				// Editing always starts on the top-left cell of the merge, where the value is
				// stored.
				row = rng.r1;
				col = rng.c1;
			}

			return base.StartEditing(row, col, key, force);
		}

		/// <summary>
		/// Starts editing the grid, using the specified <see cref="IEditor"/> control to edit values.
		/// </summary>
		/// <remarks>This override takes cell merging into account.</remarks>
		/// <param name="row">Row in the grid to edit.</param>
		/// <param name="col">Column in the grid to edit.</param>
		/// <param name="ptMouse">Mouse position.</param>
		/// <param name="dblClick"></param>
		/// <returns>True if the editing starts.</returns>
		internal override bool StartEditing(int row, int col, Point ptMouse, bool dblClick)
		{
			if (MergeCell(row, col))
			{
				CellRange rng = GetMergedRange(row, col, false);
				row = rng.r1;
				col = rng.c1;
			}

			return base.StartEditing(row, col, ptMouse, dblClick);
		}

		internal override void MoveSelection(MoveCursorEnum move, bool extend)
		{
			// if no merging, we're done
			if (_allowMerging == AllowMergingEnum.None)
			{
				base.MoveSelection(move, extend);
				return;
			}

			// get current cursor position
			CellRange rgSel = SelHandler.GetRange();
			// When extending, the selection moves from its far corner; otherwise it moves from its
			// anchor.
			int row = (extend) ? rgSel.r2 : rgSel.r1;
			int col = (extend) ? rgSel.c2 : rgSel.c1;

			// adjust range by merging preferences
			rgSel = GetMergedRange(row, col, false);
			switch (move)
			{
				// Moving from the edge of the merged range in the move's direction steps out of
				// the whole range in one move.
				case MoveCursorEnum.CellPrev: col = rgSel.c1; break;
				case MoveCursorEnum.CellNext: col = rgSel.c2; break;
				case MoveCursorEnum.CellUp: row = rgSel.r1; break;
				case MoveCursorEnum.CellDown: row = rgSel.r2; break;
				case MoveCursorEnum.CellLeft: col = rgSel.c1; break;
				case MoveCursorEnum.CellRight: col = rgSel.c2; break;
			}

			// let the base class do the remaining work
			MoveSelection(move, extend, row, col);
		}
		#endregion
	}
	#endregion
}
