/*
 * Describes a rectangular block of grid cells by two corner coordinates and routes reads and
 * writes to the owning GridModel. Corners may be stored in either order: the containment checks
 * and the TopRow/BottomRow/LeftCol/RightCol bounds handle reversed corners, while Normalize puts
 * them in order in place. Getters read only the r1,c1 corner, whereas setters and Clear loop over
 * every cell between the ordered bounds. Most of them first call AssertValid, which throws unless
 * the grid is set and all four indices pass the grid's row and column checks.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public struct CellRange
    {
        #region ** fields
        /// <summary>
        /// Owning grid model; a default-constructed range leaves it null, which makes IsValid false
        /// and AssertValid throw.
        /// </summary>
        internal GridModel _grid;

        /// <summary>
        /// r1,c1 is the anchor corner that every getter reads from; r2,c2 is the opposite corner.
        /// Neither pair has to be ordered, so code that needs bounds should use the ordered
        /// properties or call Normalize.
        /// </summary>
        public int
            r1, c1, r2, c2;
        #endregion

        #region ** ctors
        internal CellRange(GridModel grid, int row, int col)
        {
            _grid = grid;
            r1 = r2 = row;
            c1 = c2 = col;
        }
        /// <summary>
        /// A negative row2 or col2 collapses that dimension onto row1 or col1: (grid, 3, 1, -1, 4)
        /// yields rows 3..3 and columns 1..4.
        /// </summary>
        internal CellRange(GridModel grid, int row1, int col1, int row2, int col2)
        {
            _grid = grid;
            r1 = row1;
            c1 = col1;
            r2 = row2 >= 0 ? row2 : row1;
            c2 = col2 >= 0 ? col2 : col1;
        }
        #endregion

        #region ** object model
        public bool IsSingleCell
        {
            get
            {
                return (r1 == r2 && c1 == c2);
            }
        }
        /// <summary>
        /// Any negative corner or a null grid fails before the grid model is consulted; otherwise
        /// all four indices must pass IsBadRow and IsBadCol.
        /// </summary>
        public bool IsValid
        {
            get
            {
                if (r1 < 0 || r2 < 0 || c1 < 0 || c2 < 0 || _grid == null)
                {
                    return false;
                }
                return !_grid.IsBadCol(c1) && !_grid.IsBadCol(c2) && !_grid.IsBadRow(r1) && !_grid.IsBadRow(r2);
            }
        }
        /// <summary>
        /// Tests both orders of r1 and r2, so a reversed range such as r1=7, r2=3 still contains
        /// row 5; a negative corner means no rows at all.
        /// </summary>
        public bool ContainsRow(int row)
        {
            if (r1 < 0 || r2 < 0)
            {
                return false;
            }
            return row >= r1 && row <= r2 || (row >= r2 && row <= r1);
        }
        public bool ContainsCol(int col)
        {
            if (c1 < 0 || c2 < 0)
            {
                return false;
            }
            return col >= c1 && col <= c2 || (col >= c2 && col <= c1);
        }
        public bool Contains(int row, int col)
        {
            return ContainsRow(row) && ContainsCol(col);
        }
        public int TopRow
        {
            get { return r1 <= r2 ? r1 : r2; }
        }
        public int BottomRow
        {
            get { return r2 >= r1 ? r2 : r1; } 
        }
        public int LeftCol
        {
            get { return c1 <= c2 ? c1 : c2; }
        }
        public int RightCol
        {
            get { return c2 >= c1 ? c2 : c1; }
        }
        #endregion
        /// <summary>
        /// Swaps corners in place so that r1&lt;=r2 and c1&lt;=c2. Because CellRange is a struct,
        /// calling this on a copy leaves the original unchanged.
        /// </summary>
        public void Normalize()
        {
            if (r1 > r2)
            {
                int n = r1;
                r1 = r2;
                r2 = n;
            }
            if (c1 > c2)
            {
                int n = c1;
                c1 = c2;
                c2 = n;
            }
        }
        internal void AssertValid()
        {
            if (!IsValid)
            {
                throw new Exception("Invalid CellRange for this operation");
            }
        }
        /// <summary>
        /// Returns the strip where rg and this range differ when they share one full edge. rg is
        /// passed by value, so normalizing it does not touch the caller's copy. With this range at
        /// rows 2..5 and rg at rows 2..8 over the same columns, the result is rows 5..8; with rg at
        /// rows 0..5 it is rows 0..2. Ranges that share all their rows are handled the same way for
        /// columns.
        /// </summary>
        internal CellRange Delta(CellRange rg)
        {
            rg.Normalize();
            if (rg.c1 == LeftCol && rg.c2 == RightCol)
            {
                if (rg.r1 == TopRow)
                {
                    rg.r1 = Math.Min(rg.r2, BottomRow);
                    rg.r2 = Math.Max(rg.r2, BottomRow);
                    return rg;
                }
                if (rg.r2 == BottomRow)
                {
                    rg.r2 = Math.Max(rg.r1, TopRow);
                    rg.r1 = Math.Min(rg.r1, TopRow);
                    return rg;
                }   
            }
            if (rg.r1 == TopRow && rg.r2 == BottomRow)
            {
                if (rg.c1 == LeftCol)
                {
                    rg.c1 = Math.Min(rg.c2, RightCol);
                    rg.c2 = Math.Max(rg.c2, RightCol);
                    return rg;
                }
                if (rg.c2 == RightCol)
                {
                    rg.c2 = Math.Max(rg.c1, LeftCol);
                    rg.c1 = Math.Min(rg.c1, LeftCol);
                    return rg;
                }
            }
            // No shared full edge: every coordinate is set to -1 so the result fails IsValid.
            rg.r1 = rg.r2 = rg.c1 = rg.c2 = -1;
            return rg;
        }
        /// <summary>
        /// Reading returns only the anchor cell's value; writing stores the same value into every
        /// cell of the range.
        /// </summary>
        public object Data
        {
            get 
            {
                AssertValid();
                return _grid.GetData(r1, c1); 
            }
            set 
            {
                AssertValid();
                for (int r = TopRow; r <= BottomRow; r++)
                {
                    for (int c = LeftCol; c <= RightCol; c++)
                    {
                        _grid.SetData(r, c, value);
                    }
                }
            }
        }
        public string DataDisplay   // get only
        {
            get 
            {
                AssertValid();
                return _grid.GetDataDisplay(r1, c1);
            }
        }
        /// <summary>
        /// Returns the anchor cell's style if it has one, leaving the other cells as they are.
        /// Otherwise it creates a new style in the grid's style collection and assigns that single
        /// instance to every cell, so later edits through the returned CellStyle reach the whole
        /// range.
        /// </summary>
        public CellStyle StyleNew
        {
            get 
            {
                AssertValid();
                C1.Win.C1FlexGrid.Util.Styles.Style
                    s = _grid.GetCellStyle(r1, c1);
                if (s == null)
                {
                    s = _grid._styles.AddInternal();                    
                    for (int r = TopRow; r <= BottomRow; r++)
                    {
                        for (int c = LeftCol; c <= RightCol; c++)
                        {
                            _grid.SetCellStyle(r, c, s);
                        }
                    }
                }
                return new CellStyle(s);
            }
        }
        /// <summary>
        /// The setter writes the wrapped style object, or null to remove styles, into every cell
        /// between the ordered bounds.
        /// </summary>
        public CellStyle Style
        {
            get
            {
                AssertValid();
                C1.Win.C1FlexGrid.Util.Styles.Style
                    s = _grid.GetCellStyle(r1, c1);
                return s != null ? new CellStyle(s) : null;
            }
            set
            {
                C1.Win.C1FlexGrid.Util.Styles.Style
                    s = value != null ? value._style : null;
                for (int r = TopRow; r <= BottomRow; r++)
                {
                    for (int c = LeftCol; c <= RightCol; c++)
                    {
                        _grid.SetCellStyle(r, c, s);
                    }
                }
            }
        }
        /// <summary>
        /// Wraps the anchor's display style from GetStyleDisplay, whereas Style returns null for a
        /// cell without its own style.
        /// </summary>
        public CellStyle StyleDisplay
        {
            get 
            {
                AssertValid();
                C1.Win.C1FlexGrid.Util.Styles.Style 
                    s = _grid.GetStyleDisplay(r1, c1);
                return new CellStyle(s);
            }
        }
        public CheckEnum Checkbox
        {
            get 
            {
                AssertValid();
                return _grid.GetCellCheck(r1, c1);
            }
            set 
            {
                AssertValid();
                for (int r = TopRow; r <= BottomRow; r++)
                {
                    for (int c = LeftCol; c <= RightCol; c++)
                    {
                        _grid.SetCellCheck(r, c, value);
                    }
                }
            }
        }
        public Image Image
        {
            get
            {
                AssertValid();
                return _grid.GetCellImage(r1, c1);
            }
            set
            {
                AssertValid();
                for (int r = TopRow; r <= BottomRow; r++)
                {
                    for (int c = LeftCol; c <= RightCol; c++)
                    {
                        _grid.SetCellImage(r, c, value);
                    }
                }
            }
        }
        public object UserData
        {
            get
            {
                AssertValid();
                return _grid.GetCellUserData(r1, c1);
            }
            set
            {
                AssertValid();
                for (int r = TopRow; r <= BottomRow; r++)
                {
                    for (int c = LeftCol; c <= RightCol; c++)
                    {
                        _grid.SetCellUserData(r, c, value);
                    }
                }
            }
        }
        /// <summary>
        /// Reads or replaces the range's contents as a single string through the grid model's clip
        /// routines.
        /// </summary>
        public string Clip
        {
            get
            {
                AssertValid();
                return _grid.GetClipRange(this, false);
            }
            set
            {
                AssertValid();
                _grid.SetClipRange(this, value, false);
            }
        }
        /// <summary>
        /// Passes the flags to ClearCell for each cell between the ordered bounds.
        /// </summary>
        public void Clear(ClearFlags clear)
        {
            AssertValid();
            for (int r = TopRow; r <= BottomRow; r++)
            {
                for (int c = LeftCol; c <= RightCol; c++)
                {
                    _grid.ClearCell(r, c, clear);
                }
            }
        }
        /// <summary>
        /// Prints the stored corners as they are, e.g. "CellRange: (5,2)-(1,0)" for an unnormalized
        /// range.
        /// </summary>
        public override string ToString()
        {
            return string.Format("CellRange: ({0},{1})-({2},{3})", r1, c1, r2, c2);
        }
    }
}
