using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Speedy
{
    /// <summary>
    /// The manager's figures: MikroSql.Run or WorkGroupSql.Run clears them and saves each label
    /// with the value of its query; Baslat runs the package's one and shows the pairs. The pairs
    /// are shared by every instance, because each runner makes its own BossScreen.
    /// </summary>
    public class BossScreen
    {
        static readonly List<KeyValuePair<string, decimal>> figures = new List<KeyValuePair<string, decimal>>();
        readonly ProgramType program;

        public BossScreen(ProgramType program) { this.program = program; }

        public void Temizle() { figures.Clear(); }

        public void Kaydet(string label, decimal value) { figures.Add(new KeyValuePair<string, decimal>(label, value)); }

        public decimal Command(string sql)
        {
            object value = DataLayer.GetLayer.ExecScalar(sql);
            return value == null || value is DBNull ? 0 : Convert.ToDecimal(value);
        }

        public void Baslat()
        {
            if (program == ProgramType.Mikro) new MikroSql().Run();
            else new WorkGroupSql().Run();
            ListView list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
            list.Columns.Add("", 260);
            list.Columns.Add("", 140, HorizontalAlignment.Right);
            foreach (KeyValuePair<string, decimal> f in figures)
                list.Items.Add(new ListViewItem(new[] { f.Key, f.Value.ToString("N2") }));
            Form form = new Form { Text = "Patron Ekranı", ClientSize = new System.Drawing.Size(420, 420), StartPosition = FormStartPosition.CenterScreen };
            form.Controls.Add(list);
            Application.Run(form);
        }
    }
}
