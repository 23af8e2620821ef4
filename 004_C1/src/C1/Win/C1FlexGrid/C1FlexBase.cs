using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using C1.Win.C1FlexGrid;
using Microsoft.Win32;

namespace C1.Win.C1FlexGrid
{
    #region RowCollection

    /// <summary>
    /// Represents a collection of Row in the C1FlexBase.
    /// </summary>
    public class RowCollection : RowColCollection
    {
        /// <summary>
        /// These hold the deepest and shallowest node levels. Update rebuilds them only while the
        /// collection is dirty.
        /// </summary>
        internal int _maxNodeLevel;
        internal int _minNodeLevel;

        /// <summary>
        /// Creates a new instance of RowCollection.
        /// </summary>
        /// <param name="grid"></param>
        /// <param name="nItems"></param>
        /// <param name="nFixed"></param>
        /// <param name="defaultSize"></param>
        internal RowCollection(GridModel grid, int nItems, int nFixed, int defaultSize) : base()
        {
            _grid = grid;
            _fixed = nFixed;
            _frozen = 0;
            _defaultSize = defaultSize;
            // Rows are created up front, one for each item, and all of them belong to this
            // collection.
            _items = new ArrayList(nItems);
            for (int i = 0; i < nItems; i++) _items.Add(new Row(this));
            // Marks the cached indexes, offsets and data indexes as stale so that the next Update
            // recomputes them.
            SetDirty();
        }

        /// <summary>
        /// Appends a new row to the end of the collection.
        /// </summary>
        /// <returns>
        /// The Row object that was added to the collection.
        /// </returns>
        /// <example>
        /// The following code adds an empty row to the collection:
        /// <code>Row row = flex.Rows.Add();</code>
        /// </example>
        public Row Add()
        {
            return InsertInternal(_items.Count, true, false);
        }

        /// <summary>
        /// Gets a list of the selected Row objects.
        /// </summary>
        public RowCollection GetSelection()
        {
            ArrayList rows = new ArrayList();
            foreach(Row row in _items)
                if (row.Selected) rows.Add(row);
            // A fresh collection with no fixed rows wraps the selected rows. The rows themselves
            // are not copied and still point to this collection.
            RowCollection coll = new RowCollection(_grid, 0, 0, _defaultSize);
            coll._items = rows;
            return coll;
        }

        /// <summary>
        /// Adds a new empty Row to the RowCollection at the specified position.
        /// </summary>
        /// <param name="index">The position where to insert the new row.</param>
        /// <returns>
        /// The Row object that was added to the collection.
        /// </returns>
        /// <example>
        /// The following code inserts an empty row at the third position:
        /// <code>Row row = flex.Rows.Insert(2);</code>
        /// </example>
        public Row Insert(int index)
        {
            return InsertInternal(index, true, false);
        }
        
        internal Row InsertInternal(int index, bool useDataSource, bool isNode)
        {
            // When the grid is bound, the row is inserted in the data source, shifted by the fixed
            // rows. The grid is then expected to show the new row at the index.
            if (useDataSource && _grid.IsDataBound())
            {
                _grid._dataSource.InsertAt(index - _fixed);
                return this[index];
            }

            Row r = new Row(this);

			_items.Insert(index, r);
			SetDirty();
			
			bool collapsed = false;
			// The new row starts out collapsed if any row in its parent chain is hidden or
			// collapsed, and the walk stops at the first one.
			for (Node n = r.Node; n != null; n = n.GetNode(NodeTypeEnum.Parent))
			{
				if (!n.Row.Visible || n.Collapsed)
				{
					r._flags |= RowColFlags.Collapsed;
					collapsed = true;
					break;
				}
			}
			
			if (isNode)
			{
				r._flags |= RowColFlags.IsNode;
				// A node row always forces the second SetDirty, just like a collapsed row.
				collapsed = true;
			}
			
			if (collapsed)
			{
				SetDirty();
			}
			
			NotifyViews(GridChangedTypeEnum.RowAdded, index, -1);
			
			return this[index];
		}

