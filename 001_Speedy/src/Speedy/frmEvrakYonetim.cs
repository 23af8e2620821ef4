/*
 * Shows the transferred documents in a grid, loading them from the synchronizer chosen by the
 * configured integration package. Context menu actions work on the grid's ID column: they reset a
 * header's saved flag, delete a document's header, detail and receiving rows, switch to all
 * records, or open the series dialog. After each action the list reloads with the current TumListe
 * scope. Rows whose document date and transfer date display differently are painted red.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Speedy;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using TORRIFEN.Functions;

namespace Speedy
{
    public partial class frmEvrakYonetim : DevExpress.XtraEditors.XtraForm
    {
        public frmEvrakYonetim()
        {
            InitializeComponent();

            // If the configured value matches none of the three strings, no synchronizer is
            // created and sqlinstance stays null.
            string ServerTipi = "";
            if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V15")
                ServerTipi = "Mikro V15";
            else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "WorkGroup")
                ServerTipi = "WorkGroup";
            else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V14")
                ServerTipi = "Mikro V14";

            // Only the WorkGroup synchronizer is given the company and period codes from the
            // config.
            if(ServerTipi=="WorkGroup"){
                sqlinstance = new syncWorkGrup();
                sqlinstance.FrimaKod = Config.GetConfig.GetValue(CParams.MikroFirmaKodu);
                sqlinstance.DonemKod = Config.GetConfig.GetValue(CParams.MikroDonemNo);
            }
            else if(ServerTipi=="Mikro V15")
                sqlinstance = new syncMikroV12();
            else if(ServerTipi=="Mikro V14")
                sqlinstance = new syncMikroV14();
        }
        /// <summary>
        /// This field records which scope the grid is showing. F5 and the menu actions reload the
        /// list with it, so the grid stays on the scope the user chose.
        /// </summary>
        bool tumu;
        public bool TumListe {
            get { return tumu; }
            set { tumu = value; }
        }
        ISynchronizer sqlinstance;
        private System.ComponentModel.IContainer components = null;

        private void frmEvrakYonetim_Load(object sender, EventArgs e)
        {
            TumListe = false;  
            Listele(TumListe);
            // The ID column stays in the grid but is hidden. The menu handlers read record ids
            // from it through Columns["ID"], so it must exist in the bound data.
            gridView1.Columns["ID"].Visible = false;
            gridView1.RowStyle += new DevExpress.XtraGrid.Views.Grid.RowStyleEventHandler(gridView1_RowStyle);
        }
        private void gridView1_RowStyle(object sender, RowStyleEventArgs e)
        {
            try
            {
                GridView View = sender as GridView;
                // Negative handles belong to group rows or special rows such as the auto filter
                // row, which have no record to compare.
                if (e.RowHandle >= 0)
                {
                    // The two dates are compared by their displayed text, so values that format
                    // the same count as equal. When the texts differ, the row gets a red-to-white
                    // background.
                    string belgeTarihi = View.GetRowCellDisplayText(e.RowHandle, View.Columns["Belge Tarihi"]);
                    string aktarimTarihi = View.GetRowCellDisplayText(e.RowHandle, View.Columns["Aktarım Tarihi"]);
                    if (belgeTarihi != aktarimTarihi)
                    {
                        e.Appearance.BackColor = System.Drawing.Color.Red;
                        e.Appearance.BackColor2 = System.Drawing.Color.White;
                    }
                  
                }
            }
            catch (Exception ex)
            {
				MessageBox.Show(ex.ToString());			 
            }
        }
        /// <summary>
        /// The grid's data source is replaced with what DataLayer.FillData returns for the
        /// synchronizer's EvrakListesi result; true asks for all records.
        /// </summary>
        void Listele(bool tumu)
        {
            gridControl1.DataSource = DataLayer.GetLayer.FillData(sqlinstance.EvrakListesi(tumu));
             
        }
        private void tümKayıtlarToolStripMenuItem_Click(object sender, EventArgs e)
        {
            TumListe = true;  
            Listele(true);
            gridView1.Columns["ID"].Visible = false;
        }
        /// <summary>
        /// The header, details and receiving rows for one id are deleted in one transaction. If any
        /// statement throws, all three deletes are rolled back and the exception goes no further
        /// than this method.
        /// </summary>
        private void EvrakSil(int id)
        {
            using (var transaction = DataLayer.GetLayer.OpenTransaction())
            {
                var _ID = new System.Data.SqlClient.SqlParameter("@id", System.Data.SqlDbType.Int) { Value=id};

                try
                {
                   DataLayer.GetLayer.ExecQuery(@"DELETE FROM INVOICE_HEADER  WHERE     (ID = @id)", transaction, _ID);
                   DataLayer.GetLayer.ExecQuery(@"DELETE FROM INVOICE_DETAILS  WHERE     (HEADER_ID =@id)", transaction,_ID);
                   DataLayer.GetLayer.ExecQuery(@"DELETE FROM RECEIVING  WHERE     (HEADER_ID =@id)", transaction,_ID);
     

                    transaction.Commit();
                }
                catch (Exception)
                {
                    transaction.Rollback();
                }
            }
        }
        /// <summary>
        /// This marks one header as not saved and clears its description, using a single statement
        /// with no transaction.
        /// </summary>
        private void EvrakGuncelle(int id)
        {
            var _ID = new System.Data.SqlClient.SqlParameter("@id", System.Data.SqlDbType.Int) { Value = id };
            var _flag = new System.Data.SqlClient.SqlParameter("@flag",System.Data.SqlDbType.Bit) {Value=false };

            DataLayer.GetLayer.ExecQuery(@"UPDATE INVOICE_HEADER set SAVED_FLAG=@flag,DESCRIPTION=''  WHERE     (ID = @id)", _ID, _flag);
        }
        private void yeniden_aktar_Click(object sender, EventArgs e)
        {
            // GetSelectedRows returns row handles, and each handle is turned into its record id
            // through the hidden ID column. With nothing selected, only the reload runs.
            int[] selectedRows =gridView1.GetSelectedRows();
            if (selectedRows.Length > 0)
            {
                foreach (var item in selectedRows)
                {
                    EvrakGuncelle( Convert.ToInt32(gridView1.GetRowCellValue(item, gridView1.Columns["ID"])));
                }
            }

            Listele(TumListe);

        }
        private void silToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            // Each selected document is deleted in its own transaction, so one that fails does not
            // undo the ones already deleted.
            DialogResult result = MessageBox.Show("Silmek İstediğinize Eminmisiniz ?", "Uyarı", MessageBoxButtons.YesNo);
            if (result == DialogResult.Yes)
            {
                int[] selectedRows =gridView1.GetSelectedRows();
                if (selectedRows.Length > 0)
                {
                    foreach (var item in selectedRows)
                    {
                        EvrakSil(Convert.ToInt32(this.gridView1.GetRowCellValue(item, this.gridView1.Columns["ID"])));
                    }
                }

                Listele(TumListe);
        
            }
        }
        private void gridControl1_KeyDown(object sender, KeyEventArgs e)
        {
            // F5 reloads the list without changing the current all-records choice.
            if (e.KeyCode == Keys.F5)
            {
                Listele(TumListe);
            }
        }
        private void evrakSeriToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // This action uses the focused row, not the multi-selection, and a handle of -1 means
            // nothing is focused. The grid reloads only when the dialog returns OK.
            int secilenSatir  = gridView1.FocusedRowHandle;
            if (secilenSatir > -1)
            {
                frmSeriDegistir frm = new frmSeriDegistir();
                frm.RecId = Convert.ToInt32(gridView1.GetRowCellValue(secilenSatir, gridView1.Columns["ID"]));
                if (frm.ShowDialog(this) == DialogResult.OK)
                {
                        Listele(TumListe);
                }
            }
        }

    }
}
