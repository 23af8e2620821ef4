/*
 * Tests the C1FlexGrid behaviour the program's forms depend on: binding to a DataTable, edits
 * started by typed keys, cursor moves by keys and clicks, data-mapped and boolean columns, unbound
 * rows, ColumnInfo and StyleInfo strings, and painting. User input is simulated by InputGrid,
 * which calls the grid's protected key and mouse handlers directly instead of sending window
 * messages. Bound grids sit on a Form so they get a BindingContext, and each test disposes that
 * form. Indexes count the one fixed column and the caption row, so grid row 1, column 1 is the
 * first table row's Kod.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using Xunit;

namespace TORRIFEN.Tests
{
    public class GridTests
    {
        // the grid as the forms use it, with the user's keys and clicks
        class InputGrid : C1FlexGrid
        {
            /// <summary>
            /// ClickAt sends a left button down and up at the same point, the pair a single click
            /// produces.
            /// </summary>
            public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); }
            public void Type(char c) { OnKeyPress(new KeyPressEventArgs(c)); }
            public void ClickAt(int x, int y) { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0)); OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0)); }
        }

        /// <summary>
        /// With the fixed column and the caption row, these four columns and two rows show as a 5
        /// by 3 grid.
        /// </summary>
        static DataTable Table()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("Kod", typeof(string));
            dt.Columns.Add("Miktar", typeof(int));
            dt.Columns.Add("Yukle", typeof(bool));
            dt.Columns.Add("Kampanya", typeof(int));
            dt.Rows.Add("A1", 3, false, 5);
            dt.Rows.Add("B2", 4, true, 7);
            return dt;
        }

        // a form gives the grid its BindingContext, as in the program
        static InputGrid Bound(Form form, DataTable dt)
        {
            InputGrid grid = new InputGrid();
            // The 300 by 200 size fixes how many rows fit, which the scrolling and painting tests
            // rely on.
            grid.Size = new Size(300, 200);
            form.Controls.Add(grid);
            grid.DataSource = dt;
            return grid;
        }

        [Fact]
        public void BoundTableGivesColumnsCaptionsAndCellsThatFollowTheTable()
        {
            using (Form form = new Form())
            {
                DataTable dt = Table();
                InputGrid grid = Bound(form, dt);
                Assert.Equal(5, grid.Cols.Count);
                Assert.Equal(3, grid.Rows.Count);
                Assert.Equal("Kod", grid.Cols[1].Caption);
                // Row 0 holds the captions, so cell (0, 2) is the caption of Miktar.
                Assert.Equal("Miktar", grid[0, 2]);
                Assert.Equal("B2", grid[2, 1]);
                Assert.Equal(4, grid[2, "Miktar"]);

                // Writes through the grid land in the bound DataRow: grid row 1 is table row 0.
                grid[1, "Kod"] = "X9";
                grid[1, 2] = 8;
                Assert.Equal("X9", dt.Rows[0]["Kod"]);
                Assert.Equal(8, dt.Rows[0]["Miktar"]);

                // Rows added to or removed from the table show up in the grid without rebinding.
                // After RemoveAt(0), B2 moves up to grid row 1.
                dt.Rows.Add("C3", 1, false, 5);
                Assert.Equal(4, grid.Rows.Count);
                Assert.Equal("C3", grid[3, 1]);
                dt.Rows.RemoveAt(0);
                Assert.Equal("B2", grid[1, 1]);

                // With no fixed column, column 0 becomes the first data column.
                grid.Cols.Fixed = 0;
                Assert.Equal("B2", grid[1, 0]);
                // An unknown column name throws ArgumentException instead of returning null.
                Assert.Throws<ArgumentException>(() => grid[1, "Yok"]);
            }
        }

        [Fact]
        public void TypedEditReachesTheRowAndRaisesTheEditEventsWithItsColumn()
        {
            using (Form form = new Form())
            {
                DataTable dt = Table();
                InputGrid grid = Bound(form, dt);
                List<string> events = new List<string>();
                // Each handler records the event and the column it reports, so the order and the
                // column are both checked.
                grid.StartEdit += (s, e) => events.Add("start" + e.Col);
                grid.ValidateEdit += (s, e) => events.Add("validate" + e.Col);
                grid.AfterEdit += (s, e) => events.Add("after" + e.Col);
                grid.Select(1, 2, false);

                // Typing a character on a selected cell opens a TextBox editor holding that
                // character.
                grid.Type('9');
                Assert.IsAssignableFrom<TextBox>(grid.Editor);
                Assert.Equal("9", grid.Editor.Text);
                // FinishEditing(false) commits; "9" is converted to the int column's type before
                // it reaches the row.
                Assert.True(grid.FinishEditing(false));
                Assert.Null(grid.Editor);
                Assert.Equal(9, dt.Rows[0]["Miktar"]);
                Assert.Equal(new[] { "start2", "validate2", "after2" }, events);

                // text that is not a number stays in the open editor
                grid.Type('x');
                // "x" cannot become an int, so the commit is refused and the editor stays open.
                // FinishEditing(true) then cancels it, leaving 9.
                Assert.False(grid.FinishEditing(false));
                Assert.NotNull(grid.Editor);
                grid.FinishEditing(true);
                Assert.Equal(9, dt.Rows[0]["Miktar"]);

                // a column that does not allow editing opens no editor
                grid.Cols[2].AllowEditing = false;
                grid.Type('5');
                Assert.Null(grid.Editor);
            }
        }

        [Fact]
        public void KeysAndClicksMoveTheCursorAndRaiseRowColChange()
        {
            using (Form form = new Form())
            {
                DataTable dt = Table();
                // With 32 rows, the 200-pixel grid cannot show them all, so moving to the end must
                // scroll.
                for (int i = 0; i < 30; i++) dt.Rows.Add("R" + i, i, false, 5);
                InputGrid grid = Bound(form, dt);
                int changes = 0;
                grid.RowColChange += (s, e) => changes++;
                grid.Select(1, 1, false);
                // The initial Select also raises RowColChange, so the count is reset before the
                // moves are measured.
                changes = 0;

                grid.Key(Keys.Down);
                grid.Key(Keys.Right);
                Assert.Equal(2, grid.Row);
                Assert.Equal(2, grid.Col);
                Assert.Equal(2, changes);
                // The CurrencyManager follows the cursor: grid row 2 is table position 1.
                Assert.Equal(1, ((CurrencyManager)form.BindingContext[dt]).Position);

                // Ctrl+End reaches the last row and scrolls it into view, which raises one more
                // change.
                grid.Key(Keys.Control | Keys.End);
                Assert.Equal(grid.Rows.Count - 1, grid.Row);
                Assert.True(grid.TopRow > 1);
                Assert.Equal(grid.Rows.Count - 1, grid.BottomRow);

                grid.ScrollPosition = new Point(0, 0);
                Assert.Equal(1, grid.TopRow);
                // The click lands 4 pixels inside cell (4, 3). Two key moves, Ctrl+End and this
                // click give 4 changes.
                grid.ClickAt(grid.Cols[3].Left + 4, grid.Rows[4].Top + 4);
                Assert.Equal(4, grid.Row);
                Assert.Equal(3, grid.Col);
                Assert.Equal(4, changes);
            }
        }

        [Fact]
        public void DataMapColumnShowsTheTextAndStoresTheKey()
        {
            using (Form form = new Form())
            {
                DataTable dt = Table();
                InputGrid grid = Bound(form, dt);
                // Column 4 is Kampanya: the map shows text for each stored int key.
                grid.Cols[4].DataMap = new Dictionary<int, string> { { 5, "Yaz" }, { 7, "Kis" } };
                Assert.Equal("Kis", grid.GetCellRange(2, 4).DataDisplay);
                Assert.Equal(7, grid[2, 4]);

                grid.Select(2, 4, false);
                // F2 opens the editor, and with a DataMap it is a ComboBox listing the map's texts
                // in dictionary order. The current key 7 selects index 1.
                grid.Key(Keys.F2);
                ComboBox combo = Assert.IsAssignableFrom<ComboBox>(grid.Editor);
                Assert.Equal(new object[] { "Yaz", "Kis" }, new List<object>(new ArrayEnumerable(combo.Items)).ToArray());
                Assert.Equal(1, combo.SelectedIndex);
                // Choosing "Yaz" stores its key 5 in the table, not the text.
                combo.SelectedIndex = 0;
                grid.FinishEditing(false);
                Assert.Equal(5, dt.Rows[1]["Kampanya"]);
                Assert.Equal("Yaz", grid.GetCellRange(2, 4).DataDisplay);
            }
        }

        /// <summary>
        /// Adapts the non-generic ComboBox item collection to IEnumerable&lt;object&gt;, so a
        /// List&lt;object&gt; can be built from it for the comparison.
        /// </summary>
        class ArrayEnumerable : IEnumerable<object>
        {
            System.Collections.IEnumerable _items;
            public ArrayEnumerable(System.Collections.IEnumerable items) { _items = items; }
            public IEnumerator<object> GetEnumerator() { foreach (object o in _items) yield return o; }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }

        [Fact]
        public void BooleanColumnIsACheckBoxThatToggles()
        {
            using (Form form = new Form())
            {
                DataTable dt = Table();
                InputGrid grid = Bound(form, dt);
                int after = -1;
                grid.AfterEdit += (s, e) => after = e.Col;
                // A bool column shows a check state and no text, while the caption row has no
                // check box.
                Assert.Equal(CheckEnum.Unchecked, grid.GetCellCheck(1, 3));
                Assert.Equal("", grid.GetCellRange(1, 3).DataDisplay);
                Assert.Equal(CheckEnum.None, grid.GetCellCheck(0, 3));

                grid.Select(1, 3, false);
                // Space toggles the box directly without opening an editor and still raises
                // AfterEdit for column 3. A second space toggles it back.
                grid.Type(' ');
                Assert.Null(grid.Editor);
                Assert.Equal(true, dt.Rows[0]["Yukle"]);
                Assert.Equal(3, after);
                grid.Type(' ');
                Assert.Equal(false, dt.Rows[0]["Yukle"]);
            }
        }

        [Fact]
        public void UnboundRowsAndCellsAreKeptByTheGrid()
        {
            C1FlexGrid grid = new C1FlexGrid();
            // Setting Rows.Count to 1 leaves only the fixed caption row, so the three Adds make
            // rows 1 to 3.
            grid.Rows.Count = 1;
            grid.Rows.Add();
            grid.Rows.Add();
            grid.Rows.Add();
            grid[1, 1] = "a";
            grid[2, 1] = "b";
            grid[3, 2] = 5;
            // Removing row 1 drops "a" and shifts the rest up. The old row 3 becomes row 2, whose
            // column 1 was never set and reads null.
            grid.Rows.Remove(1);
            Assert.Equal(3, grid.Rows.Count);
            Assert.Equal("b", grid[1, 1]);
            Assert.Equal(5, grid[2, 2]);
            Assert.Null(grid[2, 1]);

            grid.Cols.Count = 3;
            // Setting Fixed to 0 does not move cell contents: "b" stays at (1, 1).
            grid.Cols.Fixed = 0;
            Assert.Equal("b", grid[1, 1]);
            grid.Cols[1].Caption = "Ad";
            Assert.Equal("Ad", grid[0, 1]);
            grid.Cols[1].Width = 120;
            grid.Cols[2].Visible = false;
            // A hidden column displays with width 0, and column 2 still starts 120 pixels after
            // column 1.
            Assert.Equal(120, grid.Cols[1].WidthDisplay);
            Assert.Equal(0, grid.Cols[2].WidthDisplay);
            Assert.Equal(120, grid.Cols[2].Left - grid.Cols[1].Left);
        }

        [Fact]
        public void StyleInfoAndColumnInfoStringsAreApplied()
        {
            C1FlexGrid grid = new C1FlexGrid();
            // The leading "4,0," gives 4 columns and 0 fixed columns, followed by tab-separated
            // index{properties} entries. Column 3's Boolean DataType alone makes its cells show an
            // unchecked box.
            grid.ColumnInfo = "4,0,Columns:0{Visible:False;}\t1{Width:200;Caption:\"Alan\";}\t3{Caption:\"Alt\";DataType:System.Boolean;AllowEditing:False;}\t";
            // The Normal style sets the grid's own BackColor and ForeColor, and the Fixed entry is
            // kept in the StyleInfo text read back.
            grid.StyleInfo = "Normal{BackColor:Beige;ForeColor:Navy;}\tFixed{TextAlign:CenterCenter;}\t";
            Assert.Equal(4, grid.Cols.Count);
            Assert.Equal(0, grid.Cols.Fixed);
            Assert.False(grid.Cols[0].Visible);
            Assert.Equal(200, grid.Cols[1].Width);
            Assert.Equal("Alan", grid.Cols[1].Caption);
            Assert.False(grid.Cols[3].AllowEditing);
            Assert.Equal(CheckEnum.Unchecked, grid.GetCellCheck(1, 3));
            Assert.Equal(Color.Beige, grid.BackColor);
            Assert.Equal(Color.Navy, grid.ForeColor);
            Assert.Contains("Fixed{TextAlign:CenterCenter;}", grid.StyleInfo);

            C1FlexGrid copy = new C1FlexGrid();
            // Copying the ColumnInfo string carries captions and widths to another grid.
            copy.ColumnInfo = grid.ColumnInfo;
            Assert.Equal("Alan", copy.Cols[1].Caption);
            Assert.Equal(200, copy.Cols[1].Width);
        }

        [Fact]
        public void PaintShowsFixedRowSelectionAndEmptyArea()
        {
            using (Form form = new Form())
            {
                InputGrid grid = Bound(form, Table());
                grid.Select(1, 1, false);
                // The selection spans from (1, 1) to (2, 2), so cell (2, 2) lies inside it.
                grid.RowSel = 2;
                grid.ColSel = 2;
                using (Bitmap bmp = new Bitmap(300, 200))
                {
                    grid.DrawToBitmap(bmp, new Rectangle(0, 0, 300, 200));
                    // A pixel inside the selected cell is expected in the highlight colour, one in
                    // the caption row in the control colour, and the point (150, 100) in the
                    // application-workspace colour of the empty area below the rows.
                    Color highlight = bmp.GetPixel(grid.Cols[2].Left + 5, grid.Rows[2].Top + 3);
                    Assert.Equal(SystemColors.Highlight.ToArgb(), highlight.ToArgb());
                    Assert.Equal(SystemColors.Control.ToArgb(), bmp.GetPixel(grid.Cols[2].Left + 5, 3).ToArgb());
                    Assert.Equal(SystemColors.AppWorkspace.ToArgb(), bmp.GetPixel(150, 100).ToArgb());
                }
            }
        }
    }
}