        /// <summary>
        /// Adds a new empty Row to the RowCollection at the specified position.
        /// </summary>
        /// <param name="index">The position where to insert the new node.</param>
        /// <param name="level">The level of the node.</param>
        /// <returns>The new node created.</returns>
        /// <example>
        /// The following code inserts a new node at level 2 in the fourth row of the grid:
        /// <code>Node node = flex.Rows.InsertNode(3, 2);</code>
        /// </example>
        public Node InsertNode(int index, int level)
        {
            // Goes around the data source, because nodes are grid-only rows that are never stored
            // in the data.
            Row r = InsertInternal(index, false, true);
            // The level is set after insertion, so the min and max node levels only take it into
            // account on the next dirty Update.
            r._nodeLevel = (short)level;
            return r.Node;
        }

        /// <summary>
        /// Inserts a range of empty rows into the RowCollection at the specified position.
        /// </summary>
        /// <param name="index">The position where to insert the new range.</param>
        /// <param name="count">The number of rows to insert.</param>
        /// <example>
        /// The following code inserts three rows at position 10:
        /// <code>flex.Rows.InsertRange(10, 3);</code>
        /// </example>
        public void InsertRange(int index, int count)
        {
            _grid.AssertNotBound();

            // Each row is inserted at the same index, which places the new rows side by side
            // starting there. A count of zero or less inserts nothing but still notifies the
            // views.
            for(int i = 0; i < count; i++) _items.Insert(index, new Row(this));
            SetDirty();
            NotifyViews(GridChangedTypeEnum.RowAdded, index, -1);
        }

        /// <summary>
        /// Moves a row to a different location.
        /// </summary>
        /// <param name="indexOld">The current position of the row.</param>
        /// <param name="indexNew">The new position of the row.</param>
        public override void Move(int indexOld, int indexNew)
        {
            MoveInternal(indexOld, indexNew, true);
        }

        internal void MoveInternal(int indexOld, int indexNew, bool useDataSource)
        {
            if (useDataSource && _grid.IsDataBound())
            {
                int di1 = this[indexOld].DataIndex;
                int di2 = this[indexNew].DataIndex;

                // When both rows map to data, only the data source is reordered.
                if (di1 > -1 && di2 > -1)
                {
                    _grid._dataSource.Move(di1, di2);
                    NotifyViews(GridChangedTypeEnum.RowMoved, indexOld, -1, indexNew, -1);
                    return;
                }

                // Moving a data row to or from a non-data position, such as a fixed row or a node,
                // is rejected. Moves where neither row maps to data fall through to a plain grid
                // move.
                if (di1 > -1 || di2 > -1)
                {
                    throw new ArgumentException("Invalid position for data row.");
                }
            }
            
            base.Move(indexOld, indexNew);
            NotifyViews(GridChangedTypeEnum.RowMoved, indexOld, -1, indexNew, -1);
        }

        /// <summary>
        /// Moves a range of rows to a different location.
        /// </summary>
        /// <param name="index">The first row of the range to move.</param>
        /// <param name="count">The number of rows to move.</param>
        /// <param name="indexNew">The new position of the first row.</param>
        /// <example>
        /// The following code moves the first three rows to the end of the grid collection, 
        /// so they appear at the bottom:
        /// <code>
        /// int n = flex.Rows.Count;
        /// flex.Rows.MoveRange(0, 3, n);
        /// </code>
        /// </example>
        public override void MoveRange(int index, int count, int indexNew)
        {
            _grid.AssertNotBound();
            
            base.MoveRange(index, count, indexNew);
            NotifyViews(GridChangedTypeEnum.RowMoved, index, -1, indexNew, -1);
        }

