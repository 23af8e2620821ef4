<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIade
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
        Me.iade = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.iadeListe = New System.Windows.Forms.Button()
        Me.BtnKlavye = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtIsk3 = New TORRIFEN.Controls.ExTextBox()
        Me.txtIsk2 = New TORRIFEN.Controls.ExTextBox()
        Me.txtIsk1 = New TORRIFEN.Controls.ExTextBox()
        Me.txt_fiyat = New TORRIFEN.Controls.ExTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.iadeCesit = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.anaGrp = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_sil = New System.Windows.Forms.Button()
        Me.txt_miktar = New TORRIFEN.Controls.ExTextBox()
        Me.btn_kaydet = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_yeni = New System.Windows.Forms.Button()
        Me.btn_ad = New System.Windows.Forms.Button()
        Me.txt_ad = New TORRIFEN.Controls.ExTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_barkod = New System.Windows.Forms.Button()
        Me.txt_barkod = New TORRIFEN.Controls.ExTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.liste = New System.Windows.Forms.TabPage()
        Me.ExGridView1 = New TORRIFEN.Functions.ExGridView()
        Me.TabControl1.SuspendLayout()
        Me.iade.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.liste.SuspendLayout()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.iade)
        Me.TabControl1.Controls.Add(Me.liste)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 455)
        Me.TabControl1.TabIndex = 0
        '
        'iade
        '
        Me.iade.BackColor = System.Drawing.Color.Snow
        Me.iade.Controls.Add(Me.Panel2)
        Me.iade.Controls.Add(Me.Panel1)
        Me.iade.Location = New System.Drawing.Point(4, 25)
        Me.iade.Name = "iade"
        Me.iade.Size = New System.Drawing.Size(630, 426)
        Me.iade.Text = "İade"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.iadeListe)
        Me.Panel2.Controls.Add(Me.BtnKlavye)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 405)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(630, 21)
        '
        'iadeListe
        '
        Me.iadeListe.Dock = System.Windows.Forms.DockStyle.Left
        Me.iadeListe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.iadeListe.ForeColor = System.Drawing.Color.Red
        Me.iadeListe.Location = New System.Drawing.Point(31, 0)
        Me.iadeListe.Name = "iadeListe"
        Me.iadeListe.Size = New System.Drawing.Size(86, 21)
        Me.iadeListe.TabIndex = 2
        Me.iadeListe.Text = "İade Listesi"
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
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtIsk3)
        Me.Panel1.Controls.Add(Me.txtIsk2)
        Me.Panel1.Controls.Add(Me.txtIsk1)
        Me.Panel1.Controls.Add(Me.txt_fiyat)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.iadeCesit)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.anaGrp)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btn_sil)
        Me.Panel1.Controls.Add(Me.txt_miktar)
        Me.Panel1.Controls.Add(Me.btn_kaydet)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btn_yeni)
        Me.Panel1.Controls.Add(Me.btn_ad)
        Me.Panel1.Controls.Add(Me.txt_ad)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.btn_barkod)
        Me.Panel1.Controls.Add(Me.txt_barkod)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(630, 426)
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(136, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 14)
        Me.Label7.Text = "İskontolar"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtIsk3
        '
        Me.txtIsk3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk3.Location = New System.Drawing.Point(190, 191)
        Me.txtIsk3.Name = "txtIsk3"
        Me.txtIsk3.Size = New System.Drawing.Size(28, 19)
        Me.txtIsk3.TabIndex = 23
        '
        'txtIsk2
        '
        Me.txtIsk2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk2.Location = New System.Drawing.Point(157, 191)
        Me.txtIsk2.Name = "txtIsk2"
        Me.txtIsk2.Size = New System.Drawing.Size(28, 19)
        Me.txtIsk2.TabIndex = 22
        '
        'txtIsk1
        '
        Me.txtIsk1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsk1.Location = New System.Drawing.Point(124, 191)
        Me.txtIsk1.Name = "txtIsk1"
        Me.txtIsk1.Size = New System.Drawing.Size(28, 19)
        Me.txtIsk1.TabIndex = 21
        '
        'txt_fiyat
        '
        Me.txt_fiyat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_fiyat.Location = New System.Drawing.Point(64, 191)
        Me.txt_fiyat.Name = "txt_fiyat"
        Me.txt_fiyat.Size = New System.Drawing.Size(55, 19)
        Me.txt_fiyat.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(72, 172)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 18)
        Me.Label6.Text = "Fiyat"
        '
        'iadeCesit
        '
        Me.iadeCesit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.iadeCesit.Items.Add("İade")
        Me.iadeCesit.Items.Add("Bozuk")
        Me.iadeCesit.Location = New System.Drawing.Point(4, 67)
        Me.iadeCesit.Name = "iadeCesit"
        Me.iadeCesit.Size = New System.Drawing.Size(132, 19)
        Me.iadeCesit.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 18)
        Me.Label5.Text = "İade Çeşidi"
        '
        'anaGrp
        '
        Me.anaGrp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.anaGrp.Location = New System.Drawing.Point(4, 26)
        Me.anaGrp.Name = "anaGrp"
        Me.anaGrp.Size = New System.Drawing.Size(221, 19)
        Me.anaGrp.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 18)
        Me.Label2.Text = "Ana Grup"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(142, 217)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(39, 20)
        Me.btn_sil.TabIndex = 9
        Me.btn_sil.Text = "Sil"
        '
        'txt_miktar
        '
        Me.txt_miktar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_miktar.Location = New System.Drawing.Point(4, 191)
        Me.txt_miktar.Name = "txt_miktar"
        Me.txt_miktar.Size = New System.Drawing.Size(55, 19)
        Me.txt_miktar.TabIndex = 6
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(92, 217)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(49, 20)
        Me.btn_kaydet.TabIndex = 8
        Me.btn_kaydet.Text = "Kaydet"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(12, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 18)
        Me.Label1.Text = "Miktar"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(49, 217)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(42, 20)
        Me.btn_yeni.TabIndex = 7
        Me.btn_yeni.Text = "Yeni"
        '
        'btn_ad
        '
        Me.btn_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ad.Location = New System.Drawing.Point(145, 149)
        Me.btn_ad.Name = "btn_ad"
        Me.btn_ad.Size = New System.Drawing.Size(25, 20)
        Me.btn_ad.TabIndex = 5
        Me.btn_ad.Text = "..."
        '
        'txt_ad
        '
        Me.txt_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ad.Location = New System.Drawing.Point(4, 150)
        Me.txt_ad.Name = "txt_ad"
        Me.txt_ad.Size = New System.Drawing.Size(135, 19)
        Me.txt_ad.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 18)
        Me.Label4.Text = "Ad"
        '
        'btn_barkod
        '
        Me.btn_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_barkod.Location = New System.Drawing.Point(145, 108)
        Me.btn_barkod.Name = "btn_barkod"
        Me.btn_barkod.Size = New System.Drawing.Size(25, 20)
        Me.btn_barkod.TabIndex = 3
        Me.btn_barkod.Text = "..."
        '
        'txt_barkod
        '
        Me.txt_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_barkod.Location = New System.Drawing.Point(4, 109)
        Me.txt_barkod.Name = "txt_barkod"
        Me.txt_barkod.Size = New System.Drawing.Size(135, 19)
        Me.txt_barkod.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 18)
        Me.Label3.Text = "Barkod"
        '
        'liste
        '
        Me.liste.BackColor = System.Drawing.Color.Snow
        Me.liste.Controls.Add(Me.ExGridView1)
        Me.liste.Location = New System.Drawing.Point(4, 25)
        Me.liste.Name = "liste"
        Me.liste.Size = New System.Drawing.Size(630, 426)
        Me.liste.Text = "Liste"
        '
        'ExGridView1
        '
        Me.ExGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView1.Location = New System.Drawing.Point(0, 0)
        Me.ExGridView1.Name = "ExGridView1"
        Me.ExGridView1.Size = New System.Drawing.Size(630, 426)
        Me.ExGridView1.TabIndex = 0
        '
        'FrmIade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmIade"
        Me.Text = "İade"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.iade.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.liste.ResumeLayout(False)
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents iade As System.Windows.Forms.TabPage
    Friend WithEvents liste As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents anaGrp As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_sil As System.Windows.Forms.Button
    Friend WithEvents txt_miktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btn_ad As System.Windows.Forms.Button
    Friend WithEvents txt_ad As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_barkod As System.Windows.Forms.Button
    Friend WithEvents txt_barkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents iadeCesit As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents iadeListe As System.Windows.Forms.Button
    Friend WithEvents txt_fiyat As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ExGridView1 As TORRIFEN.Functions.ExGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtIsk3 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk2 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtIsk1 As TORRIFEN.Controls.ExTextBox
End Class
