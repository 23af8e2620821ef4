/*
 * Value sets for grid change notices, cursor moves, cell styles and alignment, hit tests,
 * selection, merging, sorting, outline trees, editors, borders and clearing, plus internal
 * alignment enums in a nested namespace. Enums marked Flags are bit sets that are combined with |
 * and tested with &. The others are plain choices, and their order matters where code indexes by
 * them.
 */
using System;

namespace C1.Win.C1FlexGrid
{
	// Enumerations of the grid, with the members that the grid and its callers use.

	public enum GridChangedTypeEnum
	{
		/// <summary>
		/// GridModel.NotifyViews passes these to the view's OnGridChanged together with a cell
		/// range; whole-grid notices carry -1 for every bound.
		/// </summary>
		RowAdded, RowMoved, RowRemoved, RowSelected, ColAdded, ColMoved, ColRemoved,
		RepaintGrid, RepaintCell, GridChanged, LayoutChanged, EnsureVisible, Select,
		BeforeCollapse, AfterCollapse
	}

	internal enum MoveCursorEnum
	{
		None, Up, Down, Left, Right, Next, Previous, PageUp, PageDown, Home, End, TopLeft, BottomRight,
		CellUp, CellDown, CellLeft, CellRight, CellNext, CellPrev
	}

	[Flags]
	public enum StyleElementFlags
	{
		None = 0, Font = 1, BackColor = 2, ForeColor = 4, Margins = 8, TextAlign = 16, TextEffect = 32,
		/// <summary>
		/// All is 2047, the sum of the eleven single-bit members from Font (1) to Border (1024).
		/// </summary>
		ImageAlign = 64, ImageSpacing = 128, Trimming = 256, WordWrap = 512, Border = 1024, All = 2047
	}

	public enum TextAlignEnum
	{
		LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom,
		RightTop, RightCenter, RightBottom, GeneralTop, GeneralCenter, GeneralBottom
	}

	public enum HitTestTypeEnum
	{
		None, Cell, ColumnHeader, RowHeader, ColumnResize, RowResize, ColumnFreeze, RowFreeze,
		Checkbox, EditButton, OutlineBar, OutlineTree
	}

	// the order matches the built-in styles created by CellStyleCollection
	public enum CellStyleEnum
	{
		Normal, Alternate, Fixed, Highlight, Focus, Search, Frozen, EmptyArea, GrandTotal, Subtotal0
	}

	public enum NodeTypeEnum
	{
		Root, Parent, FirstChild, LastChild, FirstSibling, LastSibling, NextSibling, PreviousSibling
	}

	public enum SelectionModeEnum
	{
		/// <summary>
		/// Cell, Row and Column modes keep a selection that cannot be extended; ListBox also counts
		/// rows whose own Selected flag is on.
		/// </summary>
		Default, Cell, CellRange, Row, RowRange, ListBox, Column, ColumnRange
	}

	public enum AllowMergingEnum
	{
		None, Spill, Nodes, FixedOnly, RestrictRows, RestrictCols, RestrictAll
	}

	public enum NodeMoveEnum
	{
		In, Out, Up, Down, First, Last, ChildOf
	}

	internal enum EditorTypeEnum
	{
		None, TextBox, DropDown, PopUp, PopEdit, Checkbox, ToggleText
	}

	// Invisible is the Visible property; Hidden is set by collapsed nodes
	[Flags]
	internal enum RowColFlags
	{
		/// <summary>
		/// Hidden and Invisible both make a row or column take zero display size.
		/// </summary>
		None = 0, Hidden = 1, Collapsed = 2, IsNode = 4, Selected = 8, Invisible = 16
	}

	public enum AllowResizingEnum
	{
		Columns, Rows, Both, RowsUniform, BothUniform
	}

	[Flags]
	public enum SortFlags
	{
		/// <summary>
		/// GridRowComparer negates comparisons when Descending is set, and UseColSort passed alone
		/// makes it read each column's own Sort value instead.
		/// </summary>
		None = 0, Ascending = 1, Descending = 2, UseColSort = 4
	}

	[Flags]
	internal enum AutoSizeFlags
	{
		None = 0, IgnoreHidden = 1, IgnoreMerged = 2, SameSize = 4
	}

	// None means the cell shows no check box
	public enum CheckEnum
	{
		/// <summary>
		/// When a Boolean cell is set from this enum, Checked and TSChecked both store true.
		/// </summary>
		None, Checked, Unchecked, TSChecked
	}

	public enum KeyActionEnum
	{
		None, MoveDown, MoveAcross
	}

	public enum AllowDraggingEnum
	{
		None, Columns, Rows, Both
	}

	public enum AllowFreezingEnum
	{
		None, Columns, Rows, Both
	}

	public enum AllowSortingEnum
	{
		None, SingleColumn
	}

	[Flags]
	internal enum TreeStyleFlags
	{
		/// <summary>
		/// There is no zero member; a zero value means no tree style, which TreeWidth reports as
		/// zero width.
		/// </summary>
		ButtonBar = 1, Symbols = 2
	}

	public enum HighLightEnum
	{
		Never, Always, WithFocus
	}

	public enum FocusRectEnum
	{
		None, Light
	}

	[Flags]
	public enum ClearFlags
	{
		Content = 1
	}

	public enum DrawCellFlags
	{
		All
	}

	public enum ImageAlignEnum
	{
		NearNear
	}

	public enum TextEffectEnum
	{
		Normal
	}

	// 0 means no search
	internal enum AutoSearchEnum
	{
		None, FromCursor, FromTop
	}

	internal enum ShowButtonsEnum
	{
		WhenEditing
	}

	internal enum SubtotalPositionEnum
	{
		AboveData
	}

	public enum BorderStyleEnum
	{
		None, Flat, Double, Raised, Inset, Groove, Fillet
	}

	public enum BorderDirEnum
	{
		Both, Horizontal, Vertical
	}

	[Flags]
	public enum EditFlags
	{
		None = 0, AutoSearch = 1, MultiCheck = 2
	}
}

namespace C1.Win.C1FlexGrid.Util.Styles
{
	internal enum AlignHorzEnum
	{
		General, Near, Center, Far
	}

	internal enum AlignVertEnum
	{
		Top, Center, Bottom
	}

	// same values as the public ImageAlignEnum and TextEffectEnum
	internal enum AlignImageEnum
	{
		NearNear
	}

	internal enum TextEffectEnum
	{
		Normal
	}

	internal enum RenderFlags
	{
		All
	}
}
