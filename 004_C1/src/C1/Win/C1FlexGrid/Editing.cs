using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Util;

namespace C1.Win.C1FlexGrid
{
	#region GridKbdHandler

	/// <summary>
	/// Turns grid keystrokes into cursor moves, type-ahead searches in the cursor column, and edit
	/// starts; keys typed into an active editor go through HandleEditorKey instead.
	/// </summary>
	internal class GridKbdHandler
	{
		internal GridModel _grid;
		internal C1FlexGridBase _view;

		// for this implementation, inspired by other AutoSearch grids,
		// only keep one accumulated string in memory, erased after a process
		// is performed or a timer has expired
		internal AutoSearchEnum _autoSearch;
		internal double         _autoSearchDelay;
		internal System.Windows.Forms.Timer _autoSearchTimer;
		internal string _searchBuffer;

		// action to perform when Enter key pressed
		internal KeyActionEnum _actionEnter;
		internal KeyActionEnum _actionTab;


		internal const double AUTOSEARCHDELAY_DEFAULT = 1d;

		// initialize data members
		internal GridKbdHandler(C1FlexGridBase view)
		{
			_view = view;
			_grid = view._grid;

			_autoSearchTimer = new System.Windows.Forms.Timer();
			_autoSearchTimer.Tick += new EventHandler(this.TimerTick);

			_actionEnter = KeyActionEnum.MoveDown;
			_actionTab = KeyActionEnum.None;

			AutoSearchDelay = AUTOSEARCHDELAY_DEFAULT;
			ResetSearch();
		}

		#region public

		// is this key used
		internal bool IsInputKey(Keys keyData)
		{
			// Modifiers are stripped first, so Shift+Tab, Ctrl+Up and the like count as input keys
			// whenever the plain key does.
			keyData = keyData & ~(Keys.Shift | Keys.Control | Keys.Alt);
			switch(keyData)
			{
				case Keys.Tab:
					// With no Tab action the key is left to the form, so Tab still moves focus out
					// of the grid.
					return (_actionTab != KeyActionEnum.None);

				case Keys.Enter:
					return (_actionEnter != KeyActionEnum.None);

				case Keys.PageUp:
				case Keys.PageDown:
				case Keys.Left:
				case Keys.Up:
				case Keys.Right:
				case Keys.Down:
				case Keys.F2:
				case Keys.F4:
					return true;
			}
			return false;
		}

		// process OnKeyDown event
		internal bool OnKeyDown(KeyEventArgs e)
		{
			if (_view.HasCursor())
			{
				if (e.KeyCode == Keys.F2)
				{
					// A carriage return tells StartEditing to open the editor without typed text.
					return StartEditing('\r');			// immediate
				}
				else if (e.KeyCode == Keys.F4 || (e.Alt && e.KeyCode == Keys.Down))
				{
					int row = _view.Row;
					int col = _view.Col;
					// F4 and Alt+Down open only drop-down editors; on any other editor type the
					// key falls through to the normal navigation below.
					return (_view._editHandler.GetEditorType(row, col) == EditorTypeEnum.DropDown) &&
						StartEditing('\r');			// immediate
				}
				else if (e.KeyCode == Keys.Down && IsSearching() && SearchCharacter('\0'))
				{
					// While a search is active, Down finds the next matching row below the cursor
					// instead of moving one row.
					return true;
				}

				bool extend = (e.Shift && _view.SelHandler.CanExtend());
				MoveCursorEnum direction = MoveCursorEnum.None;
				switch(e.KeyCode)
				{
					case Keys.Tab:
						// Tab never extends the selection, even with Shift held, because Shift
						// reverses the direction here.
						extend = false;
						direction = (_actionTab == KeyActionEnum.MoveDown) ?
							(e.Shift ? MoveCursorEnum.Up : MoveCursorEnum.Down) :
							(e.Shift ? MoveCursorEnum.Previous : MoveCursorEnum.Next);
						break;
					case Keys.PageUp:
						direction = MoveCursorEnum.PageUp;
						break;
					case Keys.PageDown:
						direction = MoveCursorEnum.PageDown;
						break;
					case Keys.Home:
						direction = e.Control ? MoveCursorEnum.TopLeft : MoveCursorEnum.Home;
						break;
					case Keys.End:
						direction = e.Control ? MoveCursorEnum.BottomRight : MoveCursorEnum.End;
						break;
					case Keys.Left:
						direction = e.Control ? MoveCursorEnum.Home : MoveCursorEnum.Left;
						break;
					case Keys.Up:
						direction = e.Control ? MoveCursorEnum.TopLeft : MoveCursorEnum.Up;
						break;
					case Keys.Right:
						direction = e.Control ? MoveCursorEnum.End : MoveCursorEnum.Right;
						break;
					case Keys.Down:
						direction = e.Control ? MoveCursorEnum.BottomRight : MoveCursorEnum.Down;
						break;
				}
				if (direction != MoveCursorEnum.None)
				{
					// Any cursor move drops the type-ahead buffer so the next character starts a
					// fresh search.
					ResetSearch();
					_view.MoveSelection(direction, extend);
					return true;
				}
			}
			return false;
		}

