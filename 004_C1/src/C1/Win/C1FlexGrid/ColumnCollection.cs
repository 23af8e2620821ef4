using System;
using System.Collections;
using System.ComponentModel;

namespace C1.Win.C1FlexGrid
{
	/// <summary>
	/// Represents a collection of <see cref="Column"/> objects.
	/// </summary>
	public class ColumnCollection : RowColCollection
	{
		#region Private internals
		/// <summary>
		/// Column definition string from the designer constructors; it is only stored here, and is
		/// null when the grid builds the collection.
		/// </summary>
		internal string _colDef = null;		// pending col definitions for designer
		#endregion

		#region Constructors
		/// <summary>
		/// Initializes a new instance of the ColumnCollection class.
		/// </summary>
		internal ColumnCollection(GridModel grid, int nItems, int nFixed, int defaultSize)
		{
			// The owning grid is known here. The designer constructors leave it null until the
			// collection is attached.
			_grid = grid;
			_fixed = nFixed;
			_defaultSize = defaultSize;
			// -1 marks the last visible column as not yet computed.
			_lastVisible = -1;
			_items = new ArrayList(nItems);
			// Each new column gets its position as its second argument. In a fresh collection the
			// positions are 0..nItems-1.
			for (int i=0; i<nItems; i++)
				_items.Add(new Column(this, i));
			// Cached layout is invalidated so it is recomputed on first use.
			SetDirty();
		}
		/// <summary>
		/// ColumnCollection constructor used by grid designer to initialize columns.
		/// </summary>
		/// <param name="nItems">The number of columns initialized in the collection.</param>
		/// <param name="nFixed">The number of fixed columns.</param>
		/// <param name="szMin">Minimum width of columns</param>
		/// <param name="szMax">Maximum width of columns</param>
		/// <param name="szDefault">Default width of columns</param>
		/// <param name="colDefs">String representation of column specifics</param>
		public ColumnCollection(int nItems, int nFixed, int szMin, int szMax, int szDefault, string colDefs)
		{
			// these get updated when we attach to a grid
			_grid = null;

			_fixed = nFixed;
			_frozen = 0;
			_minSize = szMin;
			_maxSize = szMax;
			_defaultSize = szDefault;
			_lastVisible = -1;
			_items = new ArrayList(nItems);
			for (int i=0; i<nItems; i++)
				_items.Add(new Column(this, i));
			_colDef = colDefs;
			SetDirty();
		}
		/// <summary>
		/// ColumnCollection constructor used by grid designer to initialize columns.
		/// </summary>
		/// <param name="nItems">The number of columns initialized in the collection</param>
		/// <param name="nFixed">The number of fixed columns.</param>
		/// <param name="nFrozen">The number of frozen columns.</param>
		/// <param name="szMin">Minimum width of columns</param>
		/// <param name="szMax">Maximum width of columns</param>
		/// <param name="szDefault">Default width of columns</param>
		/// <param name="colDefs">String representation of column specifics</param>
		public ColumnCollection(int nItems, int nFixed, int nFrozen, int szMin, int szMax, int szDefault, string colDefs)
		{
			// these get updated when we attach to a grid
			_grid = null;

			_fixed = nFixed;
			_frozen = nFrozen;
			_minSize = szMin;
			_maxSize = szMax;
			_defaultSize = szDefault;
			_lastVisible = -1;
			_items = new ArrayList(nItems);
			for (int i=0; i<nItems; i++)
				_items.Add(new Column(this, i));
			_colDef = colDefs;
			SetDirty();
		}
		#endregion

		#region Operations

