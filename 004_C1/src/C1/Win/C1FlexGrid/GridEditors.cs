using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Util;

namespace C1.Win.C1FlexGrid
{
	#region RowColEventArgs

	public delegate void RowColEventHandler(object sender, RowColEventArgs e);

	/// <summary>
	/// Provides the cell of an edit, resize, freeze or autosize event; Cancel stops the action.
	/// </summary>
	public class RowColEventArgs : EventArgs
	{
		public readonly int Row;
		public readonly int Col;
		public bool Cancel;

		public RowColEventArgs(int row, int col)
		{
			Row = row;
			Col = col;
		}
	}

	public delegate void DragRowColEventHandler(object sender, DragRowColEventArgs e);

	#endregion

	#region IGridEditor

	internal interface IGridEditor
	{
		void StartEditing(int row, int col, char key);
		void StartEditing(int row, int col, Point ptMouse, bool dblClick);
		object GetContent();
		bool IsValid();
		void UpdatePosition();
	}

	/// <summary>
	/// Key handling shared by the editors: Escape cancels, Enter, Tab and the arrows that
	/// leave the editor commit and go on to the grid's keyboard handler.
	/// </summary>
	internal static class GridEditorKeys
	{
		internal static bool IsEditorKey(Keys keyData)
		{
			switch (keyData & Keys.KeyCode)
			{
				case Keys.Enter: case Keys.Escape: case Keys.Tab: return true;
			}
			return false;
		}

