using System;

namespace C1.Win.C1FlexGrid
{
	/// <summary>
	/// Arguments of the <see cref="C1FlexGrid.Changed"/> event.
	/// </summary>
	public class GridChangedEventArgs : EventArgs
	{
		/// <summary>
		/// The first column of the changed range, -1 if all grid update
		/// </summary>
		public readonly int c1;
		/// <summary>
		/// The last column of the changed range.
		/// </summary>
		public readonly int c2;
		/// <summary>Use this field to determine the type of changes that occurred in the Grid.
		/// See for <see cref="GridChangedTypeEnum"/> details.</summary>
		/// <seealso cref="GridChangedTypeEnum"/>
		public readonly GridChangedTypeEnum GridChangedType;
		/// <summary>
		/// The first row of the changed range,  -1 if all grid update.
		/// </summary>
		public readonly int r1;
		/// <summary>
		/// The last row of the changed range.
		/// </summary>
		public readonly int r2;

		// all grid update
		internal GridChangedEventArgs(GridChangedTypeEnum changedType)
		{
			// All four bounds are -1, so no range field names a real row or column.
			c1 = c2 = r1 = r2 = -1;
			this.GridChangedType = changedType;
		}

		// cell update
		internal GridChangedEventArgs(GridChangedTypeEnum changedType, int row, int col)
		{
			r1 = row;
			c1 = col;
			// A single-cell change leaves r2 and c2 at -1. Read r1 first: -1 there means the whole
			// grid, while -1 only in r2 means one cell.
			r2 = c2 = -1;
			this.GridChangedType = changedType;
		}
		/// <summary>
		/// The bounds are copied as given, with no ordering or clamping, so row1 may be greater
		/// than row2.
		/// </summary>
		internal GridChangedEventArgs(GridChangedTypeEnum changedType, int row1, int col1, int row2, int col2)
		{
			r1 = row1;
			c1 = col1;
			r2 = row2;
			c2 = col2;
			this.GridChangedType = changedType;
		}
	}

	/// <summary>
	/// Arguments of the <see cref="C1FlexGrid.SortColumn"/> event.
	/// </summary>
	public class SortColEventArgs : EventArgs
	{
		/// <summary>
		/// Whether to cancel sorting
		/// </summary>
		public bool Cancel;

		/// <summary>
		/// The column being sorted.
		/// </summary>
		public readonly int Col;

		/// <summary>
		/// Whether to sort the grid or not. Default is false
		/// </summary>
		public bool Handled;

		/// <summary>
		/// The sorting order (e.g. Ascending/Descending).
		/// </summary>
		public SortFlags Order;

		/// <summary>
		/// Cancel and Handled both start false. Order stays writable, so a handler may change the
		/// sort direction.
		/// </summary>
		internal SortColEventArgs(int col, SortFlags order){
			this.Col = col;
			this.Order = order;
			this.Cancel = false;
			this.Handled = false;
		}
	}

	/// <summary>
	/// Arguments of the <see cref="C1FlexGrid.DragRowCol"/> event.
	/// </summary>
	public class DragRowColEventArgs : EventArgs
	{
		/// <summary>
		/// Whether to cancel drag operation
		/// </summary>
		public bool Cancel;

		/// <summary>
		/// Which column will be moved if accepted.
		/// </summary>
		public readonly int Col;

		/// <summary>
		/// Set to new position if drag operation is accepted.
		/// </summary>
		public int Position;

		/// <summary>
		/// Which row will be moved if accepted.
		/// </summary>
		public readonly int Row;

		/// <summary>
		/// Position starts at the proposed drop point. A handler may overwrite it, but Row and Col
		/// stay fixed.
		/// </summary>
		internal DragRowColEventArgs(int row, int col, int position){
			this.Row = row;
			this.Col = col;
			this.Position = position;
			this.Cancel = false;
		}
	}
}