        /// <summary>
        /// Removes an existing Row from the RowCollection.
        /// </summary>
        /// <param name="index">Zero-based position of the Row to remove. This must be an integer between 0 and the number of rows in the grid minus one.</param>
        /// <returns>The Row that was removed from the collection.</returns>
        /// <example>
        /// The following code removes the last row in the grid:
        /// <code>
        /// flex.Rows.Remove(flex.Rows.Count-1);
        /// </code>
        /// If the last row was a node, it is expanded before it is removed.
        /// </example>
        public Row Remove(int index)
        {
            return RemoveInternal(index, true);
        }

        internal Row RemoveInternal(int index, bool useDataSource)
        {
            Row r = this[index];

            // The node is expanded first, so that removing it does not leave its child rows
            // hidden.
            if (r.IsNode)
            {
                r.Node.Collapsed = false;
            }

            // Bound data rows are removed from the source rather than from the items here. The row
            // is still detached and returned.
            if (useDataSource && _grid.IsDataBound() && r.DataIndex > -1)
            {
                _grid._dataSource.RemoveAt(r.DataIndex);
                return r.Detach() as Row;
            }

            _items.RemoveAt(index);

            SetDirty();
            NotifyViews(GridChangedTypeEnum.RowRemoved, index, -1);
            return r.Detach() as Row;
        }

        /// <summary>
        /// Removes a range of rows from the row collection.
        /// </summary>
        /// <param name="index">The first row to remove.</param>
        /// <param name="count">The number of rows to remove.</param>
        /// <example>
        /// The following code removes four rows starting at row 1:
        /// <code>
        /// flex.Rows.RemoveRange(1, 4);
        /// </code>
        /// </example>
        public void RemoveRange(int index, int count)
        {
            _grid.AssertNotBound();
            
            for(int i = 0; i < count; i++)
            {
                ((RowCol)_items[index]).Detach();
                _items.RemoveAt(index);
            }
            SetDirty();
            NotifyViews(GridChangedTypeEnum.RowRemoved, index, -1);
        }

        internal void SetCount(int value)
        {
            SetCount(value, true);
        }
        internal void SetCount(int value, bool notify)
        {
            int n = _items.Count;

            if (value > n)
            {
                // Capacity grows once before the loop, which avoids repeated reallocations when
                // many rows are added.
                if (_items.Capacity < value)
                    _items.Capacity = value;
                for (int i = n; i < value; i++)
                    _items.Add(new Row(this));
                SetDirty();
                if (notify) NotifyViews(GridChangedTypeEnum.RowAdded);
            }
            else if (value < n)
            {
                // Shrinking drops trailing rows without detaching them, unlike RemoveRange.
                _items.RemoveRange(value, n - value);
                SetDirty();
                if (notify) NotifyViews(GridChangedTypeEnum.RowRemoved);
            }
        }

        internal override void Update()
        {
            if (_dirty)
            {
                _maxNodeLevel = -1;
                _minNodeLevel = int.MaxValue;
                
                int n = 0;
                int i = 0;
                // Data indexes start negative by the number of fixed rows, so fixed rows get -1.
                // With 1 fixed row, the first non-node row gets -1 and the next gets 0.
                int di = -_fixed;
                foreach (Row r in _items)
                {
                    r._index = i++;
                    r._offset = n;
                    // Offsets add up the displayed sizes, so collapsed or hidden rows with a
                    // display size of zero take no space.
                    n += r.SizeDisplay;

                    if ((r._flags & RowColFlags.IsNode) != 0)
                    {
                        // Node rows never map to data and do not advance the data counter.
                        r._dataIndex = -1;
                        if (_maxNodeLevel < r._nodeLevel) _maxNodeLevel = r._nodeLevel;
                        if (_minNodeLevel > r._nodeLevel) _minNodeLevel = r._nodeLevel;
                    }
                    else
                    {
                        r._dataIndex = di < 0 ? -1 : di;
                        di++;
                    }
                }
                _dirty = false;
            }
        }