		internal void HandleEditorKey(KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Enter)
			{
				if (_actionEnter != KeyActionEnum.None)
				{
					// Shift reverses the Enter direction; with no Enter action the key does
					// nothing inside an editor.
					MoveCursorEnum direction = (_actionEnter == KeyActionEnum.MoveAcross) ?
						(e.Shift ? MoveCursorEnum.Previous : MoveCursorEnum.Next) :
						(e.Shift ? MoveCursorEnum.Up : MoveCursorEnum.Down);
					_view.MoveSelection(direction, false);
				}
			}
			else
			{
				// Every other key from the editor takes the ordinary navigation path.
				OnKeyDown(e);
			}
		}

		// process OnKeyPress event
		internal bool OnKeyPress(KeyPressEventArgs e)
		{
			// control is active
			if (_view.Editor != null)
			{
				System.Windows.Forms.Control editorControl = _view.Editor;
				// Typed characters are appended to the editor, and the caret goes to the end so
				// the next one lands after it.
				editorControl.Text += e.KeyChar;
				System.Windows.Forms.TextBox textBox = editorControl as System.Windows.Forms.TextBox;
				if (textBox != null)
				{
					textBox.SelectionStart = textBox.Text.Length;
				}
				return true;
			}

			if (_view.HasCursor())
			{
				// Escape only clears the search buffer and is consumed here.
				if (e.KeyChar == (char)Keys.Escape)
				{
					ResetSearch();
					return true;
				}
				// Search runs before editing, so with AutoSearch on a printable key moves the
				// cursor and does not start an edit.
				if (SearchCharacter(e.KeyChar))
				{
					return true;
				}
				if (StartEditing(e.KeyChar))
				{
					return true;
				}
				// enter moves to next cell? Remember that editors do not go through this code!
				if (e.KeyChar == '\r' && _actionEnter != KeyActionEnum.None)
				{
					// Enter outside an editor has no Shift handling, unlike the editor path.
					MoveCursorEnum direction = (_actionEnter == KeyActionEnum.MoveAcross) ? MoveCursorEnum.Next : MoveCursorEnum.Down;
					_view.MoveSelection(direction, false);
					return true;
				}
			}
			return false;
		}

		// property AutoSearch: the key process algorithm
		internal AutoSearchEnum AutoSearch
		{
			get { return _autoSearch; }
			set {
				_autoSearch = value;
			}
		}

		// property AutoSearchDelay: if searching, the time to allow between keypresses
		internal double AutoSearchDelay
		{
			get { return _autoSearchDelay; }
			set
			{
				// Negative delays are stored as zero, and the timer interval is at least 1 ms
				// because a Timer does not accept zero. For example 0.5 gives 500 ms and 0 gives 1
				// ms.
				_autoSearchDelay = Math.Max(0d, value);
				_autoSearchTimer.Interval = (int)Math.Max(1d, value * 1000d);
			}
		}
		#endregion

		#region AutoSearch