		// returns true when the key ended the edit
		internal static bool HandleKey(C1FlexGridBase view, KeyEventArgs e, bool leave)
		{
			if (e.KeyCode == Keys.Escape)
				view.FinishEditing(true);
			else if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab || leave)
			{
				if (view.FinishEditing(false)) view._kbdHandler.HandleEditorKey(e);
			}
			else
				return false;
			e.Handled = e.SuppressKeyPress = true;
			return true;
		}
	}

	#endregion

	#region GridEditorTextBox

	/// <summary>
	/// Text editor placed over the cell being edited.
	/// </summary>
	internal class GridEditorTextBox : TextBox, IGridEditor
	{
		C1FlexGridBase _view;
		int _row, _col;

		internal GridEditorTextBox(C1FlexGridBase view)
		{
			_view = view;
			BorderStyle = BorderStyle.None;
		}

		// a typed character replaces the content; other keys edit the current text
		public void StartEditing(int row, int col, char key)
		{
			_row = row;
			_col = col;
			CellStyle cs = new CellStyle(_view.GetStyleDisplay(row, col));
			Font = cs.Font;
			BackColor = cs.BackColor;
			ForeColor = cs.ForeColor;
			Text = key >= ' ' ? key.ToString() : _view._grid.GetDataDisplay(row, col);
			TextAlign = cs.GetEditorAlign(Text);
			UpdatePosition();
			Visible = true;
			Focus();
			if (key >= ' ') SelectionStart = Text.Length;
			else SelectAll();
		}

		public void StartEditing(int row, int col, Point ptMouse, bool dblClick)
		{
			StartEditing(row, col, '\r');
		}

		// an empty text clears a cell of a non-string type
		public object GetContent()
		{
			Type t = _view._grid.GetCellDataType(_row, _col);
			if (Text.Length == 0 && t != null && t != typeof(string)) return DBNull.Value;
			return Text;
		}

		public bool IsValid()
		{
			Type t = _view._grid.GetCellDataType(_row, _col);
			return Text.Length == 0 || t == null || t == typeof(string) || Types.Coerce(Text, t) != null;
		}

		public void UpdatePosition()
		{
			Bounds = _view.GetCellRectEditor(_row, _col);
		}

		protected override bool IsInputKey(Keys keyData)
		{
			return GridEditorKeys.IsEditorKey(keyData) || base.IsInputKey(keyData);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			bool leave = e.KeyCode == Keys.Up || e.KeyCode == Keys.Down ||
				(e.KeyCode == Keys.Left && SelectionStart == 0 && SelectionLength == 0) ||
				(e.KeyCode == Keys.Right && SelectionStart == Text.Length);
			if (!GridEditorKeys.HandleKey(_view, e, leave)) base.OnKeyDown(e);
		}
	}

	#endregion

	#region GridEditorComboBox

	/// <summary>
	/// Drop-down editor: lists the texts of the column's DataMap (storing its keys), the
	/// grid's ComboList ("a|b|c") or the names of an enum.
	/// </summary>
	internal class GridEditorComboBox : ComboBox, IGridEditor
	{
		C1FlexGridBase _view;
		int _row, _col;
		ArrayList _keys = new ArrayList();
		int _start;

		internal GridEditorComboBox(C1FlexGridBase view)
		{
			_view = view;
			DropDownStyle = ComboBoxStyle.DropDownList;
		}

		public void StartEditing(int row, int col, char key)
		{
			_row = row;
			_col = col;
			GridModel g = _view._grid;
			Items.Clear();
			_keys.Clear();
			IDictionary map = g.GetCellDataMap(row, col);
			Type type = g.GetCellDataType(row, col);
			string list = g.GetCellComboList(row, col);
			if (map != null)
			{
				foreach (DictionaryEntry de in map) Add(de.Key, de.Value);
			}
			else if (list != null && list.Length > 0)
			{
				foreach (string s in list.Split('|')) Add(s, s);
			}
			else if (type != null && type.IsEnum)
			{
				foreach (object v in Enum.GetValues(type)) Add(v, v);
			}
			object value = g.GetData(row, col);
			for (int i = 0; i < _keys.Count && value != null; i++)
				if (_keys[i].Equals(value) || _keys[i].ToString() == value.ToString()) SelectedIndex = i;
			_start = SelectedIndex;
			Font = new CellStyle(_view.GetStyleDisplay(row, col)).Font;
			UpdatePosition();
			Visible = true;
			Focus();
		}

		void Add(object key, object text)
		{
			_keys.Add(key);
			Items.Add(text == null ? string.Empty : text.ToString());
		}

		public void StartEditing(int row, int col, Point ptMouse, bool dblClick)
		{
			StartEditing(row, col, '\r');
			DroppedDown = true;
		}

		// the key of the chosen item, or the cell's value when nothing is chosen
		public object GetContent()
		{
			return SelectedIndex >= 0 ? _keys[SelectedIndex] : _view._grid.GetData(_row, _col);
		}

		public bool IsValid()
		{
			return true;
		}

		public void UpdatePosition()
		{
			Bounds = _view.GetCellRectEditor(_row, _col);
		}

		protected override bool IsInputKey(Keys keyData)
		{
			return GridEditorKeys.IsEditorKey(keyData) || base.IsInputKey(keyData);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			if (!GridEditorKeys.HandleKey(_view, e, false)) base.OnKeyDown(e);
		}

		// closing the list on another item ends the edit
		protected override void OnDropDownClosed(EventArgs e)
		{
			base.OnDropDownClosed(e);
			if (SelectedIndex != _start && _view.Editor == this) _view.FinishEditing(false);
		}
	}

	#endregion

	#region Marquee

	/// <summary>
	/// The bar that shows where a dragged, resized or frozen row or column will go.
	/// </summary>
	internal class Marquee
	{
		Control _owner;
		Control _bar;

		internal Marquee(Control owner)
		{
			_owner = owner;
		}

		internal void Reset()
		{
			if (_bar != null) _bar.Visible = false;
		}

		internal void Update(Rectangle rc)
		{
			if (_bar == null)
			{
				_bar = new Control();
				_bar.BackColor = SystemColors.ControlDarkDark;
				_owner.Controls.Add(_bar);
			}
			_bar.Bounds = rc;
			_bar.Visible = true;
			_bar.BringToFront();
		}
	}

	#endregion

	#region GridSelHandler

	/// <summary>
	/// The cursor (row, col) and the other corner of the selection (rowSel, colSel).
	/// </summary>
	internal class GridSelHandler
	{
		C1FlexGridBase _view;
		internal int _row, _col, _rowSel, _colSel;

		internal GridSelHandler(C1FlexGridBase view)
		{
			_view = view;
		}

		internal CellRange GetRange()
		{
			return new CellRange(_view._grid, _row, _col, _rowSel, _colSel);
		}

		internal bool CanExtend()
		{
			switch (_view.SelectionMode)
			{
				case SelectionModeEnum.Cell:
				case SelectionModeEnum.Row:
				case SelectionModeEnum.Column:
					return false;
			}
			return true;
		}

		// X is the column and Y the row
		internal Point GetCursor()
		{
			return new Point(_col, _row);
		}

		// row modes select whole rows, column modes whole columns
		internal bool IsSelected(int row, int col)
		{
			if (_row < 0 || _col < 0) return false;
			SelectionModeEnum m = _view.SelectionMode;
			CellRange rg = GetRange();
			bool rows = m == SelectionModeEnum.Row || m == SelectionModeEnum.RowRange || m == SelectionModeEnum.ListBox;
			bool cols = m == SelectionModeEnum.Column || m == SelectionModeEnum.ColumnRange;
			if (m == SelectionModeEnum.ListBox && _view.Rows[row].Selected) return true;
			return (cols || rg.ContainsRow(row)) && (rows || rg.ContainsCol(col));
		}
	}

	#endregion
}
