/*
 * Base list of row or column objects in display order, with a count of fixed leading items, a
 * count of frozen items after them, and size settings. Reordering or changing settings only clamps
 * the fixed and frozen counts and marks the list dirty. Update later recomputes each item's pixel
 * offset and the last visible index, and GetLastVisible calls it when needed. GetItemAt maps a
 * pixel position to an item index. Setters that change layout notify the grid's views.
 */
using System;
using System.Collections;
using System.ComponentModel;

using C1.Win.C1FlexGrid.Util.Styles;

namespace C1.Win.C1FlexGrid
{
    /// <summary>
    /// A collection of RowCol objects, both rows and columns.
    /// </summary>
    public abstract class RowColCollection : IEnumerable
    {
        /// <summary>
        /// While _dirty is true, item offsets and _lastVisible are stale until Update runs.
        /// </summary>
        internal int _defaultSize;
        internal bool _dirty;
        /// <summary>
        /// _frozen counts items after the _fixed ones; SetDirty clamps both to the item count.
        /// </summary>
        internal int _fixed;
        internal int _frozen;
        internal GridModel _grid;
        internal ArrayList _items;
        internal int _lastVisible;
        internal int _maxSize;
        internal int _minSize;

        protected RowColCollection()
        {
        }

        #region Methods

        internal Style AddStyle()
        {
            return _grid._styles.AddInternal();
        }

        public bool Contains(RowCol item)
        {
            return _items.Contains(item);
        }

        public IEnumerator GetEnumerator()
        {
            return _items.GetEnumerator();
        }

        /// <summary>
        /// Returns -1 for a negative position or an empty list. It returns -100 past the last
        /// item's End, and the last index when pos is at or after that item's Beg. Otherwise a
        /// binary search returns the index whose span [Beg, Beg+SizeDisplay) holds pos. For
        /// example, with Beg values 0, 20, 40 and 60 and size 20, pos 45 checks index 2 first and
        /// returns 2.
        /// </summary>
        internal int GetItemAt(int pos)
        {
            int start = 0;
            int end = _items.Count;
            if (pos < 0 || end == 0) return -1;
            RowCol rc = this[end - 1];
            if (pos > rc.End) return -100;
            if (pos < rc.Beg)
            {
                while (end > start)
                {
                    int i = (start + end) / 2;
                    rc = this[i];
                    int r = rc.Beg;
                    if (r > pos)
                        end = i;
                    else
                        start = i;
                    if (r <= pos && r + rc.SizeDisplay > pos)
                        return i;
                }
                return start;
            }
            return end - 1;
        }

        internal int GetLastVisible()
        {
            if (_dirty) Update();
            return _lastVisible;
        }

        internal Style GetStyle(CellStyleEnum se)
        {
            return _grid._styles[se]._style;
        }

        internal bool IsFixed(int index)
        {
            return index < _fixed;
        }

        internal bool IsFrozen(int index)
        {
            return index < (_fixed + _frozen);
        }

        /// <summary>
        /// An out-of-range indexOld surfaces as the ArrayList's own exception from the indexer.
        /// </summary>
        public virtual void Move(int indexOld, int indexNew)
        {
            if (indexNew == indexOld) return;
            if (indexNew < 0 || indexNew >= _items.Count) 
            {
	            throw new ArgumentException("Cannot move row/column, new index is out of range.");
            }

            RowCol rc = this[indexOld];
            _items.RemoveAt(indexOld);
            _items.Insert(indexNew, rc);
            SetDirty();
        }

        /// <summary>
        /// indexNew is a position in the list after the range is removed. With 5 items, moving
        /// index 0, count 2 to indexNew 3 leaves [2,3,4] and inserts there, giving [2,3,4,0,1], so
        /// the largest allowed indexNew is Count - count.
        /// </summary>
        public virtual void MoveRange(int index, int count, int indexNew)
        {
            if (index == indexNew || count < 1) return;
            if (index + count > _items.Count) throw new ArgumentException("Bad arguments in MoveRange command (index+count > list size)");
            if (indexNew < 0 || indexNew > (_items.Count - count)) throw new ArgumentException("Bad arguments in MoveRange command (indexNew is out of range)");

            ArrayList list = new ArrayList(count);
            for (int i = 0; i < count; i++)
            {
               list.Add(_items[index + i]);
            }
            _items.RemoveRange(index, count);
            _items.InsertRange(indexNew, list);
            SetDirty();
        }

