/*
 * Binds a grid view to a list data source through the CurrencyManager that the view's
 * BindingContext supplies for the source and data member. SetDataSource is the hub: the public
 * entry points store the view and call it, and it swaps the Disposed, PositionChanged, ItemChanged
 * and ListChanged handlers, reloads the item property descriptors and rebuilds rows and columns in
 * BindGrid. List notifications arrive in BindingListChanged, which applies inserts, deletes, moves
 * and repaints to single rows, or rebuilds the row count; unhandled changes force a full rebind.
 * Grid rows map to list records through each row's DataIndex (RecordIndex) and back by a forward
 * scan (GridRowIndex), and columns map to properties by name. Values written by SetData open an
 * edit that OnLostFocus or UpdateCursor commits with EndCurrentEdit.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Util;

namespace C1.Win.C1FlexGrid
{
    #region GridDataSource
    internal class GridDataSource
    {
        /// <summary>
        /// List behind the current CurrencyManager when it implements IBindingList; its ListChanged
        /// event is hooked only while it supports change notification.
        /// </summary>
        internal IBindingList _bindingList;
        internal BindingMemberInfo _bindingMember;
        internal CurrencyManager _currencyManager;
        internal object _dataSource;
        /// <summary>
        /// Set after SetData changes an item and cleared by OnLostFocus, which commits the edit
        /// only while this is set.
        /// </summary>
        bool _editing;
        /// <summary>
        /// Descriptors of the bound item type; each bound column's Name is a key into this
        /// collection for reads, writes and sorting.
        /// </summary>
        internal PropertyDescriptorCollection _props;
        /// <summary>
        /// Grid this source feeds; every public entry point stores its view argument here before
        /// rebinding.
        /// </summary>
        internal C1FlexGridBase _view;

        /// <summary>
        /// Appends one column per property, named after the property so that later lookups in
        /// _props by column name succeed. Byte arrays and IList-typed values are hidden and
        /// read-only, and Image-typed values stay visible but read-only.
        /// </summary>
        internal void AddColumn(PropertyDescriptor pd)
        {
            Column
                col = _view.Cols.Add();
            col.Caption = pd.DisplayName;
            col.Name = pd.Name;
            col.AllowEditing = !pd.IsReadOnly;
            col.DataType = pd.PropertyType;

            if (col.DataType == typeof(byte[]) ||
                typeof(IList).IsAssignableFrom(col.DataType))
            {
                col.Visible = col.AllowEditing = false;
            }
            if (typeof(Image).IsAssignableFrom(col.DataType))
            {
                col.AllowEditing = false;
            }
        }
        /// <summary>
        /// Rebuilds the grid from the current list: data rows and non-fixed columns are dropped,
        /// then one row per list item and one column per property are created. Drawing stays off
        /// during the rebuild, and the finally block restores it and raises a Reset refresh even
        /// when a step throws.
        /// </summary>
        protected void BindGrid()
        {
            bool
                redraw = _view._grid.Redraw;
            _view._grid.Redraw = false;
            try
            {
                // Shrinking to the fixed rows first discards every existing data row before the
                // new count is set.
                _view.Rows.SetCount(_view.Rows.Fixed, false);
                _view.Rows.SetCount(_view.Rows.Fixed + _currencyManager.Count, false);
                _view.Cols.Count = _view.Cols.Fixed;

                foreach (PropertyDescriptor
                    pd in _props)
                {
                    AddColumn(pd);
                }
                // Clearing the current row makes PositionChanged see a difference and select the
                // row at the currency position.
                _view.Row = -1;
                PositionChanged(this, null);
                _view.LeftCol = 0;
                UpdateSortGlyph();
                if (_view.AutoResize)
                {
                    _view.AutoSizeCols(20);
                }
            }
            finally
            {
                _view._grid.Redraw = redraw;
                _view.OnDataRefresh(new ListChangedEventArgs(ListChangedType.Reset, -1, -1));
            }
        }
        /// <summary>
        /// Turns a list notification into the smallest grid update it can, and falls back to
        /// rebuilding the row count when the grid rows can't be matched to the list. Recognized
        /// changes end by raising OnDataRefresh with the event, while anything unhandled, including
        /// a deleted property whose column isn't found, forces a full rebind through RefreshData.
        /// </summary>
        private void BindingListChanged(object sender, ListChangedEventArgs e)
        {
            RowCollection
                rows;
            int
                gridIndex;
            bool
                raise = false,
                reset = false;

            switch (e.ListChangedType)
            {
                case ListChangedType.Reset:
                    reset = true;
                    break;
                case ListChangedType.ItemAdded:
                    rows = _view.Rows;
                    // An added item with no matching row is appended after the last row.
                    gridIndex = GridRowIndex(e.NewIndex);
                    if (gridIndex < 0)
                    {
                        gridIndex = rows.Count;
                    }
                    rows.InsertInternal(gridIndex, false, false);
                    // The insert is kept only when the last row's Index equals the list count:
                    // with one fixed row and five items, rows 0..5 end at Index 5 and match;
                    // otherwise the rows are rebuilt.
                    if (rows[rows.Count - 1].Index == _currencyManager.Count)
                    {
                        raise = true;
                    }
                    else
                    {
                        reset = true;
                    }
                    break;
                case ListChangedType.ItemDeleted:
                    gridIndex = GridRowIndex(e.NewIndex);
                    if (gridIndex < 0)
                    {
                        reset = true;
                        break;
                    }
                    _view.Rows.RemoveInternal(gridIndex, false);
                    PositionChanged(this, null);
                    raise = true;
                    break;
                case ListChangedType.ItemMoved:
                    gridIndex = GridRowIndex(e.NewIndex);
                    int gridOld = GridRowIndex(e.OldIndex);
                    if (gridIndex < 0 || gridOld < 0)
                    {
                        reset = true;
                        break;
                    }
                    _view.Rows.MoveInternal(gridOld, gridIndex, false);
                    PositionChanged(this, null);
                    raise = true;
                    break;
                case ListChangedType.ItemChanged:
                    gridIndex = GridRowIndex(e.NewIndex);
                    if (gridIndex < 0)
                    {
                        reset = true;
                        break;
                    }
                    _view._grid.NotifyViews(GridChangedTypeEnum.RepaintCell, gridIndex, -1);
                    raise = true;
                    break;
                case ListChangedType.PropertyDescriptorAdded:
                    // Descriptors are reloaded and the new property is taken to be the last one.
                    _props = _currencyManager.GetItemProperties();
                    AddColumn(_props[_props.Count - 1]);
                    raise = true;
                    break;
                case ListChangedType.PropertyDescriptorDeleted:
                    PropertyDescriptorCollection
                        pdc = _currencyManager.GetItemProperties();
                    int 
                        i = 0;
                    // Finds the first position where the old and new descriptor lists differ,
                    // which is the removed property. Old A,B,C and new A,C give i = 1 (B); new A,B
                    // runs to the end and gives i = 2 (C).
                    for (;i < pdc.Count; i++)
                    {
                        if (!_props[i].Equals(pdc[i]))
                        {
                            break;
                        }
                    }
                    Column
                        col = _view.Cols[_props[i].Name];
                    if (col != null)
                    {
                        _view.Cols.Remove(col.Index);
                        _props = pdc;
                        raise = true;
                    }
                    break;
                default:
                    break;
            }
            // Reset path: the row count is rebuilt with drawing suspended, the selection is
            // resynced, and columns are auto-sized only when the grid goes from no data rows to
            // some.
            if (reset)
            {
                rows = _view.Rows;
                bool
                    redraw = _view.Redraw;
                bool
                    hadItems = rows.Count > rows.Fixed;
                try
                {
                    _view.Redraw = false;
                    rows.SetCount(rows.Fixed, false);
                    rows.SetCount(rows.Fixed + _currencyManager.Count, false);
                }
                finally
                {
                    _view.Redraw = redraw;
                }
                PositionChanged(this, null);
                bool
                    hasItems = rows.Count > rows.Fixed;
                if (!hadItems && hasItems && _view.AutoResize)
                {
                    _view.AutoSizeCols(20);
                }
                raise = true;
            }

            UpdateSortGlyph();
            if (!raise)
            {
                RefreshData(_view, true);
            }
            else
            {
                _view.OnDataRefresh(e);
            }
        }
        /// <summary>
        /// Position of the named property within the item descriptors, or -1 for a null or unknown
        /// name.
        /// </summary>
        internal int ColumnIndex(string name)
        {
            if (name == null)
            {
                return -1;
            }
            PropertyDescriptor
                pd = _props[name];
            if (pd == null)
            {
                return -1;
            }
            return _props.IndexOf(pd);
        }
        internal string ConvertToString(object data, int col)
        {
            return data.ToString();
        }
        /// <summary>
        /// An index of -1 is handled as a change of the whole list, which reattaches the
        /// ListChanged handler and replays a Reset.
        /// </summary>
        private void CurrencyItemChanged(object sender, ItemChangedEventArgs e)
        {
            if (e.Index < 0)
            {
                // check that list has really changed to avoid assigning event
                // handlers to another instance that was changed via cast to
                // another interface:
                if (_bindingList != _currencyManager.List)
                {
                    if (_bindingList != null && _bindingList.SupportsChangeNotification)
                    {
                        _bindingList.ListChanged -= new ListChangedEventHandler(BindingListChanged);
                    }
                    _bindingList = _currencyManager.List as IBindingList;
                    if (_bindingList != null && _bindingList.SupportsChangeNotification)
                    {
                        _bindingList.ListChanged += new ListChangedEventHandler(BindingListChanged);
                    }

                    // new list with possibly completely different members, raise a Reset:
                    ListChangedEventArgs lcea = new ListChangedEventArgs(ListChangedType.Reset, -1, -1);
                    BindingListChanged(this, lcea);
                }
            }
            else
            {
                // item changed:
                if (_bindingList == null || !_bindingList.SupportsChangeNotification)
                {
                    // Per-item changes are forwarded only when the list has no ListChanged of its
                    // own, since otherwise BindingListChanged already receives them.
                    ListChangedEventArgs lcea = new ListChangedEventArgs(ListChangedType.ItemChanged, e.Index, e.Index);
                    BindingListChanged(this, lcea);
                }
            }
        }
        /// <summary>
        /// Unbinds when the source component is disposed; the forced call with a null source drops
        /// the currency manager and tells the views the grid changed.
        /// </summary>
        private void DataSourceDisposed(object sender, EventArgs e)
        {
            SetDataSource(null, new BindingMemberInfo(string.Empty), true);
        }
        /// <summary>
        /// Reads one cell by mapping the grid row to its record and the column to the property of
        /// the same name; any failure is reported through OnGridError and yields null.
        /// </summary>
        internal object GetData(int row, int col)
        {
            object
                val = null;

            try
            {
                row = RecordIndex(row);
                // object.Item calls Object.Current which forces a change of position, so
                // we use object.List instead
                object item = _currencyManager.List[row];
                val = _props[_view.Cols[col].Name].GetValue(item);
            }
            catch (Exception x)
            {
                _view.OnGridError(row, col, x, true);
            }
            return val;
        }
        internal BindingMemberInfo GetDataMember()
        {
            return _bindingMember;
        }
        internal object GetDataSource()
        {
            return _dataSource;
        }
        public int GetFirstVisibleRow()
        {
            return RecordIndex(_view.TopRow);
        }
        /// <summary>
        /// Difference of the record indices under the bottom and top rows: records 10 and 29 give
        /// 19.
        /// </summary>
        public int GetVisibleRowCount()
        {
            return RecordIndex(_view.BottomRow) - RecordIndex(_view.TopRow); 
        }
        /// <summary>
        /// Maps a record index back to a grid row by scanning forward from dataIndex plus the fixed
        /// row count, so with one fixed row record 4 is first sought at row 5. The rows are updated
        /// before the scan; a negative index or no match gives -1.
        /// </summary>
        internal int GridRowIndex(int dataIndex)
        {
            if (dataIndex >= 0)
            {
                RowCollection
                    rows = _view.Rows;

                rows.Update();
                for (int row = dataIndex + rows.Fixed; row < rows.Count; row++)
                {
                    if (rows[row]._dataIndex == dataIndex)
                    {
                        return row;
                    }
                }
            }
            return -1;
        }
        /// <summary>
        /// AddNew appends the new item at the end of the list, so it is then moved from the last
        /// index to the requested one.
        /// </summary>
        internal void InsertAt(int indexNew)
        {
            _currencyManager.AddNew();

            // move newly created item to desired location:
            int indexOld = _currencyManager.List.Count - 1;
            Move(indexOld, indexNew);
        }
        internal bool IsDataBound()
        {
            return _currencyManager != null;
        }
        /// <summary>
        /// Moves an item by removing and reinserting it in the underlying list; equal indices leave
        /// the list alone.
        /// </summary>
        internal void Move(int indexOld, int indexNew)
        {
            if (indexOld != indexNew)
            {
                object 
                    item = _currencyManager.List[indexOld];
                _currencyManager.List.RemoveAt(indexOld);
                _currencyManager.List.Insert(indexNew, item);
            }
        }
        /// <summary>
        /// Commits a pending edit when the grid loses focus. Exceptions from EndCurrentEdit are
        /// ignored and the flag is cleared either way.
        /// </summary>
        internal void OnLostFocus()
        {
            try
            {
                if (_editing)
                {
                    // end editing keeping changes
                    _currencyManager.EndCurrentEdit();
                }
            }
            catch{}
            _editing = false;
        }
        /// <summary>
        /// Moves the grid selection to the row of the currency position, keeping the current
        /// column; nothing changes when the position has no grid row or is already selected.
        /// Rebuilds, deletes and moves call this to resync the selection.
        /// </summary>
        private void PositionChanged(object sender, EventArgs e)
        {
            // link current position to row:
            int
                nowRow = _view.Row,
                curRow = GridRowIndex(_currencyManager.Position);
            if (curRow >= 0 && nowRow != curRow)
            {
                _view.Select(curRow, _view.Col, true);
            }
        }
        internal int RecordIndex(int rowIndex)
        {
            if (rowIndex < 0)
            {
                return -1;
            }
            return _view.Rows[rowIndex].DataIndex;
        }
        /// <summary>
        /// Rebinds to the stored source and member; force makes SetDataSource rebuild even though
        /// nothing changed.
        /// </summary>
        internal void RefreshData(C1FlexGridBase view, bool force)
        {
            _view = view;
            SetDataSource(_dataSource, _bindingMember, force);
        }
        internal void RemoveAt(int index)
        {
            _currencyManager.RemoveAt(index);
        }
        /// <summary>
        /// Maps a scroll position given on a scale of rowCount onto the list: with 100 scale rows,
        /// position 50 and 40 items, 50 * 40 / 100 = 20. Multiplying first keeps integer division
        /// from dropping the position to zero. The top grid row is then set, and the currency
        /// position follows the record shown there.
        /// </summary>
        public void ScrollToRow(int firstVisibleRow, int rowCount)
        {
            int 
                nrows = _currencyManager.List.Count;
            if (rowCount != nrows)
            {
                firstVisibleRow = firstVisibleRow * nrows / rowCount;
            }
            if (firstVisibleRow >= nrows)
            {
                firstVisibleRow = nrows;
            }
            _view.TopRow = GridRowIndex(firstVisibleRow);
            if (RecordIndex(_view.TopRow) != _currencyManager.Position)
            {
                _currencyManager.Position = RecordIndex(_view.TopRow);
            }
        }
        /// <summary>
        /// Writes a value into the bound item's property. A direct SetValue is tried first; if it
        /// throws, the value is coerced to the property type and retried, accepting a null result
        /// only when the input itself was null. Failure returns false without reporting an error.
        /// On success the item's BeginEdit is called when it is an IEditableObject, and _editing is
        /// set so that a later EndCurrentEdit commits it.
        /// </summary>
        internal bool SetData(int row, int col, object data)
        {
            bool
                ok = false;
            row = RecordIndex(row);
            // object.Item calls Object.Current which forces a change of position, so
            // we use object.List instead
            object
                item = _currencyManager.List[row];
            PropertyDescriptor
                pd = _props[_view.Cols[col].Name];
            // try setting value directly:
            try
            {
                pd.SetValue(item, data);
                ok = true;
            }
            catch {}

            // if it didn't work, convert types and try again:
            if (!ok)
            {
                object
                    cvt = C1.Win.C1FlexGrid.Util.Types.Coerce(data, pd.PropertyType);
                if (cvt != null || data == null)
                {
                    try
                    {
                        _props[_view.Cols[col].Name].SetValue(item, cvt);
                        ok = true;
                    }
                    catch {}
                }
            }

            // if we changed the item, call BeginEdit:
            if (ok)
            {
                IEditableObject iedit = item as IEditableObject;
                if (iedit != null)
                {
                    iedit.BeginEdit();
                }
                _editing = true;
            }

            return ok;
        }
        /// <summary>
        /// On a binding error the error is reported and the previous source and member fields are
        /// put back, so the next SetDataSource compares against them.
        /// </summary>
        internal void SetDataBinding(C1FlexGridBase view, object dataSource, string dataMember)
        {
            _view = view;

            // save original values:
            object
                oldDataSource = _dataSource;
            BindingMemberInfo 
                oldBindingMember = _bindingMember;

            try
            {
                SetDataSource(dataSource, new BindingMemberInfo(dataMember), false);
            }
            catch(Exception x)
            {
                // notify user of error while binding:
                _view.OnGridError(-1, -1, x, true);
                _dataSource = oldDataSource;
                _bindingMember = oldBindingMember;
            }
        }
        /// <summary>
        /// Same recovery as SetDataBinding, restoring only the member.
        /// </summary>
        internal void SetDataMember(C1FlexGridBase view, string newVal)
        {
            _view = view;
            BindingMemberInfo
                oldVal = _bindingMember;

            try
            {
                SetDataSource(_dataSource, new BindingMemberInfo(newVal), false);
            }
            catch (Exception x)
            {
                // notify user of error while binding:
                _view.OnGridError(-1, -1, x, true);
                _bindingMember = oldVal;
            }
        }
        /// <summary>
        /// Replaces the source while keeping the current data member.
        /// </summary>
        internal void SetDataSource(C1FlexGridBase view, object newVal)
        {
            _view = view;
            SetDataSource(newVal, _bindingMember, false);
        }
        /// <summary>
        /// Does work only when the source reference or the member differs, or force is set. The
        /// steps run in order: pending grid edits are finished, the Disposed hook moves to the new
        /// component, the currency manager is fetched, event handlers are swapped, and the grid is
        /// rebuilt or cleared.
        /// </summary>
        protected void SetDataSource(object ds, BindingMemberInfo bm, bool force)
        {
            bool
                dsChanged = ds != _dataSource,
                bmChanged = !_bindingMember.Equals(bm);

            if (dsChanged || bmChanged || force)
            {
                // finish editing:
                if (_view != null)
                {
                    _view.FinishEditing(true);
                }

                // stop listening for events from old data source
                IComponent 
                    comp = _dataSource as IComponent;
                if (comp != null)
                {
                    comp.Disposed -= new EventHandler(DataSourceDisposed);
                }

                // remember new values
                _dataSource = ds;
                _bindingMember = bm;

                // start listening for events on new data source
                comp = _dataSource as IComponent;
                if (comp != null)
                {
                    comp.Disposed += new EventHandler(DataSourceDisposed);
                }

                // get new CurrencyManager
                CurrencyManager
                    cm = null;
                IBindingList
                    bl = null;
                // A null or DBNull source leaves no currency manager, and a non-null source
                // requires _view to be set. The result is cast to CurrencyManager, so a source
                // that BindingContext maps to a PropertyManager throws here; SetDataBinding and
                // SetDataMember catch that.
                if (ds != null && _view.BindingContext != null && ds != Convert.DBNull)
                {
                    cm = (CurrencyManager)_view.BindingContext[ds, bm.BindingMember];
                    bl = cm.List as IBindingList;
                }

                // Old handlers are removed before the new ones are added so that each event
                // reaches this object once.
                if (_currencyManager != cm || _bindingList != bl)
                {
                    // something has changed; update event handlers:
                    if (_bindingList != null && _bindingList.SupportsChangeNotification)
                    {
                        _bindingList.ListChanged -= new ListChangedEventHandler(BindingListChanged);
                    }

                    if (_currencyManager != null)
                    {
                        _currencyManager.PositionChanged -= new EventHandler(PositionChanged);
                        _currencyManager.ItemChanged -= new ItemChangedEventHandler(CurrencyItemChanged);
                    }
                    _currencyManager = cm;
                    _bindingList = bl;
                    if (_currencyManager != null)
                    {
                        _currencyManager.PositionChanged += new EventHandler(PositionChanged);
                        _currencyManager.ItemChanged += new ItemChangedEventHandler(CurrencyItemChanged);
                    }
                    if (_bindingList != null && _bindingList.SupportsChangeNotification)
                    {
                        _bindingList.ListChanged += new ListChangedEventHandler(BindingListChanged);
                    }
                }

                // rebind grid if values have changed
                if (_currencyManager != null && (bmChanged || dsChanged || force))
                {
                    // load new property descriptors
                    _props = _currencyManager.GetItemProperties();

                    // re-build grid:
                    BindGrid();
                }

                // if nothing's bound, clear the content:
                if (_currencyManager == null && _view != null)
                {
                    _view._grid.NotifyViews(GridChangedTypeEnum.GridChanged);
                }
            }
        }
        internal bool Sort(int c1, int c2)
        {
            return Sort(SortFlags.UseColSort, c1, c2);
        }
        /// <summary>
        /// Sorts columns c1..c2 with each column's own Sort flags when order is UseColSort, or with
        /// order for all of them. Byte-array columns, columns with no property of the same name,
        /// and columns with neither Ascending nor Descending are skipped. Returns false only when
        /// the list is not a DataView and cannot sort.
        /// </summary>
        internal bool Sort(SortFlags order, int c1, int c2)
        {
            int
                nCol;

            // sort by DataView:
            DataView
                dv = _bindingList as DataView;
            if (dv != null)
            {
                string
                    sortExpr = string.Empty;
                // A DataView takes a comma-separated sort expression built left to right: Name
                // ascending and Age descending give "Name, Age DESC". With no qualifying column
                // the expression stays empty, which clears the sort.
                for (nCol = c1; nCol <= c2; nCol++)
                {
                    Column
                        col = _view.Cols[nCol];
                    if (col.DataType != typeof(byte[]) && col.Name != null && _props[col.Name] != null)
                    {
                        SortFlags
                            sortColFlags = order == SortFlags.UseColSort ? col.Sort : order;
                        if ((sortColFlags & (SortFlags.Ascending | SortFlags.Descending)) != 0)
                        {
                            if (sortExpr.Length > 0)
                            {
                                sortExpr += ", ";
                            }
                            sortExpr += col.Name;
                            if ((sortColFlags & SortFlags.Descending) != 0)
                            {
                                sortExpr += " DESC";
                            }
                        }
                    }
                }
                dv.Sort = sortExpr;
                return true;
            }

            // sort by IBindingList:
            if (_bindingList == null || !_bindingList.SupportsSorting)
            {
                return false;
            }
            else
            {
                bool
                    sorting = false;
                // IBindingList.ApplySort takes one property per call, so columns are applied right
                // to left and the leftmost qualifying column is applied last. Without any
                // qualifying column the existing sort is removed.
                for (nCol = c2; nCol >= c1; nCol--)
                {
                    Column
                        col = _view._grid._cols[nCol];
                    if (col.DataType != typeof(byte[]) && col.Name != null && _props[col.Name] != null)
                    {
                        SortFlags
                            sortColFlags = order == SortFlags.UseColSort ? col.Sort : order;
                        if ((sortColFlags & (SortFlags.Ascending | SortFlags.Descending)) != 0)
                        {
                            // Ascending wins when both flags are set.
                            ListSortDirection
                                sortDir = (sortColFlags & SortFlags.Ascending) != 0 ? ListSortDirection.Ascending : ListSortDirection.Descending;
                            _bindingList.ApplySort(_props[col.Name], sortDir);
                            sorting = true;
                        }
                    }
                }
                if (!sorting)
                {
                    _bindingList.RemoveSort();
                }

                return true;
            }
        }
        internal void ThrowInvalidAction()
        {
            throw new Exception("Invalid action when bound.");
        }
        /// <summary>
        /// Pushes the selected grid row to the currency manager: the current edit is committed and
        /// the position moved only when the row maps to a record other than the current one.
        /// </summary>
        internal void UpdateCursor()
        {
            // get row index in data
            int 
                curRow = _currencyManager.Position,
                nowRow = RecordIndex(_view.Row);

            // set cursor
            if (nowRow >= 0 && curRow != nowRow)
            {
                try
                {
                    _currencyManager.EndCurrentEdit();
                    _currencyManager.Position = nowRow;
                }
                catch (Exception x)
                {
                    // restore row position to avoid corrupting the grid
                    PositionChanged(this, null);

                    // notify the user
                    _view.OnGridError(_view.Row, _view.Col, x, true);
                }
            }
        }
        /// <summary>
        /// Clears the grid's sort-column marker, then shows the glyph, with its direction, on the
        /// column named after the list's sort property. Returns false and leaves no glyph when the
        /// list can't sort, isn't sorted, has no sort property or has no matching column.
        /// </summary>
        internal bool UpdateSortGlyph()
        {
            GridModel
                m = _view._grid;
            m._mouseSortCol = null;
            // check if bound list supports sorting
            if (_bindingList == null || !_bindingList.SupportsSorting || !_bindingList.IsSorted)
            {
                return false;
            }
            // get sort property
            PropertyDescriptor
                pdSort = _bindingList.SortProperty;
            if (pdSort == null)
            {
                return false;
            }
            // find column that sorted the list:
            Column
                colSort = _view.Cols[pdSort.Name];
            if (colSort == null)
            {
                return false;
            }
            // got it, set it:
            SortFlags
                flgSort = _bindingList.SortDirection == ListSortDirection.Ascending ? SortFlags.Ascending : SortFlags.Descending;
            m.ShowSortAt(flgSort, colSort.Index);
            return true;
        }
    }
    #endregion
}
