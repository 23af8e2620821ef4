using System;
using System.Collections;
using C1.Win.C1FlexGrid.Util.Styles;

namespace C1.Win.C1FlexGrid
{
	#region RowCol

	/// <summary>
	/// Base class of Row and Column: size, position, visibility and the Allow* switches.
	/// </summary>
	public abstract class RowCol
	{
		internal RowColCollection _coll;
		internal RowColFlags _flags;
		internal int _offset;
		internal int _dataIndex;
		internal Style _style;
		internal object _userData;
		internal int _size = -1;		// -1 uses the collection's DefaultSize

		/// <summary>
		/// Gets the position of the item in its collection (-1 when detached).
		/// </summary>
		public virtual int Index
		{
			get { return _coll == null ? -1 : _coll._items.IndexOf(this); }
		}

		public virtual bool Selected
		{
			get { return (_flags & RowColFlags.Selected) != 0; }
			set
			{
				if (Selected == value) return;
				SetFlags(RowColFlags.Selected, value);
				if (_coll != null) _coll.NotifyViews(GridChangedTypeEnum.RepaintGrid);
			}
		}

		/// <summary>
		/// Clears the item; the content of cells is cleared by Row.
		/// </summary>
		public virtual void Clear(ClearFlags clear)
		{
		}

		/// <summary>
		/// Gets or sets the size in pixels; -1 means the collection's default size.
		/// </summary>
		public int Size
		{
			get { return _size; }
			set
			{
				if (_size == value) return;
				_size = value;
				Changed();
			}
		}

		/// <summary>
		/// Gets or sets the size shown on the screen: 0 when hidden, else the size clamped
		/// to the collection's MinSize and MaxSize.
		/// </summary>
		public int SizeDisplay
		{
			get
			{
				if ((_flags & (RowColFlags.Hidden | RowColFlags.Invisible)) != 0 || _coll == null)
					return 0;
				int size = _size < 0 ? _coll._defaultSize : _size;
				if (_coll._minSize > 0 && size < _coll._minSize) size = _coll._minSize;
				if (_coll._maxSize > 0 && size > _coll._maxSize) size = _coll._maxSize;
				return size;
			}
			set { Size = value; }
		}

		public int Beg
		{
			get
			{
				if (_coll != null) _coll.Update();
				return _offset;
			}
		}

		public int End
		{
			get { return Beg + SizeDisplay; }
		}

		public bool Visible
		{
			get { return (_flags & RowColFlags.Invisible) == 0; }
			set
			{
				if (Visible == value) return;
				SetFlags(RowColFlags.Invisible, !value);
				Changed();
			}
		}

		public bool AllowMerging { get; set; }
		public bool AllowResizing { get; set; } = true;
		public bool AllowDragging { get; set; } = true;
		public bool AllowEditing { get; set; } = true;

		internal RowCol Detach()
		{
			_coll = null;
			return this;
		}

		internal void SetFlags(RowColFlags flags, bool on)
		{
			if (on) _flags |= flags;
			else _flags &= ~flags;
		}

		// offsets change with the size or visibility of any item
		void Changed()
		{
			if (_coll == null) return;
			_coll.SetDirty();
			_coll.NotifyViews(GridChangedTypeEnum.LayoutChanged);
		}
	}

	#endregion

	#region Column

	/// <summary>
	/// Represents a column in the grid.
	/// </summary>
	public class Column : RowCol
	{
		internal string _name;

		/// <summary>
		/// dataIndex is the slot of this column in each row's cell lists.
		/// </summary>
		internal Column(ColumnCollection coll, int dataIndex)
		{
			_coll = coll;
			_dataIndex = dataIndex;
		}

		/// <summary>
		/// Gets or sets the text shown in the first fixed row.
		/// </summary>
		public string Caption
		{
			get
			{
				GridModel g = _coll == null ? null : _coll._grid;
				return g != null && g._rows._fixed > 0 ? g.GetDataDisplay(0, Index) : string.Empty;
			}
			set
			{
				GridModel g = _coll == null ? null : _coll._grid;
				if (g != null && g._rows._fixed > 0) g.SetData(0, Index, value, false);
			}
		}

		public string Name
		{
			get { return _name; }
			set { _name = value; }
		}

		public Type DataType { get; set; }

		/// <summary>
		/// Gets or sets the dictionary whose values are shown for the keys stored in the column.
		/// </summary>
		public IDictionary DataMap
		{
			get { return _dataMap; }
			set
			{
				_dataMap = value;
				if (_coll != null) _coll.NotifyViews(GridChangedTypeEnum.RepaintGrid);
			}
		}
		IDictionary _dataMap;

		public SortFlags Sort { get; internal set; }

		public bool AllowSorting { get; set; } = true;

		public int Width
		{
			get { return Size; }
			set { Size = value; }
		}

		public int WidthDisplay
		{
			get { return SizeDisplay; }
		}

		public int Left
		{
			get { return Beg; }
		}

		public int Right
		{
			get { return End; }
		}

		/// <summary>
		/// Builds "Key:Value;" pairs for the column's settings, the format ParseString reads.
		/// </summary>
		internal string BuildString(bool includeDefault)
		{
			string s = string.Empty;
			if (_name != null) s += "Name:\"" + _name + "\";";
			string caption = Caption;
			if (caption.Length > 0) s += "Caption:\"" + caption + "\";";
			if (_size >= 0 || includeDefault) s += "Width:" + (_size < 0 ? _coll._defaultSize : _size) + ";";
			if (!Visible || includeDefault) s += "Visible:" + Visible + ";";
			if (!AllowEditing || includeDefault) s += "AllowEditing:" + AllowEditing + ";";
			if (DataType != null) s += "DataType:" + DataType.FullName + ";";
			return s;
		}

		internal void ParseString(string str)
		{
			foreach (string item in str.Split(';'))
			{
				int i = item.IndexOf(':');
				if (i < 0) continue;
				string val = item.Substring(i + 1).Trim().Trim('"');
				switch (item.Substring(0, i).Trim())
				{
					case "Name": Name = val; break;
					case "Caption": Caption = val; break;
					case "Width": Width = int.Parse(val); break;
					case "Visible": Visible = bool.Parse(val); break;
					case "AllowEditing": AllowEditing = bool.Parse(val); break;
					case "DataType": DataType = Type.GetType(val); break;
				}
			}
		}
	}

	#endregion
}
