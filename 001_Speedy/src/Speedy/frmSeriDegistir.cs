/*
 * Shows a text box and a save button for the series of one INVOICE_HEADER row; the caller must set
 * RecId before showing the form, since nothing here reads it back out. The entered text is written
 * as typed, so an empty box stores an empty series. Enter also saves, through AcceptButton.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

namespace Speedy
{
    /// <summary>
    /// Changes the series of one INVOICE_HEADER document, the one whose ID is RecId; closes with OK
    /// once it is saved.
    /// </summary>
    public class frmSeriDegistir : Form
    {
        readonly TextBox txtSeri = new TextBox { Dock = DockStyle.Top };

        public int RecId { private get; set; }

        public frmSeriDegistir()
        {
            Text = "Evrak Seri Değiştir";
            ClientSize = new System.Drawing.Size(260, 60);
            StartPosition = FormStartPosition.CenterParent;
            Button kaydet = new Button { Text = "Kaydet", Dock = DockStyle.Bottom };
            kaydet.Click += Kaydet_Click;
            Controls.Add(kaydet);
            Controls.Add(txtSeri);
            AcceptButton = kaydet;
        }

        void Kaydet_Click(object sender, EventArgs e)
        {
            DataLayer.GetLayer.ExecQuery("UPDATE INVOICE_HEADER SET INVOICE_SERIES = @seri WHERE (ID = @id)",
                new SqlParameter("@seri", SqlDbType.VarChar) { Value = txtSeri.Text },
                new SqlParameter("@id", SqlDbType.Int) { Value = RecId });
            // When the form was opened with ShowDialog, setting DialogResult closes it. OK is
            // reached only if the UPDATE did not throw, and it is reached even when no row has
            // that ID and zero rows changed.
            DialogResult = DialogResult.OK;
        }
    }
}