		/// <summary>
		/// Appends a Column.
		/// </summary>
		/// <returns>The Column added to the ColumnCollection.</returns>
		public Column Add()
		{
			// Appending is an insert at Count, so it sends the same ColAdded notification as
			// Insert.
			return Insert(this.Count);
		}
		/// <summary>
		/// Format is "index{columnString}\t" per column, e.g. "0{...}\t3{...}\t". Columns whose
		/// string is empty are skipped. Indices are positions, so ParseString must run against the
		/// same column order.
		/// </summary>
		internal string BuildString(bool includeDefault)
		{
			string str = string.Empty;
			for (int i=0; i<this.Count; i++)
			{
				Column c = this[i];
				string colStr = c.BuildString(includeDefault);
				if (colStr != null && colStr.Length > 0)
					str += i.ToString() + "{" + colStr + "}\t";
			}
			return str;
		}
		/// <summary>
		/// Returns a ColumnCollection containing the columns that are marked as selected.
		/// </summary>
		/// <returns>A new <see cref="ColumnCollection"/>.</returns>
		public ColumnCollection GetSelection()
		{
			// The selected Column objects are added by reference, not copied. They still belong to
			// this collection.
			ArrayList selCols = new ArrayList();
			foreach (Column c in _items)
				if (c.Selected)
					selCols.Add(c);
			// The result is built with no columns and no fixed columns, then its item list is
			// replaced by the selection.
			ColumnCollection cols = new ColumnCollection(_grid, 0, 0, _defaultSize);
			cols._items = selCols;
			return cols;
		}
		/// <summary>
		/// Inserts a Column into the ColumnCollection.
		/// </summary>
		/// <param name="index">The position at which to insert the Column.</param>
		public Column Insert(int index)
		{
			// The new column gets the count before insertion, not its position. Example: inserting
			// at 1 into 4 columns passes 4.
			_items.Insert(index, new Column(this, this.Count));
			SetDirty();
			NotifyViews(GridChangedTypeEnum.ColAdded, -1, index);
			return this[index];
		}
		/// <summary>
		/// Inserts a range of Columns into the ColumnCollection.
		/// </summary>
		/// <param name="index">The position at which to insert the Columns.</param>
		/// <param name="count">The number of columns to insert.</param>
		public void InsertRange(int index, int count)
		{
			// Every column is inserted at the same index, so each one pushes the previous one
			// right. Count grows on each pass, so each gets a different value.
			for (int i=0; i<count; i++)
				_items.Insert(index, new Column(this, this.Count));
			SetDirty();
			// Unlike Insert, the index goes in the first position argument and -1 in the second.
			NotifyViews(GridChangedTypeEnum.ColAdded, index, -1);
		}

		/// <summary>
		/// Moves a Column to the specified position.
		/// </summary>
		/// <param name="indexOld">Current location.</param>
		/// <param name="indexNew">New location.</param>
		public override void Move(int indexOld, int indexNew)
		{
			// Views are notified only after the base move has reordered the items.
			base.Move(indexOld, indexNew);
			NotifyViews(GridChangedTypeEnum.ColMoved, -1, indexOld, -1, indexNew);
		}
		/// <summary>
		/// Moves a range of Columns to the specified position.
		/// </summary>
		/// <param name="index">Current location.</param>
		/// <param name="count">Number (count) of Columns.</param>
		/// <param name="indexNew">New location.</param>
		public override void MoveRange(int index, int count, int indexNew)
		{
			// The notification carries the first index and the destination, not the count.
			base.MoveRange(index, count, indexNew);
			NotifyViews(GridChangedTypeEnum.ColMoved, -1, index, -1, indexNew);
		}
		internal bool ParseString(string str)
		{
			while (true)
			{
				// Each segment is "index{text}", found by the first '{' and first '}'. The loop
				// stops when either brace is missing, so trailing text is ignored.
				int posOpen = str.IndexOf('{');
				int posClose = str.IndexOf('}');
				if (posOpen < 0 || posClose < 0)
					break;
				int i = -1;
				try
				{ i = int.Parse(str.Substring(0, posOpen).Trim()); }
				catch {}
				// Out-of-range indices are skipped as well. The method returns true whatever was
				// skipped.
				if (i >= 0 && i < this.Count)
				{
					string s = str.Substring(posOpen + 1, posClose - posOpen - 1).Trim();
					this[i].ParseString(s);
				}
				str = str.Substring(posClose + 1);
			}
			SetDirty();
			return true;
		}
		/// <summary>
		/// Removes the specified Column.
		/// </summary>
		/// <param name="index">The Column to remove.</param>
		public Column Remove(int index)
		{
			Column col = this[index];
			RemoveAt(index);
			SetDirty();
			NotifyViews(GridChangedTypeEnum.ColRemoved, -1, index);
			return col.Detach() as Column;
		}
		// doesn't do any type checking, update views, etc.
		internal void RemoveAt(int index)
		{
			// The data index is read before anything is removed, because it locates this column's
			// slot in each row's cell lists.
			int physInd = (this[index] as Column)._dataIndex;
			// update row data if attached to view
			if (_grid != null)
			{
				foreach (Row r in _grid._rows)
				{
					ArrayList cd = r._cellData;
					// Rows whose lists are null or shorter than the slot are left alone.
					if (cd != null && cd.Count > physInd)
						cd.RemoveAt(physInd);
					cd = r._cellInfo;
					if (cd != null && cd.Count > physInd)
						cd.RemoveAt(physInd);
				}
			}
			// update my column indices
			foreach (Column c in _items)
				if (c._dataIndex > physInd)
					c._dataIndex--;
			// The column leaves the list last, after its data index has been used.
			_items.RemoveAt(index);
		}
		/// <summary>
		/// Removes a range of Columns.
		/// </summary>
		/// <param name="index">The first Column to remove.</param>
		/// <param name="count">The number of columns to remove.</param>
		public void RemoveRange(int index, int count)
		{
			// The list closes up after each removal, so the same index is removed count times.
			for (int i=0; i<count; i++)
			{
				RowCol rc = (RowCol)_items[index];
				// This path removes row cell data and updates data indices through RemoveAt,
				// then detaches each column.
				RemoveAt(index);
				rc.Detach();
			}
			SetDirty();
			NotifyViews(GridChangedTypeEnum.ColRemoved, index, -1);
		}
		#endregion		

