<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFatura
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSurekli = New System.Windows.Forms.CheckBox()
        Me.fatListe = New System.Windows.Forms.Button()
        Me.BtnKlavye = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtTevkifat = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtStokKodu = New TORRIFEN.Controls.ExTextBox()
        Me.txtKdvDahilFiyat = New TORRIFEN.Controls.ExTextBox()
        Me.lblDahilFiyat = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtIsk3 = New TORRIFEN.Controls.ExTextBox()
        Me.txtIsk2 = New TORRIFEN.Controls.ExTextBox()
        Me.txtIsk1 = New TORRIFEN.Controls.ExTextBox()
        Me.anaGrp = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_sil = New System.Windows.Forms.Button()
        Me.txt_miktar = New TORRIFEN.Controls.ExTextBox()
        Me.btn_kaydet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_yeni = New System.Windows.Forms.Button()
        Me.kampanya = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_kdv = New TORRIFEN.Controls.ExTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_fiyat = New TORRIFEN.Controls.ExTextBox()
        Me.lblHaricFiyat = New System.Windows.Forms.Label()
        Me.btn_ad = New System.Windows.Forms.Button()
        Me.txt_ad = New TORRIFEN.Controls.ExTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_barkod = New System.Windows.Forms.Button()
        Me.txt_barkod = New TORRIFEN.Controls.ExTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtFilter = New TORRIFEN.Controls.ExTextBox()
        Me.cmbFiltre = New TORRIFEN.Functions.ExComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 455)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.SkyBlue
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(630, 428)
        Me.TabPage1.Text = "Fatura"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.chkSurekli)
        Me.Panel2.Controls.Add(Me.fatListe)
        Me.Panel2.Controls.Add(Me.BtnKlavye)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 407)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(630, 21)
        '
        'chkSurekli
        '
        Me.chkSurekli.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkSurekli.Location = New System.Drawing.Point(548, 0)
        Me.chkSurekli.Name = "chkSurekli"
        Me.chkSurekli.Size = New System.Drawing.Size(82, 21)
        Me.chkSurekli.TabIndex = 2
        Me.chkSurekli.Text = "Sürekli"
        '
        'fatListe
        '
        Me.fatListe.Dock = System.Windows.Forms.DockStyle.Left
        Me.fatListe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.fatListe.ForeColor = System.Drawing.Color.Red
        Me.fatListe.Location = New System.Drawing.Point(31, 0)
        Me.fatListe.Name = "fatListe"
        Me.fatListe.Size = New System.Drawing.Size(86, 21)
        Me.fatListe.TabIndex = 1
        Me.fatListe.Text = "Fatura Listesi"
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(31, 21)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.txtTevkifat)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtStokKodu)
        Me.Panel1.Controls.Add(Me.txtKdvDahilFiyat)
        Me.Panel1.Controls.Add(Me.lblDahilFiyat)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.txtIsk3)
        Me.Panel1.Controls.Add(Me.txtIsk2)
        Me.Panel1.Controls.Add(Me.txtIsk1)
        Me.Panel1.Controls.Add(Me.anaGrp)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btn_sil)
        Me.Panel1.Controls.Add(Me.txt_miktar)
        Me.Panel1.Controls.Add(Me.btn_kaydet)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btn_yeni)
        Me.Panel1.Controls.Add(Me.kampanya)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txt_kdv)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txt_fiyat)
        Me.Panel1.Controls.Add(Me.lblHaricFiyat)
        Me.Panel1.Controls.Add(Me.btn_ad)
        Me.Panel1.Controls.Add(Me.txt_ad)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.btn_barkod)
        Me.Panel1.Controls.Add(Me.txt_barkod)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(630, 428)
        '
        'txtTevkifat
        '
        Me.txtTevkifat.Location = New System.Drawing.Point(201, 153)
        Me.txtTevkifat.Name = "txtTevkifat"
        Me.txtTevkifat.Size = New System.Drawing.Size(22, 23)
        Me.txtTevkifat.TabIndex = 74
        Me.txtTevkifat.Visible = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button4.Location = New System.Drawing.Point(197, 77)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(25, 20)
        Me.Button4.TabIndex = 64
        Me.Button4.Text = "..."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(5, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 15)
        Me.Label5.Text = "Kodu"
        '
        'txtStokKodu
        '
        Me.txtStokKodu.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokKodu.ForeColor = System.Drawing.Color.Black
        Me.txtStokKodu.Location = New System.Drawing.Point(62, 78)
        Me.txtStokKodu.Name = "txtStokKodu"
        Me.txtStokKodu.Size = New System.Drawing.Size(132, 19)
        Me.txtStokKodu.TabIndex = 55
        '
        'txtKdvDahilFiyat
        '
        Me.txtKdvDahilFiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKdvDahilFiyat.ForeColor = System.Drawing.Color.Black
        Me.txtKdvDahilFiyat.Location = New System.Drawing.Point(62, 120)
        Me.txtKdvDahilFiyat.Name = "txtKdvDahilFiyat"
        Me.txtKdvDahilFiyat.ReadOnly = True
        Me.txtKdvDahilFiyat.Size = New System.Drawing.Size(50, 19)
        Me.txtKdvDahilFiyat.TabIndex = 46
        '
        'lblDahilFiyat
        '
        Me.lblDahilFiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDahilFiyat.Location = New System.Drawing.Point(5, 122)
        Me.lblDahilFiyat.Name = "lblDahilFiyat"
        Me.lblDahilFiyat.Size = New System.Drawing.Size(54, 15)
        Me.lblDahilFiyat.Text = "Fiyat"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.Location = New System.Drawing.Point(62, 161)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 20)
        Me.Button1.TabIndex = 36
        Me.Button1.Text = "Envanter Durumu"
        '
        'txtIsk3
        '
        Me.txtIsk3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk3.ForeColor = System.Drawing.Color.Black
        Me.txtIsk3.Location = New System.Drawing.Point(169, 100)
        Me.txtIsk3.Name = "txtIsk3"
        Me.txtIsk3.ReadOnly = True
        Me.txtIsk3.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk3.TabIndex = 28
        '
        'txtIsk2
        '
        Me.txtIsk2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk2.ForeColor = System.Drawing.Color.Black
        Me.txtIsk2.Location = New System.Drawing.Point(142, 100)
        Me.txtIsk2.Name = "txtIsk2"
        Me.txtIsk2.ReadOnly = True
        Me.txtIsk2.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk2.TabIndex = 27
        '
        'txtIsk1
        '
        Me.txtIsk1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk1.ForeColor = System.Drawing.Color.Black
        Me.txtIsk1.Location = New System.Drawing.Point(114, 100)
        Me.txtIsk1.Name = "txtIsk1"
        Me.txtIsk1.ReadOnly = True
        Me.txtIsk1.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk1.TabIndex = 26
        '
        'anaGrp
        '
        Me.anaGrp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.anaGrp.Location = New System.Drawing.Point(62, 7)
        Me.anaGrp.Name = "anaGrp"
        Me.anaGrp.Size = New System.Drawing.Size(161, 19)
        Me.anaGrp.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(5, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 15)
        Me.Label2.Text = "Ana Grup"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(10, 221)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(39, 20)
        Me.btn_sil.TabIndex = 10
        Me.btn_sil.Text = "Sil"
        Me.btn_sil.Visible = False
        '
        'txt_miktar
        '
        Me.txt_miktar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_miktar.Location = New System.Drawing.Point(62, 140)
        Me.txt_miktar.MaxLength = 5
        Me.txt_miktar.Name = "txt_miktar"
        Me.txt_miktar.Size = New System.Drawing.Size(132, 19)
        Me.txt_miktar.TabIndex = 6
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(112, 221)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(49, 20)
        Me.btn_kaydet.TabIndex = 9
        Me.btn_kaydet.Text = "Kaydet"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(5, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 15)
        Me.Label1.Text = "Adet"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(69, 221)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(42, 20)
        Me.btn_yeni.TabIndex = 8
        Me.btn_yeni.Text = "Yeni"
        '
        'kampanya
        '
        Me.kampanya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.kampanya.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kampanya.Location = New System.Drawing.Point(3, 199)
        Me.kampanya.Name = "kampanya"
        Me.kampanya.Size = New System.Drawing.Size(221, 19)
        Me.kampanya.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 15)
        Me.Label7.Text = "Kampanya"
        '
        'txt_kdv
        '
        Me.txt_kdv.Enabled = False
        Me.txt_kdv.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_kdv.Location = New System.Drawing.Point(159, 120)
        Me.txt_kdv.Name = "txt_kdv"
        Me.txt_kdv.Size = New System.Drawing.Size(35, 19)
        Me.txt_kdv.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(118, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 15)
        Me.Label6.Text = "Kdv"
        '
        'txt_fiyat
        '
        Me.txt_fiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_fiyat.ForeColor = System.Drawing.Color.Black
        Me.txt_fiyat.Location = New System.Drawing.Point(62, 100)
        Me.txt_fiyat.Name = "txt_fiyat"
        Me.txt_fiyat.ReadOnly = True
        Me.txt_fiyat.Size = New System.Drawing.Size(50, 19)
        Me.txt_fiyat.TabIndex = 5
        '
        'lblHaricFiyat
        '
        Me.lblHaricFiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblHaricFiyat.Location = New System.Drawing.Point(5, 102)
        Me.lblHaricFiyat.Name = "lblHaricFiyat"
        Me.lblHaricFiyat.Size = New System.Drawing.Size(54, 15)
        Me.lblHaricFiyat.Text = "Fiyat"
        '
        'btn_ad
        '
        Me.btn_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ad.Location = New System.Drawing.Point(197, 55)
        Me.btn_ad.Name = "btn_ad"
        Me.btn_ad.Size = New System.Drawing.Size(25, 20)
        Me.btn_ad.TabIndex = 3
        Me.btn_ad.Text = "..."
        '
        'txt_ad
        '
        Me.txt_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ad.Location = New System.Drawing.Point(62, 56)
        Me.txt_ad.Name = "txt_ad"
        Me.txt_ad.Size = New System.Drawing.Size(132, 19)
        Me.txt_ad.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(5, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 15)
        Me.Label4.Text = "Ad"
        '
        'btn_barkod
        '
        Me.btn_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_barkod.Location = New System.Drawing.Point(197, 34)
        Me.btn_barkod.Name = "btn_barkod"
        Me.btn_barkod.Size = New System.Drawing.Size(25, 20)
        Me.btn_barkod.TabIndex = 1
        Me.btn_barkod.Text = "..."
        '
        'txt_barkod
        '
        Me.txt_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_barkod.Location = New System.Drawing.Point(62, 34)
        Me.txt_barkod.Name = "txt_barkod"
        Me.txt_barkod.Size = New System.Drawing.Size(132, 19)
        Me.txt_barkod.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(5, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 15)
        Me.Label3.Text = "Barkod"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.SkyBlue
        Me.TabPage2.Controls.Add(Me.DataGrid1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(630, 428)
        Me.TabPage2.Text = "Listeler"
        '
        'DataGrid1
        '
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(630, 428)
        Me.DataGrid1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.C1FlexGrid1)
        Me.TabPage3.Controls.Add(Me.Panel4)
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(630, 428)
        Me.TabPage3.Text = "Toplu Seçim"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowEditing = True
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 59)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Size = New System.Drawing.Size(630, 341)
        Me.C1FlexGrid1.TabIndex = 4
        Me.C1FlexGrid1.Text = "C1FlexGrid1"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 400)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(630, 28)
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button3.Location = New System.Drawing.Point(583, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(47, 28)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "&Ekle"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Controls.Add(Me.txtFilter)
        Me.Panel3.Controls.Add(Me.cmbFiltre)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(630, 59)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(196, 31)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(20, 20)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "?"
        '
        'txtFilter
        '
        Me.txtFilter.Location = New System.Drawing.Point(14, 31)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(176, 20)
        Me.txtFilter.TabIndex = 1
        '
        'cmbFiltre
        '
        Me.cmbFiltre.Location = New System.Drawing.Point(14, 7)
        Me.cmbFiltre.Name = "cmbFiltre"
        Me.cmbFiltre.Size = New System.Drawing.Size(202, 20)
        Me.cmbFiltre.TabIndex = 0
        '
        'FrmFatura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFatura"
        Me.Text = "Fatura"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_sil As System.Windows.Forms.Button
    Friend WithEvents txt_miktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents kampanya As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_kdv As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_fiyat As TORRIFEN.Controls.ExTextBox
    Friend WithEvents lblHaricFiyat As System.Windows.Forms.Label
    Friend WithEvents btn_ad As System.Windows.Forms.Button
    Friend WithEvents txt_ad As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_barkod As System.Windows.Forms.Button
    Friend WithEvents txt_barkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents fatListe As System.Windows.Forms.Button
    Friend WithEvents anaGrp As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIsk2 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk1 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk3 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtFilter As TORRIFEN.Controls.ExTextBox
    Friend WithEvents cmbFiltre As TORRIFEN.Functions.ExComboBox
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtKdvDahilFiyat As TORRIFEN.Controls.ExTextBox
    Friend WithEvents lblDahilFiyat As System.Windows.Forms.Label
    Friend WithEvents chkSurekli As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtStokKodu As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtTevkifat As System.Windows.Forms.TextBox
End Class