        /// <summary>
        /// Gets or sets the number of rows in the grid.
        /// </summary>
        /// <remarks>
        /// Setting this property when the grid is not using a data source changes the total number of rows in the grid.
        /// </remarks>
        [DefaultValue(50)]
        public override int Count
        {
            get { return _items.Count; }
            set
            {
                if (_items.Count != value)
                {
                    // Changing the count throws when the grid is bound. Setting it to the same
                    // count is allowed even when bound.
                    _grid.AssertNotBound();
                    SetCount(value);
                }
            }
        }

        /// <summary>
        /// Gets or sets the number of non-scrolling fixed rows at the top of the grid.
        /// </summary>
        public override int Fixed
        {
            get { return _fixed; }
            set
            {
                if (_grid.IsDataBound())
                {
                    while(value > _fixed)
                    {
                        // The fixed count goes up before the insert, so each extra header row is
                        // placed at the new last fixed slot and kept out of the data source.
                        _fixed++;
                        InsertInternal(_fixed - 1, false, false);
                    }
                    while(value < _fixed)
                    {
                        // The fixed count goes down before the removal, which takes off the last
                        // fixed row without touching the data source.
                        _fixed--;
                        RemoveInternal(_fixed, false);
                    }
                }
                else
                {
                    base.Fixed = value;
                }
            }
        }

        /// <summary>
        /// Gets the item at the specified index.
        /// </summary>
        /// <value>A Row object corresponding to the given index.</value>
        public Row this[int index]
        {
            get { return (Row)_items[index]; }
        }
    }

    #endregion RowCollection

    #region Row

    /// <summary>
    /// Represents a row in the FlexGrid.
    /// </summary>
    public class Row : RowCol 
    {
        internal ArrayList _cellData;
        internal ArrayList _cellInfo;
        internal int _index;
        internal short _nodeLevel;

        internal Row(RowCollection coll) : base()
        {
            _coll = coll;
        }

        /// <summary>
        /// Clears the information in or associated with this row.
        /// </summary>
        /// <param name="clear">Specifies what items to clear.</param>
        public override void Clear(ClearFlags clear)
        {
            base.Clear(clear);

            // Cells are cleared one by one through the grid, because cell content is kept by the
            // grid, not in this row.
            if ((clear & ClearFlags.Content) != 0 && _coll != null)
            {
                GridModel grid = _coll._grid;
                int r = this.Index;

                for(int c = 0; c < grid._cols.Count; c++)
                {
                    grid.ClearCell(r, c, ClearFlags.Content);
                }
            }
        }

        /// <summary>
        /// Gets the position of the row's bottom edge.
        /// </summary>
        /// <returns>The bottom edge of the row.</returns>
        public int Bottom 
        {
            get { return this.End; }
        }