		#region Public properties

		/// <summary>
		/// Gets or sets the number of columns in the ColumnCollection.
		/// </summary>
		[DefaultValue(10)]
		public override int Count
		{
			get { return _items.Count; }
			set
			{
				// Zero is accepted and empties the collection.
				if (value < 0)
					throw new ArgumentException("Number of Columns must be positive");
				int nOld = _items.Count;
				if (value > nOld)
				{
					// column count has increased, so create and set some new columns
					for (int i=nOld; i<value; i++)
						_items.Add(new Column(this, i));
					SetDirty();
					NotifyViews(GridChangedTypeEnum.ColAdded);
				}
				if (value < nOld)
				{
					// column count has decreased, so remove some columns
					while (value < nOld)
					{
						// Shrinking removes from the end through RemoveAt, so row cell data is
						// trimmed too.
						RemoveAt(nOld-1);
						nOld--;
					}
					SetDirty();
					NotifyViews(GridChangedTypeEnum.ColRemoved);
				}
			}
		}
		/// <summary>
		/// Gets or sets the number of fixed columns on the left of the control.
		/// </summary>
		/// <remarks>
		/// Setting <see cref="Fixed"/> to a nonzero value keeps the columns visible at the 
		/// left of the control while the rest of the grid scrolls horizontally.
		/// <para>Fixed columns are usually used for titles, but they can also be used to 
		/// display data.</para>
		/// </remarks>
		public override int Fixed
		{
			get { return _fixed; }
			set
			{
				// This setter reads the grid's binding state, so it needs an attached grid.
				if (_grid.IsDataBound())
				{
					// data bound grids insert or remove columns to change the fixed count
					while (value > _fixed) { _fixed++; Insert(_fixed-1); }
					// Decrementing first makes Remove take the last fixed column.
					while (value < _fixed) { _fixed--; Remove(_fixed); }
				}
				else
				{
					base.Fixed = value;
				}
			}
		}
		/// <summary>
		/// Returns a <see cref="Column"/> in the collection.
		/// </summary>
		public Column this[int index]
		{
			get { return _items[index] as Column; }
		}
		/// <summary>
		/// Returns a Column with the specified name.
		/// </summary>
		/// <returns>
		/// The column with the specified name. If the Column does not exist, this
		/// method returns a null reference (Nothing in Visual Basic).
		/// </returns>
		public Column this[string name]
		{
			get
			{
				// Names match case-insensitively. The first match wins, and no match returns null.
				foreach (Column c in _items)
					if (string.Compare(name, c.Name, true) == 0)
						return c;
				return null;
			}
		}
		#endregion
	}
}
