<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSiparis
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.sipListe = New System.Windows.Forms.Button
        Me.BtnKlavye = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txt_kdv = New System.Windows.Forms.ComboBox
        Me.txtIsk3 = New TORRIFEN.Controls.ExTextBox
        Me.txtIsk2 = New TORRIFEN.Controls.ExTextBox
        Me.txtIsk1 = New TORRIFEN.Controls.ExTextBox
        Me.anaGrp = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_sil = New System.Windows.Forms.Button
        Me.txt_miktar = New TORRIFEN.Controls.ExTextBox
        Me.btn_kaydet = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_yeni = New System.Windows.Forms.Button
        Me.kampanya = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_fiyat = New TORRIFEN.Controls.ExTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btn_ad = New System.Windows.Forms.Button
        Me.txt_ad = New TORRIFEN.Controls.ExTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btn_barkod = New System.Windows.Forms.Button
        Me.txt_barkod = New TORRIFEN.Controls.ExTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ExGridView1 = New TORRIFEN.Functions.ExGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.txtFilter = New TORRIFEN.Controls.ExTextBox
        Me.cmbFiltre = New TORRIFEN.Functions.ExComboBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabPage1.Text = "Sipariş"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.sipListe)
        Me.Panel2.Controls.Add(Me.BtnKlavye)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 407)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(630, 21)
        '
        'sipListe
        '
        Me.sipListe.Dock = System.Windows.Forms.DockStyle.Left
        Me.sipListe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.sipListe.ForeColor = System.Drawing.Color.Red
        Me.sipListe.Location = New System.Drawing.Point(31, 0)
        Me.sipListe.Name = "sipListe"
        Me.sipListe.Size = New System.Drawing.Size(86, 21)
        Me.sipListe.TabIndex = 2
        Me.sipListe.Text = "Sipariş Listesi"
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
        Me.Panel1.Controls.Add(Me.txt_kdv)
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
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txt_fiyat)
        Me.Panel1.Controls.Add(Me.Label5)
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
        'txt_kdv
        '
        Me.txt_kdv.Items.Add("0")
        Me.txt_kdv.Items.Add("1")
        Me.txt_kdv.Items.Add("8")
        Me.txt_kdv.Items.Add("18")
        Me.txt_kdv.Location = New System.Drawing.Point(65, 78)
        Me.txt_kdv.Name = "txt_kdv"
        Me.txt_kdv.Size = New System.Drawing.Size(52, 23)
        Me.txt_kdv.TabIndex = 39
        '
        'txtIsk3
        '
        Me.txtIsk3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk3.ForeColor = System.Drawing.Color.Black
        Me.txtIsk3.Location = New System.Drawing.Point(171, 102)
        Me.txtIsk3.Name = "txtIsk3"
        Me.txtIsk3.ReadOnly = True
        Me.txtIsk3.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk3.TabIndex = 31
        '
        'txtIsk2
        '
        Me.txtIsk2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk2.ForeColor = System.Drawing.Color.Black
        Me.txtIsk2.Location = New System.Drawing.Point(144, 102)
        Me.txtIsk2.Name = "txtIsk2"
        Me.txtIsk2.ReadOnly = True
        Me.txtIsk2.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk2.TabIndex = 30
        '
        'txtIsk1
        '
        Me.txtIsk1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk1.ForeColor = System.Drawing.Color.Black
        Me.txtIsk1.Location = New System.Drawing.Point(116, 102)
        Me.txtIsk1.Name = "txtIsk1"
        Me.txtIsk1.ReadOnly = True
        Me.txtIsk1.Size = New System.Drawing.Size(25, 19)
        Me.txtIsk1.TabIndex = 29
        '
        'anaGrp
        '
        Me.anaGrp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.anaGrp.Location = New System.Drawing.Point(64, 14)
        Me.anaGrp.Name = "anaGrp"
        Me.anaGrp.Size = New System.Drawing.Size(161, 19)
        Me.anaGrp.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 20)
        Me.Label2.Text = "Ana Grup"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(133, 198)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(39, 20)
        Me.btn_sil.TabIndex = 11
        Me.btn_sil.Text = "Sil"
        '
        'txt_miktar
        '
        Me.txt_miktar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_miktar.Location = New System.Drawing.Point(64, 124)
        Me.txt_miktar.Name = "txt_miktar"
        Me.txt_miktar.Size = New System.Drawing.Size(132, 19)
        Me.txt_miktar.TabIndex = 7
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(83, 198)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(49, 20)
        Me.btn_kaydet.TabIndex = 10
        Me.btn_kaydet.Text = "Kaydet"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 20)
        Me.Label1.Text = "Miktar"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(40, 198)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(42, 20)
        Me.btn_yeni.TabIndex = 9
        Me.btn_yeni.Text = "Yeni"
        '
        'kampanya
        '
        Me.kampanya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.kampanya.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kampanya.Location = New System.Drawing.Point(6, 173)
        Me.kampanya.Name = "kampanya"
        Me.kampanya.Size = New System.Drawing.Size(221, 19)
        Me.kampanya.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(6, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 20)
        Me.Label7.Text = "Kampanya"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 20)
        Me.Label6.Text = "Kdv"
        '
        'txt_fiyat
        '
        Me.txt_fiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_fiyat.ForeColor = System.Drawing.Color.Black
        Me.txt_fiyat.Location = New System.Drawing.Point(64, 102)
        Me.txt_fiyat.Name = "txt_fiyat"
        Me.txt_fiyat.ReadOnly = True
        Me.txt_fiyat.Size = New System.Drawing.Size(49, 19)
        Me.txt_fiyat.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 101)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 20)
        Me.Label5.Text = "Fiyat"
        '
        'btn_ad
        '
        Me.btn_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ad.Location = New System.Drawing.Point(200, 57)
        Me.btn_ad.Name = "btn_ad"
        Me.btn_ad.Size = New System.Drawing.Size(25, 20)
        Me.btn_ad.TabIndex = 4
        Me.btn_ad.Text = "..."
        '
        'txt_ad
        '
        Me.txt_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ad.Location = New System.Drawing.Point(64, 58)
        Me.txt_ad.Name = "txt_ad"
        Me.txt_ad.Size = New System.Drawing.Size(132, 19)
        Me.txt_ad.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 20)
        Me.Label4.Text = "Ad"
        '
        'btn_barkod
        '
        Me.btn_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_barkod.Location = New System.Drawing.Point(200, 36)
        Me.btn_barkod.Name = "btn_barkod"
        Me.btn_barkod.Size = New System.Drawing.Size(25, 20)
        Me.btn_barkod.TabIndex = 2
        Me.btn_barkod.Text = "..."
        '
        'txt_barkod
        '
        Me.txt_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_barkod.Location = New System.Drawing.Point(64, 36)
        Me.txt_barkod.Name = "txt_barkod"
        Me.txt_barkod.Size = New System.Drawing.Size(132, 19)
        Me.txt_barkod.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 20)
        Me.Label3.Text = "Barkod"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.SkyBlue
        Me.TabPage2.Controls.Add(Me.ExGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(630, 428)
        Me.TabPage2.Text = "Listeler"
        '
        'ExGridView1
        '
        Me.ExGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView1.Location = New System.Drawing.Point(0, 0)
        Me.ExGridView1.Name = "ExGridView1"
        Me.ExGridView1.Size = New System.Drawing.Size(630, 428)
        Me.ExGridView1.TabIndex = 0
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
        Me.C1FlexGrid1.TabIndex = 7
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
        'FrmSiparis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSiparis"
        Me.Text = "Ürün Siparişi"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_barkod As System.Windows.Forms.Button
    Friend WithEvents txt_barkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_ad As System.Windows.Forms.Button
    Friend WithEvents txt_ad As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_fiyat As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents kampanya As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents txt_miktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_sil As System.Windows.Forms.Button
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents anaGrp As System.Windows.Forms.ComboBox
    Friend WithEvents sipListe As System.Windows.Forms.Button
    Friend WithEvents txtIsk3 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk2 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk1 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txt_kdv As System.Windows.Forms.ComboBox
    Friend WithEvents ExGridView1 As TORRIFEN.Functions.ExGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtFilter As TORRIFEN.Controls.ExTextBox
    Friend WithEvents cmbFiltre As TORRIFEN.Functions.ExComboBox
End Class