        /// <summary>
        /// -1 for every coordinate means no particular cell range.
        /// </summary>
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
            if (_grid != null) _grid.NotifyViews(action, r1, c1, r2, c2);
        }

        /// <summary>
        /// Clamps so fixed plus frozen never exceeds the item count. For example, with 10 items,
        /// Fixed 2 and Frozen 20 becomes Frozen 8, and Fixed 12 becomes 10 with Frozen 0.
        /// </summary>
        internal void SetDirty()
        {
            if (_fixed < 0) _fixed = 0;
            if (_fixed > _items.Count) _fixed = _items.Count;

            if (_frozen < 0) _frozen = 0;
            if (_frozen > _items.Count - _fixed) _frozen = _items.Count - _fixed;

            _dirty = true;
        }

        /// <summary>
        /// Each item's offset is the sum of SizeDisplay over visible items before it. Hidden items
        /// get an offset but add nothing, so sizes 20, hidden, 30 give offsets 0, 20, 20. With
        /// every item hidden, _lastVisible is -1.
        /// </summary>
        internal virtual void Update()
        {
            if (!_dirty) return;
            int offset = 0;
            RowCol rc = null;
            foreach (RowCol item in _items)
            {
                item._offset = offset;
                if ((item._flags & RowColFlags.Hidden) == RowColFlags.None)
                {
                    offset += item.SizeDisplay;
                    rc = item;
                }
            }
            _lastVisible = rc == null ? -1 : rc.Index;
            _dirty = false;
        }

        #endregion Methods

        #region Properties

        public virtual int Count
        {
            get
            {
                return _items.Count;
            }
            set
            {
                // Setting the count is only possible through an override in a derived collection.
                throw new ApplicationException("Cannot set in base class.");
            }
        }

        public int DefaultSize
        {
            get
            {
                return _defaultSize;
            }
            set
            {
                if (_defaultSize == value) return; //nothing changed.
                // Negative sizes are stored as 0.
                if (value < 0) value = 0;
                _defaultSize = value;
                SetDirty();
                NotifyViews(GridChangedTypeEnum.GridChanged);
            }
        }

        [DefaultValue(1)]
        public virtual int Fixed
        {
            get
            {
                return _fixed;
            }
            set
            {
                if (_fixed == value) return; //nothing changed.
                // The value is stored as given and may then be clamped by SetDirty, so reading it
                // back can return a smaller number.
                _fixed = value;
                SetDirty();
                NotifyViews(GridChangedTypeEnum.LayoutChanged);
            }
        }

        [DefaultValue(1)]
        public virtual int Frozen
        {
            get
            {
                return _frozen;
            }
            set
            {
                if (_frozen == value) return; //nothing changed.
                _frozen = value;
                SetDirty();
                NotifyViews(GridChangedTypeEnum.LayoutChanged);
            }
        }

        internal RowCol this[int index]
        {
            get
            {
                return (RowCol)_items[index];
            }
        }

        [DefaultValue(0)]
        public int MaxSize
        {
            get
            {
                return _maxSize;
            }
            set
            {
                if (_maxSize == value) return; //nothing changed.
                _maxSize = value;
                SetDirty();
                NotifyViews(GridChangedTypeEnum.GridChanged);
            }
        }

        [DefaultValue(0)]
        public int MinSize
        {
            get
            {
                return _minSize;
            }
            set
            {
                if (_minSize == value) return; //nothing changed.
                _minSize = value;
                SetDirty();
                NotifyViews(GridChangedTypeEnum.GridChanged);
            }
        }

        #endregion Properties
    }
}
