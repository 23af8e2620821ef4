/*
 * Decides how a grid cell is edited and runs that edit from start to finish. GetEditorType
 * classifies a cell from its check state, combo list, data map, data type and format. The
 * StartEditing overloads then either act at once (toggle a check, flip a bool, raise a cell button
 * click) or go through CreateEditor to reuse a hidden text box or combo box child and hand it the
 * key or mouse point. While _editor is non-null an edit is active. FinishEditing validates through
 * the view, reads the content, hides the control and writes the value back, and focus leaving the
 * editor also calls it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using C1.Win.C1FlexGrid.Util.Styles;
using C1.Util;
using C1.Util.Win;
using C1.Win.C1FlexGrid.Util.BaseControls;

namespace C1.Win.C1FlexGrid
{
    internal class GridEditHandler
    {
        /// <summary>
        /// _comboBox and _textBox keep their controls once created so later edits reuse them;
        /// _editor points at whichever one is in use and is null when no edit is active.
        /// </summary>
        internal IGridEditor _comboBox;
        internal IGridEditor _editor;
        internal IGridEditor _textBox;
        /// <summary>
        /// Cell being edited, set by CreateEditor and read back by FinishEditing when the value is
        /// written.
        /// </summary>
        internal int _row, _col;
        internal C1FlexGridBase _view;

        internal GridEditHandler(C1FlexGridBase view)
        {
            _view = view;
        }

        #region Methods

        /// <summary>
        /// Any edit in progress is finished before the editor is switched, and mouse state is
        /// reset. Only TextBox, PopEdit and DropDown select an editor here; for other types _editor
        /// keeps whatever FinishEditing left in it.
        /// </summary>
        internal virtual bool CreateEditor(int row, int col)
        {
            EditorTypeEnum editType = GetEditorType(row, col);
            if (editType == EditorTypeEnum.None) return false;

            FinishEditing(false);
            _view._mouseHandler.ResetMouse();
            
            switch (editType)
            {
                case EditorTypeEnum.PopEdit:
                case EditorTypeEnum.TextBox:
                    if (_textBox == null)
                    {
                        // The control starts hidden and is added to the view's children so the
                        // editor's own StartEditing can show it later. Its LostFocus handler ends
                        // the edit.
                        Control child1 = new GridEditorTextBox(_view);
                        child1.Visible = false;
                        _view.Controls.Add(child1);
                        child1.LostFocus += new EventHandler(Editor_LostFocus);
                        _textBox = (IGridEditor)child1;
                    }
                    _editor = _textBox;
                    break;
                case EditorTypeEnum.DropDown:
                    if (_comboBox == null)
                    {
                        Control child1 = new GridEditorComboBox(_view);
                        child1.Visible = false;
                        _view.Controls.Add(child1);
                        child1.LostFocus += new EventHandler(Editor_LostFocus);
                        _comboBox = (IGridEditor)child1;
                    }
                    _editor = _comboBox;
                    break;
            }
            _row = row;
            _col = col;
            return _editor != null;
        }

        /// <summary>
        /// The edit ends, without cancelling, only if the editor control itself no longer has
        /// focus. With no active editor the cast yields null and nothing happens.
        /// </summary>
        internal void Editor_LostFocus(object sender, EventArgs e)
        {
            Control ctl = _editor as Control;
            if (ctl != null && !ctl.Focused)
            {
                FinishEditing(false);
            }
        }

        /// <summary>
	    /// Updates the content and ends the active edit.
	    /// </summary>
	    /// <param name="cancel"></param>
        /// <returns>False if an ValidateEdit event was defered.</returns>
        internal bool FinishEditing(bool cancel)
        {
            // With no active edit this returns true and does nothing. An invalid row or column
            // turns the call into a cancel, so nothing is written.
            if (IsActive())
            {
                if (_view._grid.IsBadRowCol(_row, _col)) cancel = true;

                Control ctl = (Control)_editor;
                // A true result from OnValidateEdit refuses the commit. The cell is scrolled into
                // view and focus goes back to the editor, _editor stays set so the edit remains
                // active, and false is returned.
                if (!cancel && _view.OnValidateEdit(_row, _col, _editor.IsValid())) // cancel any further processing!
                {
                    _view.ShowCell(_row, _col);
                    ctl.Focus();
                    return false;
                }

                // Content is read before _editor is cleared. With _editor null, LostFocus events
                // raised by the hide and focus calls below find no editor in Editor_LostFocus, so
                // FinishEditing is not re-entered.
                object o = _editor.GetContent();
                _editor = null;
                if (ctl.Focused)
                {
                    ctl.Visible = false;
                    _view.Focus();
                }
                // When focus did not end up on the grid, a data-bound source is told that focus
                // was lost.
                if (!_view.Focused && _view._grid.IsDataBound())
                {
                    _view._grid._dataSource.OnLostFocus();
                }

                ctl.Visible = false;
                // The value is written and AfterEdit raised only for a commit; a cancel just hides
                // the editor.
                if (!cancel)
                {
                    _view.SetData(_row, _col, o, true);
                    _view.OnAfterEdit(_row, _col);
                }
            }
            return true;
        }

        /// <summary>
        /// Returns a strip as wide as a vertical scroll bar at the cell's right edge. For example,
        /// a cell at X=100 with width 80 and a bar width of 17 gives X=163 and width 17. A cell no
        /// wider than the bar or at most 5 pixels high gives width 0, so Contains never matches.
        /// </summary>
        internal virtual Rectangle GetButtonRect(Rectangle rc)
        {
            int vsbw = C1.Util.SystemInformation.VerticalScrollBarWidth;
            Rectangle rcBtn = new Rectangle(0, rc.Y, 0, rc.Height);
            if (rc.Width > vsbw && rc.Height > 5)
            {
                rcBtn.Width = vsbw;
                rcBtn.X = rc.Right - rcBtn.Width;
            }
            return rcBtn;
        }

        /// <summary>
        /// Checks are applied in order and fixed cells are always TextBox. A combo list of "..."
        /// gives PopUp, "|..." gives PopEdit, and any other non-empty list gives DropDown. Without
        /// a list, a data map or an enum type gives DropDown, and a bool cell with a format gives
        /// ToggleText.
        /// </summary>
        internal EditorTypeEnum GetEditorType(int row, int col)
        {
            if (!_view.IsCellFixed(row, col))
            {
                if (_view.GetCellCheck(row, col) != CheckEnum.None)
                {
                    return EditorTypeEnum.Checkbox;
                }

                string cblist = _view._grid.GetCellComboList(row, col);
                if (cblist != null && cblist.Length > 0)
                {
                    if (cblist == "...")
                    {
                        return EditorTypeEnum.PopUp;
                    }
                    if (cblist == "|...")
                    {
                        return EditorTypeEnum.PopEdit;
                    }
                    return EditorTypeEnum.DropDown;
                }

                if (_view._grid.GetCellDataMap(row, col) != null)
                {
                    return EditorTypeEnum.DropDown;
                }
                Type typ = _view._grid.GetCellDataType(row, col);
                if (typ != null && typ.IsEnum)
                {
                    return EditorTypeEnum.DropDown;
                }
                if (_view._grid.GetCellDataType(row, col) == typeof(bool)
                    && _view._grid.GetCellFormat(row, col) != null)
                {
                    return EditorTypeEnum.ToggleText;
                }
            }
            return EditorTypeEnum.TextBox;
        }

        internal bool IsActive()
        {
            return _editor != null;
        }

        internal bool StartEditing(int row, int col, char key)
	    {
            return StartEditing(row, col, key, false);
	    }

        /// <summary>
        /// force skips the CanStartEdit refusal but everything after it still runs.
        /// </summary>
        internal bool StartEditing(int row, int col, char key, bool force)
		{
            bool okey = _view.CanStartEdit(row, col);
            if (!force && !okey) return false;

            if (_view._showButtons == ShowButtonsEnum.WhenEditing)
            {
                _view.Invalidate(row, col);
            }

            EditorTypeEnum editType = GetEditorType(row, col);
            // A check cell toggles only on space or Enter. A true result from OnStartEdit or
            // OnValidateEdit cancels the toggle and returns false.
            if (editType == EditorTypeEnum.Checkbox)
            {
                if (key != ' ' && key != (char)Keys.Enter) return false;

                if (_view.OnStartEdit(row, col)) return false;
                if (_view.OnValidateEdit(row, col))
                    return false;

                _view.ToggleCellCheck(row, col, true);
                _view.OnAfterEdit(row, col);
                return true;
            }

            // For PopUp, space and control keys (anything at or below ' ') raise the cell button
            // click instead of opening an editor; other keys continue to the general path.
            if (editType == EditorTypeEnum.PopUp && key <= ' ')
            {
                if (_view.OnStartEdit(row, col)) return false;
                _view.OnCellButtonClick(row, col);
                _view.OnAfterEdit(row, col);
                return true;
            }

            if (editType == EditorTypeEnum.ToggleText)
            {
                return ToggleText(row, col, key);
            }

            // Remaining types get an editor from CreateEditor, which receives the typed key.
            if (_view.OnStartEdit(row, col)) return false;

            if (!CreateEditor(row, col)) return false;
            _editor.StartEditing(row, col, key);
            return true;
		}

        /// <summary>
        /// Mouse variant: it refuses when the view already has an editor, and it selects the cell
        /// first if the cell is outside the current selection.
        /// </summary>
        internal bool StartEditing(int row, int col, Point ptMouse, bool dblClick)
        {
            if (_view.Editor != null) return false;
            if (!_view.CanStartEdit(row, col)) return false;

            if (_view._showButtons == ShowButtonsEnum.WhenEditing)
            {
                _view.Invalidate(row, col);
            }

            if (!_view.Selection.Contains(row, col)) _view.Select(row, col, false);

            EditorTypeEnum editType = GetEditorType(row, col);
            Rectangle rc = _view.GetCellRectDisplay(row, col);

            // A double click opens an editor for every type except Checkbox, which does nothing,
            // and ToggleText, which toggles as if space were pressed.
            if (dblClick)
            {
                switch (editType)
                {
                    case EditorTypeEnum.Checkbox:
                        return false;

                    case EditorTypeEnum.ToggleText:
                        return ToggleText(row, col, ' ');
                }

                if (_view.OnStartEdit(row, col)) return false;
                if (!CreateEditor(row, col)) return false;
                _editor.StartEditing(row, col, ptMouse, dblClick);
                return true;
            }

            // A single click acts only when the point is inside the cell's button strip or check
            // box rectangle; anywhere else returns false.
            switch (editType)
            {
                case EditorTypeEnum.DropDown:
                    if (GetButtonRect(rc).Contains(ptMouse.X, ptMouse.Y))
                    {
                        if (_view.OnStartEdit(row, col)) return false;
                        if (!CreateEditor(row, col)) return false;
                        _editor.StartEditing(row, col, ptMouse, dblClick);
                        return true;
                    }
                    return false;

                case EditorTypeEnum.PopUp:
                case EditorTypeEnum.PopEdit:
                    if (GetButtonRect(rc).Contains(ptMouse.X, ptMouse.Y))
                    {
                        if (_view.OnStartEdit(row, col)) return false;
                        _view.OnCellButtonClick(row, col);
                        _view.OnAfterEdit(row, col);
                        return true;
                    }
                    return false;

                case EditorTypeEnum.Checkbox:
                    Style style = _view.GetStyleDisplay(row, col);
                    if (_view.GetCheckRect(row, col, style, rc).Contains(ptMouse.X, ptMouse.Y))
                    {
                        if (_view.OnStartEdit(row, col)) return false;
                        if (_view.OnValidateEdit(row, col))
                            return false;

                        _view.ToggleCellCheck(row, col, true);
                        _view.OnAfterEdit(row, col);
                        return true;
                    }
                    return false;
            }
            return false;
        }

        /// <summary>
        /// Only space or Enter toggle. A null or non-bool value counts as false, so the first
        /// toggle writes true.
        /// </summary>
        internal bool ToggleText(int row, int col, char key)
        {
            if (key != ' ' && key != (char)Keys.Enter) return false;

            if (_view.OnStartEdit(row, col)) return false;
            if (_view.OnValidateEdit(row, col))
                return false;

            object val = _view.GetData(row, col);
            if (val == null || !(val is bool)) val = false;
            _view.SetData(row, col, !(bool)val);
            _view.OnAfterEdit(row, col);
            return true;
        }

        /// <summary>
        /// Does nothing when no edit is active.
        /// </summary>
        internal void UpdatePosition()
        {
            if (_editor != null) _editor.UpdatePosition();
        }

        #endregion Methods
    }

}