		// release resources
		internal void ResetSearch()
		{
			// Stopping the timer here keeps a later tick from clearing a newer search.
			_autoSearchTimer.Enabled = false;
			_searchBuffer = String.Empty;
			// repaint the cursor cell
			Point cursor = _view.SelHandler.GetCursor();
			// The cursor cell is repainted, since its look can depend on whether a search is
			// running.
			_view.Invalidate(cursor);
		}

		// IsSearching: whether grid is within AutoSearch mode - for example, to know if to accept Escape key
		internal bool IsSearching()
		{
			return (_searchBuffer.Length > 0);
		}

		// SearchCharacter: process the next keystroke in AutoSearch mode
		// if key = 0 then we are processing [Down] key
		internal bool SearchCharacter(char key)
		{
			Point cursor = _view.SelHandler.GetCursor();
			// Control characters (except '\0', which stands for Down) end the search and go on to
			// the editing and Enter checks.
			if (_autoSearch == 0 || (key > 0 && key < ' '))
			{
				ResetSearch();
				return false;
			}

			// don't start a search with a space
			if (! IsSearching() && key > ' ')
				ResetSearch();

			// reset timer - we want to allow searching per keypress of a single search value, i.e.
			// similar to a form with edit fields.  this timer is disabled and reset to 0 after each new character.
			_autoSearchTimer.Enabled = false;
			// Switching the timer off and on restarts the full delay, so the buffer is cleared
			// only after a pause since the last key.
			_autoSearchTimer.Enabled = true;

			if (key >= (char)32)
			{
				_searchBuffer += key;
			}

			// process the search.  this may result in the search being reset to the top (under certain circumstances)
			int row = cursor.Y;
			// The first character, or a Down press, searches from the row below the cursor so the
			// current row is not matched again. Later characters search from the cursor row, so a
			// longer prefix can still match it.
			if (_searchBuffer.Length == 1 || key == '\0')
			{
				row++;
			}
			// FromTop searches each new character from the first non-fixed row, but Down still
			// goes on from below the cursor.
			if (_autoSearch == AutoSearchEnum.FromTop && key != '\0')
				row = _view.Rows.Fixed;

			row = _view.FindRow(_searchBuffer, row, cursor.X, false, false, true);

			if (row >= 0)
			{
				_view.Select(row, cursor.X, true);
				return true;
			}
			else if (key == ' ')
			{
				return false;
			}
			else
			{
				// A failed search clears the buffer but still consumes the key, so it does not
				// start an edit.
				ResetSearch();
				return true;
			}
		}

		// search has timed out.  reset it.
		internal void TimerTick(object sender, System.EventArgs e)
		{
			ResetSearch();
		}
		#endregion

		#region editing
		internal bool StartEditing(char key)
		{
			// check if we have something to do
			if (key != '\r' && key < (char)32 && key > '\0')
			{
				return false;
			}
			if (!_view.AllowEditing || !_view.HasCursor())
			{
				return false;
			}

			Point cursor = _view.SelHandler.GetCursor();

			// editing allowed in this column?
			Column col = _view.Cols[cursor.X];
			if (!col.AllowEditing)
			{
				return false;
			}

			// The search is cleared so a stale buffer does not move the cursor after the edit
			// ends.
			ResetSearch();

			// show edit box with new typed text
			_view.StartEditing(cursor.Y, cursor.X, key, false);
			return true;
		}
		#endregion
	}
	#endregion

	#region BorderDouble
	internal class GridBorderDouble : C1.Win.C1FlexGrid.Util.Styles.BorderCompound
	{
		/// <summary>
		/// Each outer spacing is 1 pixel whenever its side has any width, and 0 otherwise. The
		/// inner border gets the full widths: for example horz 2 and vert 0 gives outer (0, 0, 0,
		/// 1) and inner (vert, vert, horz, horz) = (0, 0, 2, 2).
		/// </summary>
		public GridBorderDouble(Color color, int horz, int vert)
		{
			int outerHorz = (horz > 0) ? 1 : 0;
			int outerVert = (vert > 0) ? 1 : 0;

			_outer = new Util.Styles.BorderEmpty(0, outerVert, 0, outerHorz);
			AddInner(new Util.Styles.Border(color, vert, vert, horz, horz));
		}
	}
	#endregion
}
