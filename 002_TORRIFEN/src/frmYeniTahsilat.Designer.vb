<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYeniTahsilat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmYeniTahsilat))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtYeniBakiye = New TORRIFEN.Controls.ExTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEskiBakiye = New TORRIFEN.Controls.ExTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BtnKlavye = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.nakit = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_nakit = New TORRIFEN.Controls.ExTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.krediKart = New System.Windows.Forms.TabPage
        Me.cmbBanka = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.kartTutar = New TORRIFEN.Controls.ExTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cek = New System.Windows.Forms.TabPage
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.cekTip = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cekTutar = New TORRIFEN.Controls.ExTextBox
        Me.TxtCek = New TORRIFEN.Controls.ExTextBox
        Me.txtKeside = New TORRIFEN.Controls.ExTextBox
        Me.txtSube = New TORRIFEN.Controls.ExTextBox
        Me.txtBanka = New TORRIFEN.Controls.ExTextBox
        Me.havale = New System.Windows.Forms.TabPage
        Me.txt_hesap = New TORRIFEN.Controls.ExTextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txt_sube = New TORRIFEN.Controls.ExTextBox
        Me.txt_banka = New TORRIFEN.Controls.ExTextBox
        Me.havaleTutar = New TORRIFEN.Controls.ExTextBox
        Me.senet = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtSenetNo = New TORRIFEN.Controls.ExTextBox
        Me.senetTutar = New TORRIFEN.Controls.ExTextBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.nakit.SuspendLayout()
        Me.krediKart.SuspendLayout()
        Me.cek.SuspendLayout()
        Me.havale.SuspendLayout()
        Me.senet.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtYeniBakiye)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtEskiBakiye)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 49)
        '
        'txtYeniBakiye
        '
        Me.txtYeniBakiye.Enabled = False
        Me.txtYeniBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYeniBakiye.Location = New System.Drawing.Point(86, 26)
        Me.txtYeniBakiye.Name = "txtYeniBakiye"
        Me.txtYeniBakiye.Size = New System.Drawing.Size(146, 19)
        Me.txtYeniBakiye.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(11, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 19)
        Me.Label1.Text = "Yeni Bakiye"
        '
        'txtEskiBakiye
        '
        Me.txtEskiBakiye.Enabled = False
        Me.txtEskiBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEskiBakiye.Location = New System.Drawing.Point(86, 4)
        Me.txtEskiBakiye.Name = "txtEskiBakiye"
        Me.txtEskiBakiye.Size = New System.Drawing.Size(146, 19)
        Me.txtEskiBakiye.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(11, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 19)
        Me.Label6.Text = "Eski Bakiye"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.BtnKlavye)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.PictureBox4)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 412)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 43)
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(3, 8)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(25, 25)
        Me.BtnKlavye.TabIndex = 8
        Me.BtnKlavye.Text = "K"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.ForeColor = System.Drawing.Color.BlueViolet
        Me.Label12.Location = New System.Drawing.Point(101, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.Text = "Liste"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(104, 2)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.BlueViolet
        Me.Label11.Location = New System.Drawing.Point(135, 29)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 13)
        Me.Label11.Text = "Yeni"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(138, 2)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.BlueViolet
        Me.Label7.Location = New System.Drawing.Point(168, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.Text = "Kaydet"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(172, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.BlueViolet
        Me.Label4.Location = New System.Drawing.Point(207, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.Text = "Sil"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(206, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.nakit)
        Me.TabControl1.Controls.Add(Me.krediKart)
        Me.TabControl1.Controls.Add(Me.cek)
        Me.TabControl1.Controls.Add(Me.havale)
        Me.TabControl1.Controls.Add(Me.senet)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 49)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 363)
        Me.TabControl1.TabIndex = 4
        '
        'nakit
        '
        Me.nakit.BackColor = System.Drawing.Color.Snow
        Me.nakit.Controls.Add(Me.Label3)
        Me.nakit.Controls.Add(Me.txt_nakit)
        Me.nakit.Controls.Add(Me.Label2)
        Me.nakit.Location = New System.Drawing.Point(4, 23)
        Me.nakit.Name = "nakit"
        Me.nakit.Size = New System.Drawing.Size(630, 336)
        Me.nakit.Text = "Nakit"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(178, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 20)
        Me.Label3.Text = "TL"
        '
        'txt_nakit
        '
        Me.txt_nakit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_nakit.Location = New System.Drawing.Point(13, 41)
        Me.txt_nakit.MaxLength = 16
        Me.txt_nakit.Name = "txt_nakit"
        Me.txt_nakit.Size = New System.Drawing.Size(159, 19)
        Me.txt_nakit.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(13, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 20)
        Me.Label2.Text = "Tutar"
        '
        'krediKart
        '
        Me.krediKart.BackColor = System.Drawing.Color.Snow
        Me.krediKart.Controls.Add(Me.cmbBanka)
        Me.krediKart.Controls.Add(Me.Label10)
        Me.krediKart.Controls.Add(Me.Label8)
        Me.krediKart.Controls.Add(Me.kartTutar)
        Me.krediKart.Controls.Add(Me.Label9)
        Me.krediKart.Location = New System.Drawing.Point(4, 23)
        Me.krediKart.Name = "krediKart"
        Me.krediKart.Size = New System.Drawing.Size(230, 176)
        Me.krediKart.Text = "Kredi Kartı"
        '
        'cmbBanka
        '
        Me.cmbBanka.Location = New System.Drawing.Point(18, 35)
        Me.cmbBanka.Name = "cmbBanka"
        Me.cmbBanka.Size = New System.Drawing.Size(194, 23)
        Me.cmbBanka.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(18, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 20)
        Me.Label10.Text = "Banka"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(183, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 20)
        Me.Label8.Text = "TL"
        '
        'kartTutar
        '
        Me.kartTutar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kartTutar.Location = New System.Drawing.Point(18, 84)
        Me.kartTutar.MaxLength = 16
        Me.kartTutar.Name = "kartTutar"
        Me.kartTutar.Size = New System.Drawing.Size(159, 19)
        Me.kartTutar.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(18, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 20)
        Me.Label9.Text = "Tutar"
        '
        'cek
        '
        Me.cek.BackColor = System.Drawing.Color.Snow
        Me.cek.Controls.Add(Me.DateTimePicker2)
        Me.cek.Controls.Add(Me.Label29)
        Me.cek.Controls.Add(Me.Label25)
        Me.cek.Controls.Add(Me.Label24)
        Me.cek.Controls.Add(Me.cekTip)
        Me.cek.Controls.Add(Me.Label15)
        Me.cek.Controls.Add(Me.Label16)
        Me.cek.Controls.Add(Me.Label14)
        Me.cek.Controls.Add(Me.Label13)
        Me.cek.Controls.Add(Me.cekTutar)
        Me.cek.Controls.Add(Me.TxtCek)
        Me.cek.Controls.Add(Me.txtKeside)
        Me.cek.Controls.Add(Me.txtSube)
        Me.cek.Controls.Add(Me.txtBanka)
        Me.cek.Location = New System.Drawing.Point(4, 23)
        Me.cek.Name = "cek"
        Me.cek.Size = New System.Drawing.Size(230, 176)
        Me.cek.Text = "Çek"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker2.Location = New System.Drawing.Point(97, 67)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(127, 20)
        Me.DateTimePicker2.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(0, 131)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(62, 20)
        Me.Label29.Text = "Tutar"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(0, 90)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(91, 20)
        Me.Label25.Text = "Keşide Yeri"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.Location = New System.Drawing.Point(0, 67)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(91, 20)
        Me.Label24.Text = "Keşide Tarihi"
        '
        'cekTip
        '
        Me.cekTip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cekTip.Items.Add("Frima Çeki")
        Me.cekTip.Items.Add("Müşteri Çeki")
        Me.cekTip.Location = New System.Drawing.Point(97, 2)
        Me.cekTip.Name = "cekTip"
        Me.cekTip.Size = New System.Drawing.Size(127, 19)
        Me.cekTip.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(0, 111)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(91, 20)
        Me.Label15.Text = "Çek No"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(0, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 20)
        Me.Label16.Text = "Şube Adı"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(0, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(91, 20)
        Me.Label14.Text = "Banka Adı"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(0, 2)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 20)
        Me.Label13.Text = "Çek Tipi"
        '
        'cekTutar
        '
        Me.cekTutar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cekTutar.Location = New System.Drawing.Point(97, 132)
        Me.cekTutar.MaxLength = 16
        Me.cekTutar.Name = "cekTutar"
        Me.cekTutar.Size = New System.Drawing.Size(127, 19)
        Me.cekTutar.TabIndex = 6
        '
        'TxtCek
        '
        Me.TxtCek.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TxtCek.Location = New System.Drawing.Point(97, 111)
        Me.TxtCek.MaxLength = 16
        Me.TxtCek.Name = "TxtCek"
        Me.TxtCek.Size = New System.Drawing.Size(127, 19)
        Me.TxtCek.TabIndex = 5
        '
        'txtKeside
        '
        Me.txtKeside.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKeside.Location = New System.Drawing.Point(97, 90)
        Me.txtKeside.MaxLength = 16
        Me.txtKeside.Name = "txtKeside"
        Me.txtKeside.Size = New System.Drawing.Size(127, 19)
        Me.txtKeside.TabIndex = 4
        '
        'txtSube
        '
        Me.txtSube.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSube.Location = New System.Drawing.Point(97, 45)
        Me.txtSube.MaxLength = 16
        Me.txtSube.Name = "txtSube"
        Me.txtSube.Size = New System.Drawing.Size(127, 19)
        Me.txtSube.TabIndex = 2
        '
        'txtBanka
        '
        Me.txtBanka.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBanka.Location = New System.Drawing.Point(97, 24)
        Me.txtBanka.MaxLength = 16
        Me.txtBanka.Name = "txtBanka"
        Me.txtBanka.Size = New System.Drawing.Size(127, 19)
        Me.txtBanka.TabIndex = 1
        '
        'havale
        '
        Me.havale.BackColor = System.Drawing.Color.Snow
        Me.havale.Controls.Add(Me.txt_hesap)
        Me.havale.Controls.Add(Me.Label27)
        Me.havale.Controls.Add(Me.Label26)
        Me.havale.Controls.Add(Me.Label17)
        Me.havale.Controls.Add(Me.Label18)
        Me.havale.Controls.Add(Me.Label19)
        Me.havale.Controls.Add(Me.txt_sube)
        Me.havale.Controls.Add(Me.txt_banka)
        Me.havale.Controls.Add(Me.havaleTutar)
        Me.havale.Location = New System.Drawing.Point(4, 23)
        Me.havale.Name = "havale"
        Me.havale.Size = New System.Drawing.Size(230, 176)
        Me.havale.Text = "Havale"
        '
        'txt_hesap
        '
        Me.txt_hesap.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_hesap.Location = New System.Drawing.Point(72, 71)
        Me.txt_hesap.MaxLength = 16
        Me.txt_hesap.Name = "txt_hesap"
        Me.txt_hesap.Size = New System.Drawing.Size(127, 19)
        Me.txt_hesap.TabIndex = 2
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(3, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 20)
        Me.Label27.Text = "Hesap No"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(3, 46)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 20)
        Me.Label26.Text = "Şube Adı"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(3, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(62, 20)
        Me.Label17.Text = "Banka Adı"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(203, 96)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 20)
        Me.Label18.Text = "TL"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(3, 98)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 20)
        Me.Label19.Text = "Tutar"
        '
        'txt_sube
        '
        Me.txt_sube.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_sube.Location = New System.Drawing.Point(72, 46)
        Me.txt_sube.MaxLength = 50
        Me.txt_sube.Name = "txt_sube"
        Me.txt_sube.Size = New System.Drawing.Size(127, 19)
        Me.txt_sube.TabIndex = 1
        '
        'txt_banka
        '
        Me.txt_banka.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_banka.Location = New System.Drawing.Point(72, 20)
        Me.txt_banka.MaxLength = 50
        Me.txt_banka.Name = "txt_banka"
        Me.txt_banka.Size = New System.Drawing.Size(127, 19)
        Me.txt_banka.TabIndex = 0
        '
        'havaleTutar
        '
        Me.havaleTutar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.havaleTutar.Location = New System.Drawing.Point(72, 96)
        Me.havaleTutar.MaxLength = 16
        Me.havaleTutar.Name = "havaleTutar"
        Me.havaleTutar.Size = New System.Drawing.Size(127, 19)
        Me.havaleTutar.TabIndex = 3
        '
        'senet
        '
        Me.senet.BackColor = System.Drawing.Color.Snow
        Me.senet.Controls.Add(Me.Label5)
        Me.senet.Controls.Add(Me.Label30)
        Me.senet.Controls.Add(Me.Label31)
        Me.senet.Controls.Add(Me.DateTimePicker1)
        Me.senet.Controls.Add(Me.Label28)
        Me.senet.Controls.Add(Me.txtSenetNo)
        Me.senet.Controls.Add(Me.senetTutar)
        Me.senet.Location = New System.Drawing.Point(4, 23)
        Me.senet.Name = "senet"
        Me.senet.Size = New System.Drawing.Size(230, 176)
        Me.senet.Text = "Senet"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(5, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 20)
        Me.Label5.Text = "Senet No"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(170, 136)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(29, 20)
        Me.Label30.Text = "TL"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(5, 113)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(67, 20)
        Me.Label31.Text = "Tutar"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker1.Location = New System.Drawing.Point(5, 42)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(120, 20)
        Me.DateTimePicker1.TabIndex = 0
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(3, 19)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(106, 20)
        Me.Label28.Text = "Keşide Tarihi"
        '
        'txtSenetNo
        '
        Me.txtSenetNo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSenetNo.Location = New System.Drawing.Point(5, 91)
        Me.txtSenetNo.MaxLength = 50
        Me.txtSenetNo.Name = "txtSenetNo"
        Me.txtSenetNo.Size = New System.Drawing.Size(159, 19)
        Me.txtSenetNo.TabIndex = 4
        '
        'senetTutar
        '
        Me.senetTutar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.senetTutar.Location = New System.Drawing.Point(5, 136)
        Me.senetTutar.MaxLength = 16
        Me.senetTutar.Name = "senetTutar"
        Me.senetTutar.Size = New System.Drawing.Size(159, 19)
        Me.senetTutar.TabIndex = 1
        '
        'frmYeniTahsilat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYeniTahsilat"
        Me.Text = "Tahsilat"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.nakit.ResumeLayout(False)
        Me.krediKart.ResumeLayout(False)
        Me.cek.ResumeLayout(False)
        Me.havale.ResumeLayout(False)
        Me.senet.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtYeniBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEskiBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents nakit As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_nakit As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents krediKart As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents kartTutar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cek As System.Windows.Forms.TabPage
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cekTutar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtCek As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtKeside As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cekTip As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSube As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtBanka As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents havale As System.Windows.Forms.TabPage
    Friend WithEvents txt_hesap As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txt_sube As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txt_banka As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents havaleTutar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents senet As System.Windows.Forms.TabPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents senetTutar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSenetNo As TORRIFEN.Controls.ExTextBox
    Friend WithEvents cmbBanka As System.Windows.Forms.ComboBox

End Class
