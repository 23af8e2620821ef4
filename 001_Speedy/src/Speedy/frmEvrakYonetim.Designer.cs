namespace Speedy
{
    partial class frmEvrakYonetim
    {
        private DevExpress.XtraGrid.GridControl gridControl1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem yeniden_aktar;
        private System.Windows.Forms.ToolStripMenuItem silToolStripMenuItem1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private System.Windows.Forms.ToolStripMenuItem tümKayıtlarToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem evrakSeriToolStripMenuItem;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gridControl1 = new DevExpress.XtraGrid.GridControl();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.yeniden_aktar = new System.Windows.Forms.ToolStripMenuItem();
            this.silToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.tümKayıtlarToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.evrakSeriToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
            ((System.ComponentModel.ISupportInitialize)(this.gridControl1)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // gridControl1
            // 
            this.gridControl1.ContextMenuStrip = this.contextMenuStrip1;
            this.gridControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridControl1.EmbeddedNavigator.Name = "";
            this.gridControl1.Location = new System.Drawing.Point(0, 0);
            this.gridControl1.MainView = this.gridView1;
            this.gridControl1.Name = "gridControl1";
            this.gridControl1.Size = new System.Drawing.Size(920, 427);
            this.gridControl1.TabIndex = 1;
            this.gridControl1.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
            this.gridView1});
            this.gridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.gridControl1_KeyDown);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.yeniden_aktar,
            this.silToolStripMenuItem1,
            this.tümKayıtlarToolStripMenuItem,
            this.evrakSeriToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(168, 92);
            // 
            // yeniden_aktar
            // 
            this.yeniden_aktar.Name = "yeniden_aktar";
            this.yeniden_aktar.Size = new System.Drawing.Size(167, 22);
            this.yeniden_aktar.Text = "Yeni Aktar";
            this.yeniden_aktar.Click += new System.EventHandler(this.yeniden_aktar_Click);
            // 
            // silToolStripMenuItem1
            // 
            this.silToolStripMenuItem1.Name = "silToolStripMenuItem1";
            this.silToolStripMenuItem1.Size = new System.Drawing.Size(167, 22);
            this.silToolStripMenuItem1.Text = "Sil";
            this.silToolStripMenuItem1.Click += new System.EventHandler(this.silToolStripMenuItem1_Click);
            // 
            // tümKayıtlarToolStripMenuItem
            // 
            this.tümKayıtlarToolStripMenuItem.Name = "tümKayıtlarToolStripMenuItem";
            this.tümKayıtlarToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.tümKayıtlarToolStripMenuItem.Text = "Tüm Kayıtlar";
            this.tümKayıtlarToolStripMenuItem.Click += new System.EventHandler(this.tümKayıtlarToolStripMenuItem_Click);
            // 
            // evrakSeriToolStripMenuItem
            // 
            this.evrakSeriToolStripMenuItem.Name = "evrakSeriToolStripMenuItem";
            this.evrakSeriToolStripMenuItem.Size = new System.Drawing.Size(167, 22);
            this.evrakSeriToolStripMenuItem.Text = "Evrak Seri Değiştir";
            this.evrakSeriToolStripMenuItem.Click += new System.EventHandler(this.evrakSeriToolStripMenuItem_Click);
            // 
            // gridView1
            // 
            this.gridView1.FooterPanelHeight = 50;
            this.gridView1.GridControl = this.gridControl1;
            this.gridView1.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.VisibleAlways;
            this.gridView1.Name = "gridView1";
            this.gridView1.OptionsBehavior.AllowIncrementalSearch = true;
            this.gridView1.OptionsBehavior.Editable = false;
            this.gridView1.OptionsFilter.ShowAllTableValuesInFilterPopup = true;
            this.gridView1.OptionsSelection.MultiSelect = true;
            this.gridView1.OptionsView.ShowAutoFilterRow = true;
            // 
            // frmEvrakYonetim
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(920, 427);
            this.Controls.Add(this.gridControl1);
            this.Name = "frmEvrakYonetim";
            this.ShowIcon = false;
            this.Text = "Evrak Yönetim";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.frmEvrakYonetim_Load);
            ((System.ComponentModel.ISupportInitialize)(this.gridControl1)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gridView1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