        /// <summary>
        /// Gets or sets the text displayed in the fixed row header.
        /// </summary>
        /// <remarks>
        /// This property provides a convenient way to set the contents of the fixed cells in this row.
        /// The same result can be obtained using the <see cref="P:C1.Win.C1FlexGrid.CellCollection.this"/>  property of the <see cref="P:C1.Win.C1FlexGrid.Row.this"/>
        /// property.
        /// </remarks>
        /// <example>
        /// The following code sets the row caption:
        /// <code>Row row = flex.Rows[0];
        /// row.Caption = "New Values";</code>
        /// is equivalent to:
        /// <code>Row row = flex.Rows[0];
        /// row[0] = "New Values";</code>
        /// </example>
        /// <value>A string value.</value>
        /// <seealso cref="P:C1.Win.C1FlexGrid.Row.Item"/>
        public string Caption
        {
            get
            {
                if (_coll != null)
                {
                    GridModel grid = _coll._grid;
                    if (grid != null)
                    {
                        // The caption is the text in column 0. It is empty when there are no fixed
                        // columns, and a set is then ignored.
                        if (grid._cols._fixed > 0)
                        {
                            return grid.GetDataDisplay(SafeIndex, 0);
                        }
                    }
                }
                return string.Empty;
            }
            set
            {
                if (_coll != null)
                {
                    GridModel grid = _coll._grid;
                    if (grid != null)
                    {
                        if (grid._cols._fixed > 0)
                        {
                            grid.SetData(SafeIndex, 0, value, false);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// For virtual data, gets the data set index corresponding to this row.
        /// </summary>
        public int DataIndex
        {
            get
            {
                if (_coll == null)
                {
                    return -1;
                }
                // Update runs first so that the cached data index is current after any inserts,
                // moves or removals.
                _coll.Update();
                return _dataIndex;
            }
        }

        /// <summary>
        /// Gets or sets the height of the Row.
        /// </summary>
        /// <value>An integer value.</value>
        /// <example>The following code makes rows 2 to 6 larger:
        /// <code>for(int r = 2; r <= 6; r++)
        /// {
        ///     Row row = flex.Rows[r];
        ///     row.Height *= 2;
        /// }</code>
        /// </example>
        public int Height
        {
            get { return this.Size; }
            set { this.Size = value; }
        }

        /// <summary>
        /// Gets or sets the height of the Row on the screen, in pixels. 
        /// </summary>
        /// <remarks>
        /// When the display height of a Row is equal to 0, the row is hidden.
        /// The value of the HeightDisplay property is also affected by the presence 
        /// of grouping nodes in the grid.
        /// </remarks>
        /// <example>
        /// The following code makes rows 2 to 6 larger:
        /// <code>for(int r = 2; r <= 6; r++)
        /// {
        ///     Row row = flex.Rows[r];
        ///     row.HeightDisplay *= 2;
        /// }</code>
        /// </example>
        /// <value>An integer value.</value>
        /// <seealso cref="P:C1.Win.C1FlexGrid.Row.Visible"/>
        public int HeightDisplay
        {
            get { return this.SizeDisplay; }
            set { this.SizeDisplay = value; }
        }

        /// <summary>
        /// Gets the position of the Row.
        /// </summary>
        /// <value>An integer value.</value>
        public override int Index
        {
            get
            {
                if (_coll == null)
                {
                    return -1;
                }
                _coll.Update();
                return _index;
            }
        }

        /// <summary>
        /// Gets or sets whether this row is part of the tree structure created by grouping or adding grouping nodes.
        /// </summary>
        public bool IsNode
        {
            get
            {
                return (_flags & RowColFlags.IsNode) != 0;
            }
            set
            {
                if (IsNode != value && _coll != null)
                {
                    GridModel grid = _coll._grid;
                    grid.AssertNotBound();
                    if (value == false)
                    {
                        // The node is expanded before it stops being a node, so that rows below it
                        // do not stay hidden.
                        Node.Collapsed = false;
                    }
                    grid._tree.SetIsNode(this, value);
                }
            }
        }

        /// <summary>
        /// Gets the grouping Node object corresponding to this row.
        /// </summary>
        /// <remarks>
        /// Several properties related to the node structure could have been 
        /// implemented in the Row object, but were included in the node object 
        /// instead.
        /// </remarks>
        /// <example>
        /// The following code shows the outline level of the selected row:
        /// <code>MessageBox.Show(flex.Selection.r1.Node.Level.ToString());</code>
        /// </example>
        /// <value>A Node object.</value>
        public Node Node
        {
            get
            {
                if (_coll != null)
                    return _coll._grid._tree.GetNode(this);
                else return null;
            }
        }

        public virtual int SafeIndex
        {
            get
            {
                int i = Index;
                // A detached row gets -1 from Index. Caption access turns that into an exception
                // instead of reading cell -1.
                if (i < 0) throw new Exception("Row does not belong to grid.");
                return i;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this row is selected.
        /// </summary>
        /// <value>Boolean value indicating whether this row is selected.</value>
        /// <remarks>
        /// When the row is selected then the <see cref="P:C1.Win.C1FlexGrid.CellStyleFlags.Selected"/> 
        /// is enabled in all the cells belonging to this row.
        /// To select multiple rows, select the first one and then use SHIFT-click or
        /// CTRL-click to extend the selection to multiple cells or rows.
        /// </remarks>
        /// <seealso cref="P:C1.Win.C1FlexGrid.C1FlexGridBase.SelectionMode"/>
        /// <seealso cref="P:C1.Win.C1FlexGrid.Column.Selected"/>
        public override bool Selected
        {
            get { return ((_flags & RowColFlags.Selected) != 0); }
            set
            {
                // Views are notified only when the selection state actually changes.
                if (Selected != value)
                {
                    SetFlags(RowColFlags.Selected, value);
                    if (_coll != null)
                        _coll.NotifyViews(GridChangedTypeEnum.RowSelected, this.Index, -1);
                }
            }
        }

        /// <summary>
        /// Gets the position on the screen of the row's top edge.
        /// </summary>
        /// <value>An integer value.</value>
        public int Top 
        {
            get { return this.Beg; }
        }
    }

    #endregion Row

    #region OwnerDrawCellEventArgs

    /// <summary>
    /// Provides data for the OwnerDrawCell event.
    /// </summary>
    public class OwnerDrawCellEventArgs : EventArgs 
    {
        internal CellStyle _cellStyle;
        internal bool _dirty;
        internal Image _image;
        internal string _text;
        internal C1FlexGridBase _view;

        /// <summary>
        /// The rectangle to draw in.
        /// </summary>
        public readonly Rectangle Bounds;
        /// <summary>
        /// Column containing the cell being painted.
        /// </summary>
        public readonly int Col;
        /// <summary>
        /// The Graphics object to draw with.
        /// </summary>
        public readonly Graphics Graphics;
        /// <summary>
        /// Indicates whether custom painting was performed.
        /// </summary>
        /// <remarks> 
        /// If this property is set to false, the grid will paint the cell itself after the OwnerDrawCell event returns. If it is set to true, the 
        /// grid will assume that all drawing for the cell is handled by this event handler and will not paint anything.
        /// </remarks>
        public bool Handled;
        /// <summary>
        /// Row containing the cell being painted.
        /// </summary>
        public readonly int Row;

        internal OwnerDrawCellEventArgs(C1FlexGridBase view, Graphics g, int row, int col, CellStyle s, Rectangle rc, string text, Image img)
            : base()
        {
            _view = view;
            Graphics = g;
            this.Row = row;
            Col = col;
            Bounds = rc;
            Handled = false;
            _cellStyle = s;
            _text = text;
            _image = img;
            _dirty = false;
        }

        /// <summary>
        /// Draws cell using standard calculations, unless this value has been modified, including typical icons and/or bitmaps.
        /// </summary>
        public void DrawCell()
        {
            DrawCell(DrawCellFlags.All);
        }
        /// <summary>
        /// Draws cell using standard calculations according to specified flags, unless this value has been modified.
        /// </summary>
        /// <param name="flags">Flags specifying whether draw content (i.e. text and image), styles (colors, fonts and background image), or everything (both content and styles)</param>
        public void DrawCell(DrawCellFlags flags)
        {
            C1.Win.C1FlexGrid.Util.Styles.Style s = _cellStyle._style;

            bool updateParent = false;
            C1.Win.C1FlexGrid.Util.Styles.Style parent = _view.GetStyleDisplay(Row, Col);
            C1.Win.C1FlexGrid.Util.Styles.Style p = s.GetParent();
            // While drawing, the style is re-parented to the cell's display style, unless it
            // already is that style or already has that parent.
            if (!parent.Equals(s) && !parent.Equals(p))
            {
                updateParent = true;
                s.SetParent(parent, false);
            }
            // Text and Image here are the properties, so any changes a handler made are the values
            // that get drawn.
            _view.DrawCellBase(Graphics, this.Row, Col, s, Bounds, Text, Image, flags);
            Handled = true;
            if (updateParent)
            {
                // The original parent is put back, so the temporary re-parenting does not leak
                // into later draws.
                s.SetParent(p, false);
            }
        }

        /// <summary>
        /// Gets or sets the cell's Image.
        /// </summary>
        /// <example>The following code substitutes all checked checkboxes with a star:
        /// <code>private void flex_OwnerDrawCell(object sender, OwnerDrawCellEventArgs e)
        /// {
        ///     if (e.Image == right) e.Image = star;
        /// }</code>
        /// </example>
        /// <value>Gets or sets the cell's Image.</value>
        /// <seealso cref="P:C1.Win.C1FlexGrid.OwnerDrawCellEventArgs.Text"/>
        public Image Image
        {
            get { return _image; }
            set
            {
                _image = value;
                _dirty = true;
            }
        }

        /// <summary>
        /// Gets or sets the cell's CellStyle.
        /// </summary>
        /// <example>The following code modifies the background colors of all cells in the grid:
        /// <code>private void flex_OwnerDrawCell(object sender, OwnerDrawCellEventArgs e)
        /// {
        ///     e.Style.BackColor = Color.FromArgb(e.Style.Index % 255, 128, 128);
        /// }</code>
        /// </example>
        /// <value>Gets or sets the cell's CellStyle.</value>
        public CellStyle Style
        {
            get { return _cellStyle; }
            set 
            { 
                _cellStyle = value;
                _dirty = true;
            }
        }

        /// <summary>
        /// Gets or sets the cell's Text.
        /// </summary>
        /// <example>The following code substitutes all occurrences of 1s by "Delete Me":
        /// <code>private void flex_OwnerDrawCell(object sender, OwnerDrawCellEventArgs e)
        /// {
        ///     if (e.Text == "1") e.Text = "Delete Me";
        /// }</code>
        /// </example>
        /// <value>Gets or sets the cell's Text.</value>
        /// <seealso cref="P:C1.Win.C1FlexGrid.OwnerDrawCellEventArgs.Image"/>
        public string Text
        {
            get { return _text; }
            set
            {
                _text = value;
                _dirty = true;
            }
        }

    }

    #endregion OwnerDrawCellEventArgs

    #region HitTestInfo

    /// <summary>
    /// Specifies information about a part of the GridView control at a given point.
    /// </summary>
    /// <example>
    /// The following code displays the row and column position of the mouse
    /// pointer on the grid (including fixed cells):
    /// <code>
    /// HitTestInfo ht = flex.HitTest(e.X, e.Y);
    /// if (ht.Row > -1 && ht.Column > 0)
    ///     MessageBox.Show("r:" + ht.Row + " c:" + ht.Column);
    /// </code>
    /// </example>
    public struct HitTestInfo 
    {
        /// <summary>
        /// The row index at the point if any, otherwise: -1.
        /// </summary>
        public readonly int Row;
        /// <summary>
        /// The column index at the point if any, otherwise: -1.
        /// </summary>
        public readonly int Column;
        /// <summary>
        /// The x-coordinate of the point.
        /// </summary>
        public readonly int X;
        /// <summary>
        /// The y-coordinate of the point.
        /// </summary>
        public readonly int Y;
        /// <summary>
        /// The HitTestType of the point.
        /// </summary>
        public readonly HitTestTypeEnum Type;

        /// <summary>
        /// Creates a new instance of HitTestInfo.
        /// </summary>
        internal HitTestInfo(int x, int y, int row, int col, HitTestTypeEnum type)
        {
            // Any negative row or column becomes -1, which gives a single value for "no cell".
            Row = (row < 0) ? -1 : row;
            Column = (col < 0) ? -1 : col;
            X = x;
            Y = y;
            Type = type;
        }
    }
    
    #endregion HitTestInfo

}
