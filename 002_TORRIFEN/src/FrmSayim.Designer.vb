<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSayim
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
        Me.cmb_file = New System.Windows.Forms.ComboBox
        Me.btn_basla = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_barkod = New TORRIFEN.Controls.ExTextBox
        Me.txt_ad = New TORRIFEN.Controls.ExTextBox
        Me.txt_miktar = New TORRIFEN.Controls.ExTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_ana = New System.Windows.Forms.Button
        Me.BtnKlavye = New System.Windows.Forms.Button
        Me.btn_kaydet = New System.Windows.Forms.Button
        Me.btn_yeni = New System.Windows.Forms.Button
        Me.btn_menu = New System.Windows.Forms.Button
        Me.txt_dosya = New TORRIFEN.Controls.ExTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmb_ayirac = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmb_file
        '
        Me.cmb_file.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmb_file.ForeColor = System.Drawing.Color.Black
        Me.cmb_file.Location = New System.Drawing.Point(78, 10)
        Me.cmb_file.Name = "cmb_file"
        Me.cmb_file.Size = New System.Drawing.Size(136, 19)
        Me.cmb_file.TabIndex = 0
        '
        'btn_basla
        '
        Me.btn_basla.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_basla.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_basla.Location = New System.Drawing.Point(77, 85)
        Me.btn_basla.Name = "btn_basla"
        Me.btn_basla.Size = New System.Drawing.Size(57, 23)
        Me.btn_basla.TabIndex = 3
        Me.btn_basla.Text = "Başla"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 20)
        Me.Label1.Text = "Barkod"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 20)
        Me.Label2.Text = "Ad"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(8, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 20)
        Me.Label3.Text = "Miktar"
        '
        'txt_barkod
        '
        Me.txt_barkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_barkod.ForeColor = System.Drawing.Color.Black
        Me.txt_barkod.Location = New System.Drawing.Point(77, 118)
        Me.txt_barkod.Name = "txt_barkod"
        Me.txt_barkod.Size = New System.Drawing.Size(135, 19)
        Me.txt_barkod.TabIndex = 4
        '
        'txt_ad
        '
        Me.txt_ad.Enabled = False
        Me.txt_ad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ad.ForeColor = System.Drawing.Color.Black
        Me.txt_ad.Location = New System.Drawing.Point(77, 151)
        Me.txt_ad.Name = "txt_ad"
        Me.txt_ad.Size = New System.Drawing.Size(135, 19)
        Me.txt_ad.TabIndex = 5
        '
        'txt_miktar
        '
        Me.txt_miktar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_miktar.ForeColor = System.Drawing.Color.Black
        Me.txt_miktar.Location = New System.Drawing.Point(77, 184)
        Me.txt_miktar.Name = "txt_miktar"
        Me.txt_miktar.Size = New System.Drawing.Size(135, 19)
        Me.txt_miktar.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.btn_ana)
        Me.Panel1.Controls.Add(Me.BtnKlavye)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 426)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 29)
        '
        'btn_ana
        '
        Me.btn_ana.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(572, 0)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(66, 29)
        Me.btn_ana.TabIndex = 19
        Me.btn_ana.Text = "Cari Menu"
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(31, 29)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(79, 241)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(49, 20)
        Me.btn_kaydet.TabIndex = 8
        Me.btn_kaydet.Text = "Kaydet"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(36, 241)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(42, 20)
        Me.btn_yeni.TabIndex = 7
        Me.btn_yeni.Text = "Yeni"
        '
        'btn_menu
        '
        Me.btn_menu.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_menu.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_menu.Location = New System.Drawing.Point(129, 241)
        Me.btn_menu.Name = "btn_menu"
        Me.btn_menu.Size = New System.Drawing.Size(64, 20)
        Me.btn_menu.TabIndex = 9
        Me.btn_menu.Text = "Cari Menu"
        '
        'txt_dosya
        '
        Me.txt_dosya.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_dosya.ForeColor = System.Drawing.Color.Black
        Me.txt_dosya.Location = New System.Drawing.Point(78, 35)
        Me.txt_dosya.Name = "txt_dosya"
        Me.txt_dosya.Size = New System.Drawing.Size(135, 19)
        Me.txt_dosya.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(9, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 20)
        Me.Label4.Text = "Dosya Adı"
        '
        'cmb_ayirac
        '
        Me.cmb_ayirac.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmb_ayirac.ForeColor = System.Drawing.Color.Black
        Me.cmb_ayirac.Items.Add("Noktalı Virgül")
        Me.cmb_ayirac.Items.Add("Boşluk")
        Me.cmb_ayirac.Items.Add("Virgül")
        Me.cmb_ayirac.Items.Add("Nokta")
        Me.cmb_ayirac.Location = New System.Drawing.Point(77, 60)
        Me.cmb_ayirac.Name = "cmb_ayirac"
        Me.cmb_ayirac.Size = New System.Drawing.Size(135, 19)
        Me.cmb_ayirac.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(10, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 20)
        Me.Label5.Text = "Ayıraç"
        '
        'FrmSayim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmb_ayirac)
        Me.Controls.Add(Me.txt_dosya)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btn_menu)
        Me.Controls.Add(Me.btn_kaydet)
        Me.Controls.Add(Me.btn_yeni)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txt_miktar)
        Me.Controls.Add(Me.txt_ad)
        Me.Controls.Add(Me.txt_barkod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_basla)
        Me.Controls.Add(Me.cmb_file)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSayim"
        Me.Text = "Sayım"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmb_file As System.Windows.Forms.ComboBox
    Friend WithEvents btn_basla As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_barkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txt_ad As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txt_miktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents btn_menu As System.Windows.Forms.Button
    Friend WithEvents txt_dosya As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb_ayirac As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn_ana As System.Windows.Forms.Button
End Class
