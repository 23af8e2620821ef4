/*
 * Edits and stores a DOS-type print layout for documents. Header fields go into C1FlexGrid1 and
 * line-item fields into C1FlexGrid2, and each row holds a type code, field name, column, row and
 * length. The field picker is refilled from the hidden UST or ALT list for whichever tab is shown.
 * SimpleButton1 appends the picked field as a grid row, and clicking a row hands its values back
 * to the editors. Saving writes page settings to a .HED file and grid rows to a .DES file under
 * the Tasarim folder beside the executable, and loading reads them back in the same line order; a
 * right-click menu on the top panel sends a numbered test page to the printer path at a chosen
 * character pitch.
 */
using System;
using System.IO;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Strings = TORRIFEN.Strings;

namespace Speedy
{
	/// <summary>
	/// Summary description for frmDosDizayn.
	/// </summary>
	public class frmDosDizayn : DevExpress.XtraEditors.XtraForm
	{
		private DevExpress.XtraEditors.PanelControl panelControl1;
		private DevExpress.XtraEditors.PanelControl panelControl2;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
		/// <summary>
		/// Header field rows. Row 0 is never written, read or removed, so every loop and row check
		/// here starts at 1. Column 0 holds the type code, 1 the field name, 2 the column, 3 the
		/// row, 4 the length, 5 the merge value and 6 the footer flag, as read and written by
		/// Dizayn_Kaydet and Dizayn_Oku.
		/// </summary>
		internal C1.Win.C1FlexGrid.C1FlexGrid C1FlexGrid1;
		/// <summary>
		/// Line-item field rows, laid out like C1FlexGrid1 except that column 6 is never filled or
		/// read and column 3 carries the shared starting row from txt_hr_start.
		/// </summary>
		internal C1.Win.C1FlexGrid.C1FlexGrid C1FlexGrid2;
		internal DevExpress.XtraEditors.CheckEdit chkSatirBirlestir;
		internal WorkGroup.Controls.WgTextEdit txt_alttoplamkolon;
		internal DevExpress.XtraEditors.CheckEdit chk_alttoplamlar;
		internal WorkGroup.Controls.WgComboBox cmb_printer;
		internal WorkGroup.Controls.WgLabel Label9;
		/// <summary>
		/// Design name. It becomes the base name of the .HED and .DES files, and saving is refused
		/// while it is empty.
		/// </summary>
		internal WorkGroup.Controls.WgTextEdit TextEdit7;
		internal WorkGroup.Controls.WgLabel Label8;
		/// <summary>
		/// Starting row for line items; every change is copied into column 3 of each C1FlexGrid2
		/// row.
		/// </summary>
		internal WorkGroup.Controls.WgTextEdit txt_hr_start;
		internal WorkGroup.Controls.WgLabel Label7;
		internal WorkGroup.Controls.WgTextEdit txt_hr_count;
		internal WorkGroup.Controls.WgLabel Label6;
		internal WorkGroup.Controls.WgTextEdit txt_syf_count;
		internal WorkGroup.Controls.WgLabel Label5;
		internal DevExpress.XtraEditors.SpinEdit SpinEdit2;
		internal DevExpress.XtraEditors.SimpleButton SimpleButton2;
		internal DevExpress.XtraEditors.SpinEdit SpinEdit1;
		/// <summary>
		/// Hidden list whose item texts, upper-cased, are the known line-item fields; Bul checks
		/// names against it to choose STN over MS2.
		/// </summary>
		internal DevExpress.XtraEditors.CheckedListBoxControl ALT;
		/// <summary>
		/// Hidden list of known header fields, used the same way to choose BTN over MS1.
		/// </summary>
		internal DevExpress.XtraEditors.CheckedListBoxControl UST;
		internal WorkGroup.Controls.WgComboBox cmb_alan;
		internal DevExpress.XtraEditors.SimpleButton SimpleButton1;
		internal WorkGroup.Controls.WgLabel Label4;
		internal WorkGroup.Controls.WgTextEdit txt_uzunluk;
		internal WorkGroup.Controls.WgLabel Label3;
		internal WorkGroup.Controls.WgTextEdit txt_satir;
		internal WorkGroup.Controls.WgLabel Label2;
		internal WorkGroup.Controls.WgTextEdit txt_kolon;
		internal WorkGroup.Controls.WgLabel Label1;
        internal System.Windows.Forms.ContextMenuStrip ContextMenuStrip1;
        internal System.Windows.Forms.ToolStripMenuItem MatbuuBelgeYazdırToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem CpiToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem CpiToolStripMenuItem1;
        internal System.Windows.Forms.ToolStripMenuItem CpiToolStripMenuItem2;
        internal System.Windows.Forms.ToolStripMenuItem CpiToolStripMenuItem3;
        internal System.Windows.Forms.ToolStripMenuItem CpiToolStripMenuItem4;
        internal DevExpress.XtraEditors.PanelControl panelControl3;
        internal DevExpress.XtraEditors.SimpleButton SimpleButton4;
        internal DevExpress.XtraEditors.SimpleButton ana_kaydet;
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Designer components are released only on explicit disposal; the finalizer path goes
			// straight to the base class.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDosDizayn));
            this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
            this.chkSatirBirlestir = new DevExpress.XtraEditors.CheckEdit();
            this.txt_alttoplamkolon = new WorkGroup.Controls.WgTextEdit();
            this.chk_alttoplamlar = new DevExpress.XtraEditors.CheckEdit();
            this.cmb_printer = new WorkGroup.Controls.WgComboBox();
            this.Label9 = new WorkGroup.Controls.WgLabel();
            this.TextEdit7 = new WorkGroup.Controls.WgTextEdit();
            this.Label8 = new WorkGroup.Controls.WgLabel();
            this.txt_hr_start = new WorkGroup.Controls.WgTextEdit();
            this.Label7 = new WorkGroup.Controls.WgLabel();
            this.txt_hr_count = new WorkGroup.Controls.WgTextEdit();
            this.Label6 = new WorkGroup.Controls.WgLabel();
            this.txt_syf_count = new WorkGroup.Controls.WgTextEdit();
            this.Label5 = new WorkGroup.Controls.WgLabel();
            this.panelControl2 = new DevExpress.XtraEditors.PanelControl();
            this.panelControl3 = new DevExpress.XtraEditors.PanelControl();
            this.SimpleButton4 = new DevExpress.XtraEditors.SimpleButton();
            this.ana_kaydet = new DevExpress.XtraEditors.SimpleButton();
            this.SpinEdit2 = new DevExpress.XtraEditors.SpinEdit();
            this.SimpleButton2 = new DevExpress.XtraEditors.SimpleButton();
            this.SpinEdit1 = new DevExpress.XtraEditors.SpinEdit();
            this.ALT = new DevExpress.XtraEditors.CheckedListBoxControl();
            this.UST = new DevExpress.XtraEditors.CheckedListBoxControl();
            this.cmb_alan = new WorkGroup.Controls.WgComboBox();
            this.SimpleButton1 = new DevExpress.XtraEditors.SimpleButton();
            this.Label4 = new WorkGroup.Controls.WgLabel();
            this.txt_uzunluk = new WorkGroup.Controls.WgTextEdit();
            this.Label3 = new WorkGroup.Controls.WgLabel();
            this.txt_satir = new WorkGroup.Controls.WgTextEdit();
            this.Label2 = new WorkGroup.Controls.WgLabel();
            this.txt_kolon = new WorkGroup.Controls.WgTextEdit();
            this.Label1 = new WorkGroup.Controls.WgLabel();
            this.xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            this.C1FlexGrid1 = new C1.Win.C1FlexGrid.C1FlexGrid();
            this.xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
            this.C1FlexGrid2 = new C1.Win.C1FlexGrid.C1FlexGrid();
            this.ContextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MatbuuBelgeYazdırToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CpiToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CpiToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.CpiToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            this.CpiToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            this.CpiToolStripMenuItem4 = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).BeginInit();
            this.panelControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkSatirBirlestir.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_alttoplamkolon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chk_alttoplamlar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmb_printer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextEdit7.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_hr_start.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_hr_count.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_syf_count.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).BeginInit();
            this.panelControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl3)).BeginInit();
            this.panelControl3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.SpinEdit2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpinEdit1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ALT)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.UST)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmb_alan.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_uzunluk.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_satir.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_kolon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).BeginInit();
            this.xtraTabControl1.SuspendLayout();
            this.xtraTabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.C1FlexGrid1)).BeginInit();
            this.xtraTabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.C1FlexGrid2)).BeginInit();
            this.ContextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelControl1
            // 
            this.panelControl1.Controls.Add(this.chkSatirBirlestir);
            this.panelControl1.Controls.Add(this.txt_alttoplamkolon);
            this.panelControl1.Controls.Add(this.chk_alttoplamlar);
            this.panelControl1.Controls.Add(this.cmb_printer);
            this.panelControl1.Controls.Add(this.Label9);
            this.panelControl1.Controls.Add(this.TextEdit7);
            this.panelControl1.Controls.Add(this.Label8);
            this.panelControl1.Controls.Add(this.txt_hr_start);
            this.panelControl1.Controls.Add(this.Label7);
            this.panelControl1.Controls.Add(this.txt_hr_count);
            this.panelControl1.Controls.Add(this.Label6);
            this.panelControl1.Controls.Add(this.txt_syf_count);
            this.panelControl1.Controls.Add(this.Label5);
            this.panelControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelControl1.Location = new System.Drawing.Point(0, 0);
            this.panelControl1.Name = "panelControl1";
            this.panelControl1.Size = new System.Drawing.Size(657, 108);
            this.panelControl1.TabIndex = 0;
            // 
            // chkSatirBirlestir
            // 
            this.chkSatirBirlestir.Location = new System.Drawing.Point(370, 59);
            this.chkSatirBirlestir.Name = "chkSatirBirlestir";
            this.chkSatirBirlestir.Properties.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.chkSatirBirlestir.Properties.Appearance.Options.UseFont = true;
            this.chkSatirBirlestir.Properties.Caption = "Evrak Satırları Birleştirilsin";
            this.chkSatirBirlestir.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.chkSatirBirlestir.Size = new System.Drawing.Size(166, 20);
            this.chkSatirBirlestir.TabIndex = 29;
            // 
            // txt_alttoplamkolon
            // 
            this.txt_alttoplamkolon.EditValue = "51";
            this.txt_alttoplamkolon.FocusedControl = null;
            this.txt_alttoplamkolon.LabelControl = null;
            this.txt_alttoplamkolon.LanguageCode = null;
            this.txt_alttoplamkolon.Location = new System.Drawing.Point(207, 79);
            this.txt_alttoplamkolon.Name = "txt_alttoplamkolon";
            this.txt_alttoplamkolon.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.txt_alttoplamkolon.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_alttoplamkolon.Size = new System.Drawing.Size(62, 20);
            this.txt_alttoplamkolon.TabIndex = 28;
            // 
            // chk_alttoplamlar
            // 
            this.chk_alttoplamlar.Location = new System.Drawing.Point(5, 81);
            this.chk_alttoplamlar.Name = "chk_alttoplamlar";
            this.chk_alttoplamlar.Properties.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.chk_alttoplamlar.Properties.Appearance.Options.UseFont = true;
            this.chk_alttoplamlar.Properties.Caption = "Alt Toplamlar Sabit Yerde";
            this.chk_alttoplamlar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.chk_alttoplamlar.Size = new System.Drawing.Size(194, 20);
            this.chk_alttoplamlar.TabIndex = 27;
            // 
            // cmb_printer
            // 
            this.cmb_printer.FocusedControl = null;
            this.cmb_printer.LabelControl = null;
            this.cmb_printer.LanguageCode = null;
            this.cmb_printer.Location = new System.Drawing.Point(440, 30);
            this.cmb_printer.Name = "cmb_printer";
            this.cmb_printer.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cmb_printer.Properties.Items.AddRange(new object[] {
            "PRN",
            "LPT1",
            "LPT2",
            "LPT3",
            "LPT4",
            "LPT5",
            "COM1",
            "COM2",
            "COM3",
            "COM4",
            "\\\\BILGISAYARADI\\PAYLASIMADI"});
            this.cmb_printer.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.cmb_printer.Size = new System.Drawing.Size(133, 20);
            this.cmb_printer.TabIndex = 26;
            // 
            // Label9
            // 
            this.Label9.AutoSize = true;
            this.Label9.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label9.LanguageCode = null;
            this.Label9.Location = new System.Drawing.Point(370, 34);
            this.Label9.Name = "Label9";
            this.Label9.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label9.Size = new System.Drawing.Size(63, 15);
            this.Label9.TabIndex = 25;
            this.Label9.Text = "Yazıcı Yolu";
            // 
            // TextEdit7
            // 
            this.TextEdit7.EditValue = "";
            this.TextEdit7.FocusedControl = null;
            this.TextEdit7.LabelControl = null;
            this.TextEdit7.LanguageCode = null;
            this.TextEdit7.Location = new System.Drawing.Point(440, 6);
            this.TextEdit7.Name = "TextEdit7";
            this.TextEdit7.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.TextEdit7.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.TextEdit7.Size = new System.Drawing.Size(133, 20);
            this.TextEdit7.TabIndex = 24;
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label8.LanguageCode = null;
            this.Label8.Location = new System.Drawing.Point(370, 9);
            this.Label8.Name = "Label8";
            this.Label8.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label8.Size = new System.Drawing.Size(62, 15);
            this.Label8.TabIndex = 23;
            this.Label8.Text = "Dizayn Adı";
            // 
            // txt_hr_start
            // 
            this.txt_hr_start.EditValue = "20";
            this.txt_hr_start.FocusedControl = null;
            this.txt_hr_start.LabelControl = null;
            this.txt_hr_start.LanguageCode = null;
            this.txt_hr_start.Location = new System.Drawing.Point(207, 54);
            this.txt_hr_start.Name = "txt_hr_start";
            this.txt_hr_start.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.txt_hr_start.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_hr_start.Size = new System.Drawing.Size(62, 20);
            this.txt_hr_start.TabIndex = 22;
            this.txt_hr_start.EditValueChanged += new System.EventHandler(this.txt_hr_start_EditValueChanged);
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label7.LanguageCode = null;
            this.Label7.Location = new System.Drawing.Point(5, 58);
            this.Label7.Name = "Label7";
            this.Label7.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label7.Size = new System.Drawing.Size(194, 15);
            this.Label7.TabIndex = 21;
            this.Label7.Text = "Hareket Başlangıç Satır Numarası";
            // 
            // txt_hr_count
            // 
            this.txt_hr_count.EditValue = "30";
            this.txt_hr_count.FocusedControl = null;
            this.txt_hr_count.LabelControl = null;
            this.txt_hr_count.LanguageCode = null;
            this.txt_hr_count.Location = new System.Drawing.Point(207, 30);
            this.txt_hr_count.Name = "txt_hr_count";
            this.txt_hr_count.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.txt_hr_count.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_hr_count.Size = new System.Drawing.Size(62, 20);
            this.txt_hr_count.TabIndex = 20;
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label6.LanguageCode = null;
            this.Label6.Location = new System.Drawing.Point(5, 33);
            this.Label6.Name = "Label6";
            this.Label6.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label6.Size = new System.Drawing.Size(114, 15);
            this.Label6.TabIndex = 19;
            this.Label6.Text = "Hareket Satır Sayısı";
            // 
            // txt_syf_count
            // 
            this.txt_syf_count.EditValue = "60";
            this.txt_syf_count.FocusedControl = null;
            this.txt_syf_count.LabelControl = null;
            this.txt_syf_count.LanguageCode = null;
            this.txt_syf_count.Location = new System.Drawing.Point(207, 6);
            this.txt_syf_count.Name = "txt_syf_count";
            this.txt_syf_count.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.txt_syf_count.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_syf_count.Size = new System.Drawing.Size(62, 20);
            this.txt_syf_count.TabIndex = 18;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label5.LanguageCode = null;
            this.Label5.Location = new System.Drawing.Point(5, 9);
            this.Label5.Name = "Label5";
            this.Label5.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label5.Size = new System.Drawing.Size(145, 15);
            this.Label5.TabIndex = 17;
            this.Label5.Text = "Toplam Sayfa Satır Sayısı";
            // 
            // panelControl2
            // 
            this.panelControl2.Controls.Add(this.panelControl3);
            this.panelControl2.Controls.Add(this.SpinEdit2);
            this.panelControl2.Controls.Add(this.SimpleButton2);
            this.panelControl2.Controls.Add(this.SpinEdit1);
            this.panelControl2.Controls.Add(this.ALT);
            this.panelControl2.Controls.Add(this.UST);
            this.panelControl2.Controls.Add(this.cmb_alan);
            this.panelControl2.Controls.Add(this.SimpleButton1);
            this.panelControl2.Controls.Add(this.Label4);
            this.panelControl2.Controls.Add(this.txt_uzunluk);
            this.panelControl2.Controls.Add(this.Label3);
            this.panelControl2.Controls.Add(this.txt_satir);
            this.panelControl2.Controls.Add(this.Label2);
            this.panelControl2.Controls.Add(this.txt_kolon);
            this.panelControl2.Controls.Add(this.Label1);
            this.panelControl2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelControl2.Location = new System.Drawing.Point(0, 266);
            this.panelControl2.Name = "panelControl2";
            this.panelControl2.Size = new System.Drawing.Size(657, 143);
            this.panelControl2.TabIndex = 1;
            // 
            // panelControl3
            // 
            this.panelControl3.Controls.Add(this.SimpleButton4);
            this.panelControl3.Controls.Add(this.ana_kaydet);
            this.panelControl3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelControl3.Location = new System.Drawing.Point(2, 101);
            this.panelControl3.Name = "panelControl3";
            this.panelControl3.Size = new System.Drawing.Size(519, 40);
            this.panelControl3.TabIndex = 30;
            // 
            // SimpleButton4
            // 
            this.SimpleButton4.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.SimpleButton4.Appearance.Options.UseFont = true;
            this.SimpleButton4.Dock = System.Windows.Forms.DockStyle.Right;
            this.SimpleButton4.Image = ((System.Drawing.Image)(resources.GetObject("SimpleButton4.Image")));
            this.SimpleButton4.Location = new System.Drawing.Point(345, 2);
            this.SimpleButton4.Name = "SimpleButton4";
            this.SimpleButton4.Size = new System.Drawing.Size(92, 36);
            this.SimpleButton4.TabIndex = 8;
            this.SimpleButton4.Text = "&Dizayn Aç";
            this.SimpleButton4.Click += new System.EventHandler(this.SimpleButton4_Click);
            // 
            // ana_kaydet
            // 
            this.ana_kaydet.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.ana_kaydet.Appearance.Options.UseFont = true;
            this.ana_kaydet.Dock = System.Windows.Forms.DockStyle.Right;
            this.ana_kaydet.Image = ((System.Drawing.Image)(resources.GetObject("ana_kaydet.Image")));
            this.ana_kaydet.Location = new System.Drawing.Point(437, 2);
            this.ana_kaydet.Name = "ana_kaydet";
            this.ana_kaydet.Size = new System.Drawing.Size(80, 36);
            this.ana_kaydet.TabIndex = 6;
            this.ana_kaydet.Text = "&Kaydet";
            this.ana_kaydet.Click += new System.EventHandler(this.ana_kaydet_Click);
            // 
            // SpinEdit2
            // 
            this.SpinEdit2.EditValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.SpinEdit2.Location = new System.Drawing.Point(305, 48);
            this.SpinEdit2.Name = "SpinEdit2";
            this.SpinEdit2.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.SpinEdit2.Properties.IsFloatValue = false;
            this.SpinEdit2.Properties.Mask.EditMask = "N00";
            this.SpinEdit2.Properties.MaxValue = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.SpinEdit2.Properties.NullText = "0";
            this.SpinEdit2.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            this.SpinEdit2.Size = new System.Drawing.Size(37, 20);
            this.SpinEdit2.TabIndex = 29;
            this.SpinEdit2.Visible = false;
            // 
            // SimpleButton2
            // 
            this.SimpleButton2.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.SimpleButton2.Appearance.Options.UseFont = true;
            this.SimpleButton2.Image = ((System.Drawing.Image)(resources.GetObject("SimpleButton2.Image")));
            this.SimpleButton2.Location = new System.Drawing.Point(419, 5);
            this.SimpleButton2.Name = "SimpleButton2";
            this.SimpleButton2.Size = new System.Drawing.Size(27, 22);
            this.SimpleButton2.TabIndex = 28;
            this.SimpleButton2.Click += new System.EventHandler(this.SimpleButton2_Click_1);
            // 
            // SpinEdit1
            // 
            this.SpinEdit1.EditValue = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.SpinEdit1.Location = new System.Drawing.Point(240, 54);
            this.SpinEdit1.Name = "SpinEdit1";
            this.SpinEdit1.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.SpinEdit1.Properties.IsFloatValue = false;
            this.SpinEdit1.Properties.Mask.EditMask = "N00";
            this.SpinEdit1.Properties.NullText = "0";
            this.SpinEdit1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            this.SpinEdit1.Size = new System.Drawing.Size(37, 20);
            this.SpinEdit1.TabIndex = 27;
            this.SpinEdit1.Visible = false;
            // 
            // ALT
            // 
            this.ALT.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.ALT.Appearance.Options.UseFont = true;
            this.ALT.Dock = System.Windows.Forms.DockStyle.Right;
            this.ALT.Items.AddRange(new DevExpress.XtraEditors.Controls.CheckedListBoxItem[] {
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Stok Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Stok Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Seri No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Barkod"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Satıcı Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Satıcı Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("1.Birim Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("1.Birime Göre Miktar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("2.Birim Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("2.Birime Göre Miktar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("3.Birim Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("3..Birime Göre Miktar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fiyat"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Vergi Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ötv Oran"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("1.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("2.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("3.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("4.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("5.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("6.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("7.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("8.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("9.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("10.İskonto Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Döviz Tipi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Döviz Olarak Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ytl Olarak Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kar Oranı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Beden Renk Tanımı "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Bürüt Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TL Net Birim Fiyat"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TL Bürüt Birim Fiyat"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TL Bürüt Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kategori Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kategori Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Özel Alan 1"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Özel Alan 2"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Özel Alan 3"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Özel Alan 4"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Özel Alan 5"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ana Grup Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ana Grup Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Alt Grup Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Alt Grup Kodu")});
            this.ALT.Location = new System.Drawing.Point(521, 2);
            this.ALT.Name = "ALT";
            this.ALT.Size = new System.Drawing.Size(75, 139);
            this.ALT.TabIndex = 26;
            this.ALT.Visible = false;
            // 
            // UST
            // 
            this.UST.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.UST.Appearance.Options.UseFont = true;
            this.UST.Dock = System.Windows.Forms.DockStyle.Right;
            this.UST.Items.AddRange(new DevExpress.XtraEditors.Controls.CheckedListBoxItem[] {
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Ünvanı 1.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Ünvanı 2.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Ünvanı 3.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Grup Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Firma Sektör Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Vergi Dairesi "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Vergi Numarası "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TC Sicil No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("E@Posta"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Yetkili Adı "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Puan Bilgisi "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Evrak Seri No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Evrak Sıra No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Belge No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Belge Tarihi "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Oluşturulma Tarihi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Sevk Tarihi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Tarihi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Depo Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Depo Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kasa Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kasa Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İrsaliye Seri No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İrsaliye Sıra No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İrsaliye Tarih"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Sipariş Seri No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Sipariş Sıra No"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Sipariş Tarih"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Vade"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Açıklamaları"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ara Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İskonto Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Masraf Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Ötv Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Genel Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Eski Bakiye"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Yeni Bakiye "),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("1. Dövize Göre Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("2. Dövize Göre Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("3. Dövize Göre Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kdv Toplam"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İl"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("İlçe"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TEL1"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TEL2"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TEL3"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fax"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kdv Tanım"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kdv Matrah"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kdv Oran"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Kdv Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Giriş Depo Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Giriş Depo Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Çıkış Depo Kodu"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Çıkış Depo Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Yazı İle Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Depo Sevk Giriş Depo Adresi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Depo Sevk Çıkış Depo Adresi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Seriler"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Bürüt Tutar"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Döviz Adı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Döviz Kuru"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("DEVREDEN TUTAR"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("TL BÜRÜT TOPLAM"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Depo Adresi 1.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Depo Adresi 2.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Depo Adresi 3.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Depo Adresi 4.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Sevk Adresi 1.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Sevk Adresi 2.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Sevk Adresi 3.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Fatura Sevk Adresi 4.Satır"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Toplam Satır Sayısı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Toplam Ürün Miktarı"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Toplam Ürün Çesidi"),
            new DevExpress.XtraEditors.Controls.CheckedListBoxItem("Tevkifat")});
            this.UST.Location = new System.Drawing.Point(596, 2);
            this.UST.Name = "UST";
            this.UST.Size = new System.Drawing.Size(59, 139);
            this.UST.TabIndex = 25;
            this.UST.Visible = false;
            // 
            // cmb_alan
            // 
            this.cmb_alan.FocusedControl = null;
            this.cmb_alan.LabelControl = null;
            this.cmb_alan.LanguageCode = null;
            this.cmb_alan.Location = new System.Drawing.Point(68, 5);
            this.cmb_alan.Name = "cmb_alan";
            this.cmb_alan.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cmb_alan.Properties.Items.AddRange(new object[] {
            "Firma Kodu",
            "Firma Ünvanı",
            "Firma Grup Kodu",
            "Firma Sektör Kodu",
            "Vergi Dairesi ",
            "Vergi Numarası ",
            "TC Sicil No",
            "E@Posta",
            "Yetkili Adı ",
            "Puan Bilgisi ",
            "Evrak Seri No",
            "Evrak Sıra No",
            "Belge No",
            "Belge Tarihi ",
            "Oluşturulma Tarihi",
            "Sevk Tarihi",
            "Fatura Tarihi",
            "Sevk Adresi",
            "Depo Kodu",
            "Depo Adı",
            "Kasa Kodu",
            "Kasa Adı",
            "İrsaliye Seri No",
            "İrsaliye Sıra No",
            "İrsaliye Tarih",
            "Sipariş Seri No",
            "Sipariş Sıra No",
            "Sipariş Tarih",
            "Vade",
            "Fatura Açıklamaları",
            "Ara Toplam",
            "İskonto Toplam",
            "Masraf Toplam",
            "Ötv Toplam",
            "Fatura Genel Toplam",
            "Eski Bakiye",
            "Yeni Bakiye ",
            "1. Dövize Göre Tutar",
            "2. Dövize Göre Tutar",
            "3. Dövize Göre Tutar",
            "DevExpress.XtraEditors.Controls.CheckedListBoxItem",
            "Kdv Toplam",
            "İl",
            "İlçe",
            "TEL1",
            "TEL2",
            "TEL3",
            "Fax",
            "Kdv Tanım",
            "Kdv Matrah",
            "Kdv Oran",
            "Kdv Tutar",
            "Giriş Depo Kodu",
            "Giriş Depo Adı",
            "Çıkış Depo Kodu",
            "Çıkış Depo Adı",
            "Yazı İle Tutar",
            "Depo Sevk Giriş Depo Adresi",
            "Depo Sevk Çıkış Depo Adresi",
            "Fatura Depo Adresi",
            "Seriler",
            "Brüt Tutar"});
            this.cmb_alan.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.cmb_alan.Size = new System.Drawing.Size(319, 20);
            this.cmb_alan.TabIndex = 24;
            // 
            // SimpleButton1
            // 
            this.SimpleButton1.Appearance.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.SimpleButton1.Appearance.Options.UseFont = true;
            this.SimpleButton1.Image = ((System.Drawing.Image)(resources.GetObject("SimpleButton1.Image")));
            this.SimpleButton1.Location = new System.Drawing.Point(390, 5);
            this.SimpleButton1.Name = "SimpleButton1";
            this.SimpleButton1.Size = new System.Drawing.Size(27, 22);
            this.SimpleButton1.TabIndex = 23;
            this.SimpleButton1.Click += new System.EventHandler(this.SimpleButton1_Click);
            // 
            // Label4
            // 
            this.Label4.AutoSize = true;
            this.Label4.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label4.LanguageCode = null;
            this.Label4.Location = new System.Drawing.Point(5, 78);
            this.Label4.Name = "Label4";
            this.Label4.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label4.Size = new System.Drawing.Size(51, 15);
            this.Label4.TabIndex = 22;
            this.Label4.Text = "Uzunluk";
            // 
            // txt_uzunluk
            // 
            this.txt_uzunluk.FocusedControl = null;
            this.txt_uzunluk.LabelControl = null;
            this.txt_uzunluk.LanguageCode = null;
            this.txt_uzunluk.Location = new System.Drawing.Point(68, 75);
            this.txt_uzunluk.Name = "txt_uzunluk";
            this.txt_uzunluk.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_uzunluk.Size = new System.Drawing.Size(62, 20);
            this.txt_uzunluk.TabIndex = 21;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label3.LanguageCode = null;
            this.Label3.Location = new System.Drawing.Point(5, 55);
            this.Label3.Name = "Label3";
            this.Label3.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label3.Size = new System.Drawing.Size(32, 15);
            this.Label3.TabIndex = 20;
            this.Label3.Text = "Satır";
            // 
            // txt_satir
            // 
            this.txt_satir.FocusedControl = null;
            this.txt_satir.LabelControl = null;
            this.txt_satir.LanguageCode = null;
            this.txt_satir.Location = new System.Drawing.Point(68, 52);
            this.txt_satir.Name = "txt_satir";
            this.txt_satir.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_satir.Size = new System.Drawing.Size(62, 20);
            this.txt_satir.TabIndex = 19;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label2.LanguageCode = null;
            this.Label2.Location = new System.Drawing.Point(5, 31);
            this.Label2.Name = "Label2";
            this.Label2.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label2.Size = new System.Drawing.Size(39, 15);
            this.Label2.TabIndex = 18;
            this.Label2.Text = "Kolon";
            // 
            // txt_kolon
            // 
            this.txt_kolon.FocusedControl = null;
            this.txt_kolon.LabelControl = null;
            this.txt_kolon.LanguageCode = null;
            this.txt_kolon.Location = new System.Drawing.Point(68, 29);
            this.txt_kolon.Name = "txt_kolon";
            this.txt_kolon.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.txt_kolon.Size = new System.Drawing.Size(62, 20);
            this.txt_kolon.TabIndex = 17;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.Label1.LanguageCode = null;
            this.Label1.Location = new System.Drawing.Point(5, 9);
            this.Label1.Name = "Label1";
            this.Label1.ShortcutKeys = System.Windows.Forms.Keys.None;
            this.Label1.Size = new System.Drawing.Size(50, 15);
            this.Label1.TabIndex = 16;
            this.Label1.Text = "Alan Adı";
            // 
            // xtraTabControl1
            // 
            this.xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControl1.Location = new System.Drawing.Point(0, 108);
            this.xtraTabControl1.Name = "xtraTabControl1";
            this.xtraTabControl1.SelectedTabPage = this.xtraTabPage1;
            this.xtraTabControl1.Size = new System.Drawing.Size(657, 158);
            this.xtraTabControl1.TabIndex = 2;
            this.xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage1,
            this.xtraTabPage2});
            this.xtraTabControl1.SelectedPageChanged += new DevExpress.XtraTab.TabPageChangedEventHandler(this.xtraTabControl1_SelectedPageChanged);
            // 
            // xtraTabPage1
            // 
            this.xtraTabPage1.Controls.Add(this.C1FlexGrid1);
            this.xtraTabPage1.Name = "xtraTabPage1";
            this.xtraTabPage1.Size = new System.Drawing.Size(648, 127);
            this.xtraTabPage1.Text = "Üst Bilgiler";
            // 
            // C1FlexGrid1
            // 
            this.C1FlexGrid1.ColumnInfo = resources.GetString("C1FlexGrid1.ColumnInfo");
            this.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.C1FlexGrid1.EditOptions = ((C1.Win.C1FlexGrid.EditFlags)((C1.Win.C1FlexGrid.EditFlags.AutoSearch | C1.Win.C1FlexGrid.EditFlags.MultiCheck)));
            this.C1FlexGrid1.Enabled = false;
            this.C1FlexGrid1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.C1FlexGrid1.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross;
            this.C1FlexGrid1.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross;
            this.C1FlexGrid1.Location = new System.Drawing.Point(0, 0);
            this.C1FlexGrid1.Name = "C1FlexGrid1";
            this.C1FlexGrid1.Rows.Count = 1;
            this.C1FlexGrid1.Rows.DefaultSize = 18;
            this.C1FlexGrid1.Size = new System.Drawing.Size(648, 127);
            this.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo");
            this.C1FlexGrid1.TabIndex = 10005;
            this.C1FlexGrid1.Click += new System.EventHandler(this.C1FlexGrid1_Click);
            // 
            // xtraTabPage2
            // 
            this.xtraTabPage2.Controls.Add(this.C1FlexGrid2);
            this.xtraTabPage2.Name = "xtraTabPage2";
            this.xtraTabPage2.Size = new System.Drawing.Size(648, 127);
            this.xtraTabPage2.Text = "Hareket Bilgileri";
            // 
            // C1FlexGrid2
            // 
            this.C1FlexGrid2.ColumnInfo = resources.GetString("C1FlexGrid2.ColumnInfo");
            this.C1FlexGrid2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.C1FlexGrid2.EditOptions = ((C1.Win.C1FlexGrid.EditFlags)((C1.Win.C1FlexGrid.EditFlags.AutoSearch | C1.Win.C1FlexGrid.EditFlags.MultiCheck)));
            this.C1FlexGrid2.Enabled = false;
            this.C1FlexGrid2.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(162)));
            this.C1FlexGrid2.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross;
            this.C1FlexGrid2.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross;
            this.C1FlexGrid2.Location = new System.Drawing.Point(0, 0);
            this.C1FlexGrid2.Name = "C1FlexGrid2";
            this.C1FlexGrid2.Rows.Count = 1;
            this.C1FlexGrid2.Rows.DefaultSize = 18;
            this.C1FlexGrid2.Size = new System.Drawing.Size(648, 127);
            this.C1FlexGrid2.StyleInfo = resources.GetString("C1FlexGrid2.StyleInfo");
            this.C1FlexGrid2.TabIndex = 10007;
            this.C1FlexGrid2.Click += new System.EventHandler(this.C1FlexGrid2_Click);
            // 
            // ContextMenuStrip1
            // 
            this.ContextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MatbuuBelgeYazdırToolStripMenuItem});
            this.ContextMenuStrip1.Name = "ContextMenuStrip1";
            this.ContextMenuStrip1.Size = new System.Drawing.Size(177, 26);
            // 
            // MatbuuBelgeYazdırToolStripMenuItem
            // 
            this.MatbuuBelgeYazdırToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.CpiToolStripMenuItem,
            this.CpiToolStripMenuItem1,
            this.CpiToolStripMenuItem2,
            this.CpiToolStripMenuItem3,
            this.CpiToolStripMenuItem4});
            this.MatbuuBelgeYazdırToolStripMenuItem.Name = "MatbuuBelgeYazdırToolStripMenuItem";
            this.MatbuuBelgeYazdırToolStripMenuItem.Size = new System.Drawing.Size(176, 22);
            this.MatbuuBelgeYazdırToolStripMenuItem.Text = "Matbu Belge Yazdır";
            // 
            // CpiToolStripMenuItem
            // 
            this.CpiToolStripMenuItem.Name = "CpiToolStripMenuItem";
            this.CpiToolStripMenuItem.Size = new System.Drawing.Size(116, 22);
            this.CpiToolStripMenuItem.Text = "10 Cpi";
            this.CpiToolStripMenuItem.Click += new System.EventHandler(this.CpiToolStripMenuItem_Click);
            // 
            // CpiToolStripMenuItem1
            // 
            this.CpiToolStripMenuItem1.Name = "CpiToolStripMenuItem1";
            this.CpiToolStripMenuItem1.Size = new System.Drawing.Size(116, 22);
            this.CpiToolStripMenuItem1.Text = "12 Cpi";
            this.CpiToolStripMenuItem1.Click += new System.EventHandler(this.CpiToolStripMenuItem1_Click);
            // 
            // CpiToolStripMenuItem2
            // 
            this.CpiToolStripMenuItem2.Name = "CpiToolStripMenuItem2";
            this.CpiToolStripMenuItem2.Size = new System.Drawing.Size(116, 22);
            this.CpiToolStripMenuItem2.Text = "15 Cpi";
            this.CpiToolStripMenuItem2.Click += new System.EventHandler(this.CpiToolStripMenuItem2_Click);
            // 
            // CpiToolStripMenuItem3
            // 
            this.CpiToolStripMenuItem3.Name = "CpiToolStripMenuItem3";
            this.CpiToolStripMenuItem3.Size = new System.Drawing.Size(116, 22);
            this.CpiToolStripMenuItem3.Text = "17.1 Cpi";
            this.CpiToolStripMenuItem3.Click += new System.EventHandler(this.CpiToolStripMenuItem3_Click);
            // 
            // CpiToolStripMenuItem4
            // 
            this.CpiToolStripMenuItem4.Name = "CpiToolStripMenuItem4";
            this.CpiToolStripMenuItem4.Size = new System.Drawing.Size(116, 22);
            this.CpiToolStripMenuItem4.Text = "20 Cpi";
            this.CpiToolStripMenuItem4.Click += new System.EventHandler(this.CpiToolStripMenuItem4_Click);
            // 
            // frmDosDizayn
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(657, 409);
            this.Controls.Add(this.xtraTabControl1);
            this.Controls.Add(this.panelControl2);
            this.Controls.Add(this.panelControl1);
            this.Name = "frmDosDizayn";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Evrak Dizayn";
            this.Load += new System.EventHandler(this.Frm_Dos_Tasarim_Load);
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).EndInit();
            this.panelControl1.ResumeLayout(false);
            this.panelControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkSatirBirlestir.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_alttoplamkolon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chk_alttoplamlar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmb_printer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextEdit7.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_hr_start.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_hr_count.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_syf_count.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).EndInit();
            this.panelControl2.ResumeLayout(false);
            this.panelControl2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl3)).EndInit();
            this.panelControl3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.SpinEdit2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpinEdit1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ALT)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.UST)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmb_alan.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_uzunluk.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_satir.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txt_kolon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).EndInit();
            this.xtraTabControl1.ResumeLayout(false);
            this.xtraTabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.C1FlexGrid1)).EndInit();
            this.xtraTabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.C1FlexGrid2)).EndInit();
            this.ContextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion
        /// <summary>
        /// Container for components created with it, such as ContextMenuStrip1, so Dispose can
        /// release them together.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
		public frmDosDizayn()
		{
			InitializeComponent();
			// Attaching the menu after InitializeComponent puts the test-print choices on the
			// right-click of the top settings panel only.
			this.panelControl1.ContextMenuStrip = this.ContextMenuStrip1;
		}

		/// <summary>
		/// Rebuilds the field picker for the tab just selected: a blank first entry, then the
		/// upper-cased texts of UST for tab 0 or ALT for tab 1. Upper-casing here is what lets Bul
		/// recognise a picked field later.
		/// </summary>
		private void xtraTabControl1_SelectedPageChanged(object sender, DevExpress.XtraTab.TabPageChangedEventArgs e)
		{
			cmb_alan.Properties.Items.Clear();
			cmb_alan.Properties.Items.Add("");
			if (xtraTabControl1.SelectedTabPageIndex == 0)
			{
				for (int r=0;r<=UST.ItemCount-1;r++)
				{
					cmb_alan.Properties.Items.Add(UST.Items[r].ToString().ToUpper());
				}
				txt_satir.Enabled = true;
			}
			else
			{
				for (int r=0;r<=ALT.ItemCount-1;r++)
				{
					cmb_alan.Properties.Items.Add(ALT.Items[r].ToString().ToUpper());
				}
				// Line items take their row from txt_hr_start, not txt_satir, so the row box is
				// cleared and locked on this tab.
				txt_satir.Text = "";
				txt_satir.Enabled = false;
			}		
		}

		/// <summary>
		/// Appends the editor values as a new last row of the visible tab's grid, then clears the
		/// editors. The type code records whether the name is a known field: BTN or MS1 on the
		/// header tab, STN or MS2 on the line-item tab. For example, picking STOK KODU on tab 1
		/// gives STN, while typing a text not in ALT gives MS2.
		/// </summary>
		private void SimpleButton1_Click(object sender, System.EventArgs e)
		{
			if (xtraTabControl1.SelectedTabPageIndex == 0)
			{
				// Rows.Add appends at the end, so Rows.Count - 1 is the row just added.
				C1FlexGrid1.Rows.Add();
				if (Bul(0,cmb_alan.Text))
				{
					C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 0] = "BTN";
				}
                else
                {
                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 0] = "MS1";
                }
				C1FlexGrid1[C1FlexGrid1.Rows.Count-1, 1] = cmb_alan.Text;
				C1FlexGrid1[C1FlexGrid1.Rows.Count-1, 2] = txt_kolon.Text;
				C1FlexGrid1[C1FlexGrid1.Rows.Count-1, 3] = txt_satir.Text;
				C1FlexGrid1[C1FlexGrid1.Rows.Count-1, 4] = txt_uzunluk.Text;
			}
			else
			{
				C1FlexGrid2.Rows.Add();
                if (Bul(1, cmb_alan.Text))
                {
                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 0] = "STN";
                }
                else
                {
                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 0] = "MS2";
                }
				C1FlexGrid2[C1FlexGrid2.Rows.Count-1, 1] = cmb_alan.Text;
				C1FlexGrid2[C1FlexGrid2.Rows.Count-1, 2] = txt_kolon.Text;
				// Line-item rows take the shared starting row rather than txt_satir, which is
				// disabled on this tab.
				C1FlexGrid2[C1FlexGrid2.Rows.Count-1, 3] = txt_hr_start.Text;
				C1FlexGrid2[C1FlexGrid2.Rows.Count-1, 4] = txt_uzunluk.Text;
			}
			// txt_hr_start is left as it is, since it is shared by every line-item row.
			cmb_alan.Text = "";
			txt_kolon.Text = "";
			txt_satir.Text = "";
			txt_uzunluk.Text = "";
		}

		/// <summary>
		/// Returns true when alan equals the upper-cased text of any item in UST for tip 0, or ALT
		/// for any other tip. The comparison is exact and case-sensitive, so a typed "stok kodu"
		/// does not match "STOK KODU", and an empty name never matches.
		/// </summary>
		private bool Bul(int tip,string alan)
		{
			bool DONUR = false;
			if(tip==0)
			{
				for (int r=0;r<=UST.ItemCount-1;r++)
				{
					if (alan == UST.Items[r].ToString().ToUpper())
					{
						DONUR = true;
						break;
					}
				}
			}
			else
			{
				for (int r=0;r<=ALT.ItemCount-1;r++)
				{
					if (alan == ALT.Items[r].ToString().ToUpper())
					{
						DONUR = true;
						break;
					}
				}
			}
			return DONUR;
		}

		/// <summary>
		/// Prepares the form after construction. It hides the type-code column 0 of both grids,
		/// enables the grids that the designer leaves disabled, and fills the field picker for the
		/// starting tab the same way as the tab-change handler. The design name defaults to FATURA.
		/// </summary>
		private void Frm_Dos_Tasarim_Load(object sender, System.EventArgs e)
		{
			C1FlexGrid1.Cols[0].Visible = false;
			C1FlexGrid2.Cols[0].Visible = false;	
			SpinEdit1.Visible = false;
			C1FlexGrid1.Enabled = true;
			C1FlexGrid2.Enabled = true;
			cmb_alan.Properties.Items.Clear();
			cmb_alan.Properties.Items.Add("");
			if (xtraTabControl1.SelectedTabPageIndex == 0)
			{
				for (int r=0;r<=UST.ItemCount-1;r++)
				{
					cmb_alan.Properties.Items.Add(UST.Items[r].ToString().ToUpper());
				}
			}
			else
			{
				for (int r=0;r<=ALT.ItemCount-1;r++)
				{
					cmb_alan.Properties.Items.Add(ALT.Items[r].ToString().ToUpper());
				}
			}
			MatbuuBelgeYazdırToolStripMenuItem.Text = "Matbu Belge Yazdır";
			TextEdit7.EditValue = "FATURA";
		}

		/// <summary>
		/// Keeps every line-item row on the same starting row: each edit of txt_hr_start overwrites
		/// column 3 in rows 1 onward of C1FlexGrid2.
		/// </summary>
		private void txt_hr_start_EditValueChanged(object sender, System.EventArgs e)
		{
			for (int i = 1 ; i <= C1FlexGrid2.Rows.Count - 1 ; i++)
			{
				C1FlexGrid2[i,3] = txt_hr_start.Text;
			}
		}

		/// <summary>
		/// Saves the design as two files under Tasarim beside the executable, both overwritten if
		/// present: NAME.HED holds one setting per line and NAME.DES one line per grid row. Every
		/// .HED label is padded to 21 characters so the value starts at position 22, where
		/// Dizayn_Oku reads it, and the line order must stay in step with that method. Nothing is
		/// written when the folder is missing.
		/// </summary>
		private void Dizayn_Kaydet()
		{
            if (Directory.Exists(Application.StartupPath + "\\Tasarim"))
            {
                String Dosya1 = Application.StartupPath + "\\Tasarim\\" + TextEdit7.Text + ".HED";
                String Dosya2 = Application.StartupPath + "\\Tasarim\\" + TextEdit7.Text + ".DES";
                StreamWriter tw = new StreamWriter(Dosya1, false);
                tw.WriteLine("Dizayn Tipi         :DOS");
                tw.WriteLine("Font Name           :Arial");
                tw.WriteLine("Font Size           :9,00");
                // The full .DES path is stored, and Dizayn_Oku opens it from exactly this path, so
                // the pair only loads while the .DES stays where it was saved.
                tw.WriteLine("Dizayn Dosyası      :" + Dosya2);
                tw.WriteLine("File Path           :" + cmb_printer.Text);
                tw.WriteLine("Toplam Satir Sayisi :" + txt_syf_count.Text);
                tw.WriteLine("Hareket Satir Sayisi:" + txt_hr_count.Text);
                tw.WriteLine("Hareket Baslangıç K.:" + txt_hr_start.Text);
                // Booleans are written as True or False, which bool.Parse accepts on load.
                tw.WriteLine("Alt Toplamlar Sabit :" + chk_alttoplamlar.Checked);
                tw.WriteLine("Alt Toplamlar Kolon :" + txt_alttoplamkolon.Text);
                tw.WriteLine("Satır Birleştir     :" + chkSatirBirlestir.Checked.ToString());
                tw.Close();
                StreamWriter tw1 = new StreamWriter(Dosya2, false);

                String KRAKTR = "";
                int Satir_Birlestirme;
                bool printFooter;
                // Header rows become code;field;column;row;length;merge;footer. For example, a BTN
                // row for FIRMA KODU at column 10, row 3, length 20, with empty merge and footer
                // cells, writes BTN;FIRMA KODU;10;3;20;-1;False.
                for (int i = 1; i <= C1FlexGrid1.Rows.Count - 1; i++)
                {
                    // An empty merge cell is saved as -1, which Dizayn_Oku turns back into an
                    // empty cell.
                    if (C1FlexGrid1[i, 5] != null)
                        Satir_Birlestirme = Convert.ToInt32(C1FlexGrid1[i, 5]);
                    else
                        Satir_Birlestirme = -1;

                    // Convert.ToBoolean turns an empty cell into False.
                    printFooter = Convert.ToBoolean(C1FlexGrid1[i, 6]);
                    KRAKTR = C1FlexGrid1[i, 0] + ";" + C1FlexGrid1[i, 1] + ";" + C1FlexGrid1[i, 2] + ";" + C1FlexGrid1[i, 3] + ";" + C1FlexGrid1[i, 4] + ";" + Satir_Birlestirme + ";" + printFooter;

                    tw1.WriteLine(KRAKTR);
                }
                KRAKTR = "";
                for (int i = 1; i <= C1FlexGrid2.Rows.Count - 1; i++)
                {
                    if (C1FlexGrid2[i, 5] != null)
                        Satir_Birlestirme = Convert.ToInt32(C1FlexGrid2[i, 5]);
                    else
                        Satir_Birlestirme = -1;

                    // Line-item rows use the same seven fields, with the footer field always
                    // False, so Dizayn_Oku can parse every line alike.
                    KRAKTR = "" + C1FlexGrid2[i, 0] + ";" + C1FlexGrid2[i, 1] + ";" + C1FlexGrid2[i, 2] + ";" + C1FlexGrid2[i, 3] + ";" + C1FlexGrid2[i, 4] + ";" + Satir_Birlestirme + ";False";
                    tw1.WriteLine(KRAKTR);
                }
                tw1.Close();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Param Klasörü Bulanamadı");
            }
		}

		/// <summary>
		/// Prints an alignment test page at the pitch given by tip: 10, 12, 15, 17 (for 17.1) or 20
		/// characters per inch. It writes a run of digits, one per print column, then one numbered
		/// line of dots for each page row in txt_syf_count, which must hold a whole number or
		/// int.Parse throws. The text goes to matbuu.prn in the root of the executable's drive, is
		/// copied to the printer path and is then deleted.
		/// </summary>
		private void Matbuu_yaz(int tip)
		{
			// For example, with the executable in C:\App\Speedy the temporary file is
			// C:\matbuu.prn.
			string prn = Path.Combine(Path.GetPathRoot(Application.StartupPath), "matbuu.prn");
			StreamWriter sw = new StreamWriter(prn, false);
			int rakam = 0;
			switch (tip)
			{
                case 10:
                    // Ruler width scales with pitch so each case spans about 8 inches: 80
                    // characters at 10 cpi, 96 at 12, 120 at 15, 136 at 17.1 (about 7.95 inches)
                    // and 160 at 20.
                    for (int i = 1; i <= 80; i++)
                    {
                        sw.Write(rakam);
                        if (rakam == 9)
                        {
                            rakam = 1;
                        }
                        rakam = rakam + 1;
                    }
                    for (int i = 1; i <= int.Parse(txt_syf_count.Text); i++)
                    {
                        // The dot filler is chosen by the digit count of the line number: one
                        // string for 1 to 9, one for 10 to 99 and one for 100 upward.
                        if (i > 9 && i <= 99)
                        {
                            sw.Write(i + "..............................................................................\r\n");
                        }
                        else if (i > 99)
                        {
                            sw.Write(i + ".............................................................................\r\n");
                        }
                        else
                        {
                            sw.Write(i + "...............................................................................\r\n");
                        }
                    }
                    break;
                case 12:
                    for (int i = 1; i <= 96; i++)
                    {
                        sw.Write(rakam);
                        if (rakam == 9)
                        {
                            rakam = 1;
                        }
                        rakam = rakam + 1;
                    }
                    for (int i = 1; i <= int.Parse(txt_syf_count.Text); i++)
                    {
                        if (i > 9 && i <= 99)
                        {
                            sw.Write(i + "............................................................................................\r\n");
                        }
                        else if (i > 99)
                        {
                            sw.Write(i + "...........................................................................................\r\n");
                        }
                        else
                        {
                            sw.Write(i + ".............................................................................................\r\n");
                        }
                    }
                    break;

                case 15:
                    for (int i = 1; i <= 120; i++)
                    {
                        sw.Write(rakam);
                        if (rakam == 9)
                        {
                            rakam = 1;
                        }
                        rakam = rakam + 1;
                    }
                    for (int i = 1; i <= int.Parse(txt_syf_count.Text); i++)
                    {
                        if (i > 9 && i <= 99)
                        {
                            sw.Write(i + ".....................................................................................................................\r\n");
                        }
                        else if (i > 99)
                        {
                            sw.Write(i + "...................................................................................................................\r\n");
                        }
                        else
                        {
                            sw.Write(i + "......................................................................................................................\r\n");
                        }
                    }
                    break;
                case 17:
                    for (int i = 1; i <= 136; i++)
                    {
                        sw.Write(rakam);
                        if (rakam == 9)
                        {
                            rakam = 1;
                        }
                        rakam = rakam + 1;
                    }
                    for (int i = 1; i <= int.Parse(txt_syf_count.Text); i++)
                    {
                        if (i > 9 && i <= 99)
                        {
                            sw.Write(i + "......................................................................................................................................\r\n");
                        }
                        else if (i > 99)
                        {
                            sw.Write(i + ".....................................................................................................................................\r\n");
                        }
                        else
                        {
                            sw.Write(i + ".......................................................................................................................................\r\n");
                        }
                    }
                    break;
                case 20:
                    for (int i = 1; i <= 160; i++)
                    {
                        sw.Write(rakam);
                        if (rakam == 9)
                        {
                            rakam = 1;
                        }
                        rakam = rakam + 1;
                    }
                    for (int i = 1; i <= int.Parse(txt_syf_count.Text); i++)
                    {
                        if (i > 9 && i <= 99)
                        {
                            sw.Write(i + "..............................................................................................................................................................\r\n");
                        }
                        else if (i > 99)
                        {
                            sw.Write(i + ".............................................................................................................................................................\r\n");
                        }
                        else
                        {
                            sw.Write(i + "...............................................................................................................................................................\r\n");
                        }
                    }
                    break;
                // These codes, and any other value of tip, write nothing, so an empty file is
                // sent.
                case 11:
                    break;

                case 16:
                    break;
			}
			sw.Close();
            if (System.IO.File.Exists(prn))
            {
                // A path containing a double backslash is taken as a network share, and the file
                // is copied into it as matbuu.prn. Otherwise the path itself is the target, as
                // with the device names LPT1 or COM1 in the printer list.
                if (cmb_printer.Text.IndexOf("\\\\") > -1)
                {
                    System.IO.File.Copy(prn, cmb_printer.Text + "\\matbuu.prn", true);
                }
                else
                {
                    System.IO.File.Copy(prn, cmb_printer.Text, true);
                }
                // The temporary file is removed only after the copy returns; File.Copy throws on
                // failure, which skips this delete.
                System.IO.File.Delete(prn);
            }
		}
	
		/// <summary>
		/// Lets the user pick a .HED file, restores the page settings from it, then refills both
		/// grids from the .DES file it names. Values are read from position 22 of each line,
		/// matching the 21-character labels written by Dizayn_Kaydet, and lines are consumed
		/// strictly in the order that method writes them. A file whose first value is not DOS is
		/// rejected before any control changes.
		/// </summary>
		private void Dizayn_Oku()
		{
			string DOSYA_OK = "";
			string KAYIT_OK = "";
			//'****************************************************************
			//'Dosya Aç Diyaloğu //dialog Şekli Ayarları Yapılıyor
			//'****************************************************************
			OpenFileDialog OpenFileDialog1 = new OpenFileDialog();
			OpenFileDialog1.Filter = "*.HED|";
			OpenFileDialog1.FileName = "*.HED";
			OpenFileDialog1.FilterIndex = 0;
            // The dialog starts in Tasarim only when that folder exists; otherwise it opens at its
            // default location.
            if (Directory.Exists(Application.StartupPath + "\\Tasarim")) OpenFileDialog1.InitialDirectory = Application.StartupPath + "\\Tasarim";
			OpenFileDialog1.Title = "Dizayn Dosyası";
			if(OpenFileDialog1.ShowDialog() == DialogResult.OK)
			{
				DOSYA_OK = OpenFileDialog1.FileName;
				string Satir = "";
				StreamReader tr = new StreamReader(DOSYA_OK);
				Satir = tr.ReadLine();
				if (Strings.Mid(Satir, 22, Strings.Len(Satir)) == "DOS")
				{
					// Font name and size are skipped, since this form always writes Arial 9.
					Satir = tr.ReadLine(); // Font Name
					Satir = tr.ReadLine(); // Font Size
					Satir = tr.ReadLine();
					KAYIT_OK = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					cmb_printer.Text = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					txt_syf_count.Text = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					txt_hr_count.Text = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					// This is set before the grid is cleared and reloaded, so loaded rows keep the
					// row values from the file until the box is edited again.
					txt_hr_start.Text = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					chk_alttoplamlar.Checked = bool.Parse(Strings.Mid(Satir, 22, Satir.Length));
					Satir = tr.ReadLine();
					txt_alttoplamkolon.Text = Strings.Mid(Satir, 22, Strings.Len(Satir));
					Satir = tr.ReadLine();
					// The merge-lines setting is read only when an eleventh line is present, so a
					// .HED without it leaves chkSatirBirlestir unchanged.
					if (!string.IsNullOrEmpty(Satir))
					{
						chkSatirBirlestir.Checked = bool.Parse(Strings.Mid(Satir, 22, Strings.Len(Satir)));
					}
					tr.Close();
					// The grids are cleared only once the .DES file is found, so a missing file
					// keeps the current rows, though the settings above have already been
					// replaced.
					if (System.IO.File.Exists(KAYIT_OK))
					{
						// Setting Rows.Count to 1 drops every row after the heading row.
						C1FlexGrid1.Rows.Count = 1;
						C1FlexGrid2.Rows.Count = 1;
						StreamReader tr1 = new StreamReader(KAYIT_OK);
						string[] alfa = null;
						string klm_adi = "";
						string grd_deg = "";
						object kolon = null;
						object satir = null;
						object uzunluk = null;
						int Satir_Birlestirme = 0;
						bool printFooter = false;
						// Each .DES line needs at least seven ;-separated fields. Empty column,
						// row and length fields become null cells, and an empty merge field
						// becomes -1.
						while (tr1.Peek() > -1)
						{
							String Satir1 = tr1.ReadLine();
							alfa = Satir1.Split(';');
							klm_adi = alfa[0];
							grd_deg = alfa[1];
							kolon = string.IsNullOrEmpty(alfa[2]) ? null : (object)int.Parse(alfa[2]);
							satir = string.IsNullOrEmpty(alfa[3]) ? null : (object)int.Parse(alfa[3]);
							uzunluk = string.IsNullOrEmpty(alfa[4]) ? null : (object)int.Parse(alfa[4]);
							printFooter = bool.Parse(alfa[6]);

							if (!string.IsNullOrEmpty(alfa[5])) Satir_Birlestirme = int.Parse(alfa[5]);
							else Satir_Birlestirme = -1;

							// Rows are routed by the first three characters of the code. BTN and
							// MS1 go to the header grid with the footer flag in column 6; STN and
							// MS2 go to the line-item grid without it; lines with any other code
							// are skipped.
							switch (Strings.Mid(klm_adi,1, 3))
							{
                                case "BTN":
                                    C1FlexGrid1.Rows.Add();
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 0] = klm_adi;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 1] = grd_deg;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 2] = kolon;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 3] = satir;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 4] = uzunluk;

                                    // -1 marks no merge value, so column 5 is left empty, as it
                                    // was before saving.
                                    if (Satir_Birlestirme != -1) C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 5] = Satir_Birlestirme;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 6] = printFooter;
                                    break;
                                case "MS1":
                                    C1FlexGrid1.Rows.Add();
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 0] = klm_adi;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 1] = grd_deg;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 2] = kolon;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 3] = satir;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 4] = uzunluk;

                                    if (Satir_Birlestirme != -1) C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 5] = Satir_Birlestirme;
                                    C1FlexGrid1[C1FlexGrid1.Rows.Count - 1, 6] = printFooter;
                                    break;
                                case "STN":
                                    C1FlexGrid2.Rows.Add();
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 0] = klm_adi;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 1] = grd_deg;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 2] = kolon;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 3] = satir;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 4] = uzunluk;

                                    if (Satir_Birlestirme != -1) C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 5] = Satir_Birlestirme;
                                    break;
                                case "MS2":
                                    C1FlexGrid2.Rows.Add();
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 0] = klm_adi;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 1] = grd_deg;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 2] = kolon;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 3] = satir;
                                    C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 4] = uzunluk;

                                    if (Satir_Birlestirme != -1) C1FlexGrid2[C1FlexGrid2.Rows.Count - 1, 5] = Satir_Birlestirme;
                                    break;
                            }
						}
						tr1.Close();
					}
					else
					{
						MessageBox.Show("Dizayn Dosyası Bulunamadı");
					}
				}
				else
				{
					MessageBox.Show("19150001353", "Dizayn Dosyası Uyumlu Değil");
				}
			}
		}

		/// <summary>
		/// Clicking a row in either grid loads its values into the editors through Selection_Send.
		/// </summary>
		private void C1FlexGrid1_Click(object sender, System.EventArgs e)
		{
			Selection_Send();
		}

		private void C1FlexGrid2_Click(object sender, System.EventArgs e)
		{
			Selection_Send();
		}

		/// <summary>
		/// Copies the field name, column, row and length of the current row of the visible tab's
		/// grid into the editors. Nothing happens while the grid holds only its heading row. Each
		/// of the four cells is read with ToString, so each must hold a value.
		/// </summary>
		private void Selection_Send()
		{
			if (xtraTabControl1.SelectedTabPageIndex == 0)
			{
				if (C1FlexGrid1.Rows.Count > 1)
				{
					cmb_alan.Text = C1FlexGrid1[C1FlexGrid1.Row, 1].ToString();
					txt_kolon.Text = C1FlexGrid1[C1FlexGrid1.Row, 2].ToString();
					txt_satir.Text = C1FlexGrid1[C1FlexGrid1.Row, 3].ToString();
					txt_uzunluk.Text = C1FlexGrid1[C1FlexGrid1.Row, 4].ToString();
				}
			}
			else
			{
				if (C1FlexGrid2.Rows.Count > 1)
				{
					cmb_alan.Text = C1FlexGrid2[C1FlexGrid2.Row, 1].ToString();
					txt_kolon.Text = C1FlexGrid2[C1FlexGrid2.Row, 2].ToString();
					txt_satir.Text = C1FlexGrid2[C1FlexGrid2.Row, 3].ToString();
					txt_uzunluk.Text = C1FlexGrid2[C1FlexGrid2.Row, 4].ToString();
				}
			}
		}

		private void SimpleButton4_Click(object sender, System.EventArgs e)
		{
			Dizayn_Oku();
		}

		private void ana_kaydet_Click(object sender, System.EventArgs e)
		{
			// Saving needs a design name, because it becomes the name of both files.
			if (TextEdit7.Text != "")
			{
				Dizayn_Kaydet();
				MessageBox.Show("Dizayn Kaydedildi !");
			}
			else MessageBox.Show("Dizayn Adı Belirmemişsiniz !");		
		}

		/// <summary>
		/// Removes the current row of the visible tab's grid. The Row &gt; 0 check keeps heading
		/// row 0 and ignores a negative Row when nothing is selected.
		/// </summary>
		private void SimpleButton2_Click_1(object sender, System.EventArgs e)
		{
			if(xtraTabControl1.SelectedTabPageIndex == 0)
			{
				if(C1FlexGrid1.Row > 0)
				{
					C1FlexGrid1.Rows.Remove(C1FlexGrid1.Row);
				}
			}
			else
			{
				if(C1FlexGrid2.Row > 0)
				{
					C1FlexGrid2.Rows.Remove(C1FlexGrid2.Row);
				}
			}
		}

        /// <summary>
        /// Each pitch menu item passes its characters-per-inch value to Matbuu_yaz.
        /// </summary>
        private void CpiToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            Matbuu_yaz(10);
        }

        private void CpiToolStripMenuItem1_Click(object sender, System.EventArgs e)
        {
            Matbuu_yaz(12);
        }

        private void CpiToolStripMenuItem2_Click(object sender, System.EventArgs e)
        {
            Matbuu_yaz(15);
        }

        private void CpiToolStripMenuItem3_Click(object sender, System.EventArgs e)
        {
            // 17.1 cpi is passed as the whole number 17, the code Matbuu_yaz maps to the
            // 136-column ruler.
            Matbuu_yaz(17);
        }

        private void CpiToolStripMenuItem4_Click(object sender, System.EventArgs e)
        {
            Matbuu_yaz(20);
        }
	}
}
