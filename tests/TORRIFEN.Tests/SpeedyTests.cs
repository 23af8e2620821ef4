/*
 * Drives the print designer frmDosDizayn through its private fields and handlers by reflection,
 * without real user input. AddField fills the field inputs and presses the add handler.
 * Dizayn_Kaydet writes the design files into the Tasarim folder under the program's startup path,
 * and Dizayn_Oku reads them back. Answer uses a timer to respond to the modal windows Dizayn_Oku
 * opens while the call blocks. The Tasarim folder and its files persist on disk between tests.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Speedy;
using Xunit;

namespace TORRIFEN.Tests
{
    /// <summary>
    /// The print designer (frmDosDizayn) through its own handlers: fields added from the catalogue
    /// are BTN/STN and free text MS1/MS2, a design is saved as .HED and .DES in Tasarim and opened
    /// again, and a layout that is not of the DOS type is refused. The modal open dialog and
    /// message box are answered by typing into them.
    /// </summary>
    public class SpeedyTests
    {
        /// <summary>
        /// Saving and reading need this folder, so each test creates it first.
        /// </summary>
        static readonly string Tasarim = Application.StartupPath + "\\Tasarim";

        static T Field<T>(frmDosDizayn form, string name)
        {
            // Looks up the field by its declared name, public or not; the name must match the
            // designer's field exactly.
            return (T)typeof(frmDosDizayn).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);
        }

        static void Call(frmDosDizayn form, string method, params object[] args)
        {
            // Only non-public instance methods are found, and event handlers are given (null,
            // EventArgs.Empty) explicitly.
            typeof(frmDosDizayn).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
        }

        /// <summary>
        /// Runs the handler while a timer answers each modal window it opens: the file dialog gets
        /// the path as its file name, then each window's accept button is pressed.
        /// </summary>
        static System.Collections.Generic.List<string> Answer(frmDosDizayn form, string method, string path)
        {
            var answered = new System.Collections.Generic.List<string>();
            // A Windows Forms timer ticks through the UI message loop, which the modal window
            // keeps running, so ticks fire while Call is blocked. Each tick answers only the first
            // visible window other than the designer and returns; the next tick handles the next
            // window, and titles are recorded in order.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                foreach (Form open in Application.OpenForms)
                {
                    if (open == form || !open.Visible) continue;
                    answered.Add(open.Text);
                    // Every editable (DropDown style) combo box in the window, searched at all
                    // depths, receives the path.
                    foreach (ComboBox name in Controls<ComboBox>(open))
                        if (name.DropDownStyle == ComboBoxStyle.DropDown) name.Text = path;
                    // Windows without an accept button are closed instead.
                    if (open.AcceptButton != null) open.AcceptButton.PerformClick(); else open.Close();
                    return;
                }
            };
            timer.Start();
            Call(form, method);
            // The timer is stopped once the handler returns, so it cannot answer windows opened
            // later.
            timer.Stop();
            return answered;
        }

        /// <summary>
        /// Depth first: each matching child is yielded before the matches inside it.
        /// </summary>
        static System.Collections.Generic.IEnumerable<T> Controls<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                if (c is T) yield return (T)c;
                foreach (T inner in Controls<T>(c)) yield return inner;
            }
        }

        /// <summary>
        /// The row is always "3". The length defaults to "10", and an empty string leaves it blank.
        /// </summary>
        static void AddField(frmDosDizayn form, string alan, string kolon, string uzunluk = "10")
        {
            Field<WorkGroup.Controls.WgComboBox>(form, "cmb_alan").Text = alan;
            Field<WorkGroup.Controls.WgTextEdit>(form, "txt_kolon").Text = kolon;
            Field<WorkGroup.Controls.WgTextEdit>(form, "txt_satir").Text = "3";
            Field<WorkGroup.Controls.WgTextEdit>(form, "txt_uzunluk").Text = uzunluk;
            Call(form, "SimpleButton1_Click", null, EventArgs.Empty);
        }

        [Fact]
        public void DesignIsSavedAndOpenedAgain()
        {
            Directory.CreateDirectory(Tasarim);
            using (frmDosDizayn form = new frmDosDizayn())
            {
                form.Show();
                var alan = Field<WorkGroup.Controls.WgComboBox>(form, "cmb_alan");
                var tabs = Field<DevExpress.XtraTab.XtraTabControl>(form, "xtraTabControl1");
                // Items[1] is a catalogue entry, so it is stored as BTN here and as STN once the
                // second tab is selected.
                AddField(form, (string)alan.Properties.Items[1], "5");
                AddField(form, "Serbest", "20");
                // With the second tab selected, the fields that follow go to the second grid and
                // become STN and MS2.
                tabs.SelectedTabPageIndex = 1;
                Field<WorkGroup.Controls.WgTextEdit>(form, "txt_hr_start").Text = "12";
                AddField(form, (string)alan.Properties.Items[1], "7");
                AddField(form, "Not", "40", "");
                Field<WorkGroup.Controls.WgTextEdit>(form, "TextEdit7").Text = "TESTDIZAYN";
                Field<WorkGroup.Controls.WgComboBox>(form, "cmb_printer").Text = "LPT1";
                Call(form, "Dizayn_Kaydet");

                string[] des = File.ReadAllLines(Tasarim + "\\TESTDIZAYN.DES");
                // The first ';' field is the record type, and the lines keep the order in which
                // the fields were added.
                Assert.Equal(new[] { "BTN", "MS1", "STN", "MS2" }, Array.ConvertAll(des, l => l.Split(';')[0]));
                // The fourth field carries the 12 from txt_hr_start, and the blank length stays
                // empty.
                Assert.Equal("MS2;Not;40;12;;-1;False", des[3]);
                Assert.Equal("Dizayn Tipi         :DOS", File.ReadAllLines(Tasarim + "\\TESTDIZAYN.HED")[0]);

                var ust = Field<C1.Win.C1FlexGrid.C1FlexGrid>(form, "C1FlexGrid1");
                var alt = Field<C1.Win.C1FlexGrid.C1FlexGrid>(form, "C1FlexGrid2");
                // Both grids are cut back to their caption row and the printer is cleared, so
                // everything checked afterwards must come from the files.
                ust.Rows.Count = 1;
                alt.Rows.Count = 1;
                Field<WorkGroup.Controls.WgComboBox>(form, "cmb_printer").Text = "";
                Answer(form, "Dizayn_Oku", Tasarim + "\\TESTDIZAYN.HED");

                // Each grid is rebuilt as its caption row plus the two saved fields.
                Assert.Equal(3, ust.Rows.Count);
                Assert.Equal(3, alt.Rows.Count);
                Assert.Equal("MS1", ust[2, 0]);
                Assert.Equal("Serbest", ust[2, 1]);
                Assert.Equal("12", alt[1, 3].ToString());
                Assert.Null(alt[2, 4]);
                Assert.Equal("LPT1", Field<WorkGroup.Controls.WgComboBox>(form, "cmb_printer").Text);

                // The test page goes to the chosen printer path.
                string printer = Path.Combine(Path.GetTempPath(), "dizayn-test.prn");
                Field<WorkGroup.Controls.WgComboBox>(form, "cmb_printer").Text = printer;
                // The test page is written to whatever path cmb_printer holds, so a non-empty file
                // shows it was sent.
                Call(form, "CpiToolStripMenuItem_Click", null, EventArgs.Empty);
                Assert.True(new FileInfo(printer).Length > 0);
            }
        }

        [Fact]
        public void LayoutOfAnotherTypeIsRefused()
        {
            Directory.CreateDirectory(Tasarim);
            // A header written by hand with type WIN is enough for the designer to reject it.
            File.WriteAllLines(Tasarim + "\\WINDIZAYN.HED", new[] { "Dizayn Tipi         :WIN" });
            using (frmDosDizayn form = new frmDosDizayn())
            {
                form.Show();
                var ust = Field<C1.Win.C1FlexGrid.C1FlexGrid>(form, "C1FlexGrid1");
                AddField(form, "Serbest", "20");
                // Answer returns window titles in order: the first is the open dialog, the second
                // the refusal message. The grid keeps its caption row and the one field added
                // before the attempt.
                Assert.Equal("Dizayn Dosyası Uyumlu Değil", Answer(form, "Dizayn_Oku", Tasarim + "\\WINDIZAYN.HED")[1]);
                Assert.Equal(2, ust.Rows.Count);
            }
        }
    }
}
