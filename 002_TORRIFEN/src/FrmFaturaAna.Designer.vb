<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFaturaAna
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
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtTevkifat = New TORRIFEN.Controls.ExTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txt_seri = New TORRIFEN.Controls.ExTextBox
        Me.txtSira = New TORRIFEN.Controls.ExTextBox
        Me.txt_toplam = New TORRIFEN.Controls.ExTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btn_ana = New System.Windows.Forms.Button
        Me.btn_kaydet = New System.Windows.Forms.Button
        Me.btnBirlestir = New System.Windows.Forms.Button
        Me.btn_yeni = New System.Windows.Forms.Button
        Me.btn_cikar = New System.Windows.Forms.Button
        Me.btn_ekle = New System.Windows.Forms.Button
        Me.BtnKlavye = New System.Windows.Forms.Button
        Me.txt_genel = New TORRIFEN.Controls.ExTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_iskonto = New TORRIFEN.Controls.ExTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_kdv = New TORRIFEN.Controls.ExTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_ara = New TORRIFEN.Controls.ExTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.kampanya = New System.Windows.Forms.ComboBox
        Me.ExGridView1 = New TORRIFEN.Functions.ExGridView
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.txtTevkifat)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.txt_seri)
        Me.Panel2.Controls.Add(Me.txtSira)
        Me.Panel2.Controls.Add(Me.txt_toplam)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.txt_genel)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.txt_iskonto)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.txt_kdv)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txt_ara)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 313)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 142)
        '
        'txtTevkifat
        '
        Me.txtTevkifat.Enabled = False
        Me.txtTevkifat.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtTevkifat.ForeColor = System.Drawing.Color.Black
        Me.txtTevkifat.Location = New System.Drawing.Point(125, 83)
        Me.txtTevkifat.Name = "txtTevkifat"
        Me.txtTevkifat.Size = New System.Drawing.Size(110, 17)
        Me.txtTevkifat.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(34, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 17)
        Me.Label7.Text = "Tevkifat"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 16)
        Me.Label1.Text = "Seri"
        Me.Label1.Visible = False
        '
        'txt_seri
        '
        Me.txt_seri.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_seri.ForeColor = System.Drawing.Color.Black
        Me.txt_seri.Location = New System.Drawing.Point(1, 44)
        Me.txt_seri.Name = "txt_seri"
        Me.txt_seri.Size = New System.Drawing.Size(32, 17)
        Me.txt_seri.TabIndex = 0
        Me.txt_seri.Visible = False
        '
        'txtSira
        '
        Me.txtSira.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSira.ForeColor = System.Drawing.Color.Black
        Me.txtSira.Location = New System.Drawing.Point(3, 24)
        Me.txtSira.Name = "txtSira"
        Me.txtSira.Size = New System.Drawing.Size(32, 17)
        Me.txtSira.TabIndex = 2
        Me.txtSira.Visible = False
        '
        'txt_toplam
        '
        Me.txt_toplam.Enabled = False
        Me.txt_toplam.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_toplam.ForeColor = System.Drawing.Color.Black
        Me.txt_toplam.Location = New System.Drawing.Point(125, 4)
        Me.txt_toplam.Name = "txt_toplam"
        Me.txt_toplam.Size = New System.Drawing.Size(110, 17)
        Me.txt_toplam.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(34, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 20)
        Me.Label2.Text = "Toplam"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Snow
        Me.Panel3.Controls.Add(Me.btn_ana)
        Me.Panel3.Controls.Add(Me.btn_kaydet)
        Me.Panel3.Controls.Add(Me.btnBirlestir)
        Me.Panel3.Controls.Add(Me.btn_yeni)
        Me.Panel3.Controls.Add(Me.btn_cikar)
        Me.Panel3.Controls.Add(Me.btn_ekle)
        Me.Panel3.Controls.Add(Me.BtnKlavye)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 121)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(638, 21)
        '
        'btn_ana
        '
        Me.btn_ana.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(203, 0)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(33, 21)
        Me.btn_ana.TabIndex = 10
        Me.btn_ana.Text = "Liste"
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(161, 0)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(42, 21)
        Me.btn_kaydet.TabIndex = 9
        Me.btn_kaydet.Text = "Kaydet"
        '
        'btnBirlestir
        '
        Me.btnBirlestir.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBirlestir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBirlestir.ForeColor = System.Drawing.Color.BlueViolet
        Me.btnBirlestir.Location = New System.Drawing.Point(114, 0)
        Me.btnBirlestir.Name = "btnBirlestir"
        Me.btnBirlestir.Size = New System.Drawing.Size(47, 21)
        Me.btnBirlestir.TabIndex = 8
        Me.btnBirlestir.Text = "Birleştir"
        '
        'btn_yeni
        '
        Me.btn_yeni.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(84, 0)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(30, 21)
        Me.btn_yeni.TabIndex = 3
        Me.btn_yeni.Text = "Yeni"
        '
        'btn_cikar
        '
        Me.btn_cikar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_cikar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_cikar.ForeColor = System.Drawing.Color.Red
        Me.btn_cikar.Location = New System.Drawing.Point(49, 0)
        Me.btn_cikar.Name = "btn_cikar"
        Me.btn_cikar.Size = New System.Drawing.Size(35, 21)
        Me.btn_cikar.TabIndex = 2
        Me.btn_cikar.Text = "Çıkar"
        '
        'btn_ekle
        '
        Me.btn_ekle.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_ekle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_ekle.ForeColor = System.Drawing.Color.Green
        Me.btn_ekle.Location = New System.Drawing.Point(20, 0)
        Me.btn_ekle.Name = "btn_ekle"
        Me.btn_ekle.Size = New System.Drawing.Size(29, 21)
        Me.btn_ekle.TabIndex = 1
        Me.btn_ekle.Text = "Ekle"
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(20, 21)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'txt_genel
        '
        Me.txt_genel.Enabled = False
        Me.txt_genel.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_genel.ForeColor = System.Drawing.Color.Black
        Me.txt_genel.Location = New System.Drawing.Point(125, 102)
        Me.txt_genel.Name = "txt_genel"
        Me.txt_genel.Size = New System.Drawing.Size(110, 17)
        Me.txt_genel.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(34, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 20)
        Me.Label6.Text = "Genel Toplam"
        '
        'txt_iskonto
        '
        Me.txt_iskonto.Enabled = False
        Me.txt_iskonto.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_iskonto.ForeColor = System.Drawing.Color.Black
        Me.txt_iskonto.Location = New System.Drawing.Point(125, 24)
        Me.txt_iskonto.Name = "txt_iskonto"
        Me.txt_iskonto.Size = New System.Drawing.Size(110, 17)
        Me.txt_iskonto.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(34, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 20)
        Me.Label5.Text = "İskonto Toplam"
        '
        'txt_kdv
        '
        Me.txt_kdv.Enabled = False
        Me.txt_kdv.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_kdv.ForeColor = System.Drawing.Color.Black
        Me.txt_kdv.Location = New System.Drawing.Point(125, 64)
        Me.txt_kdv.Name = "txt_kdv"
        Me.txt_kdv.Size = New System.Drawing.Size(110, 17)
        Me.txt_kdv.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(34, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 20)
        Me.Label4.Text = "Kdv Toplam"
        '
        'txt_ara
        '
        Me.txt_ara.Enabled = False
        Me.txt_ara.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ara.ForeColor = System.Drawing.Color.Black
        Me.txt_ara.Location = New System.Drawing.Point(125, 44)
        Me.txt_ara.Name = "txt_ara"
        Me.txt_ara.Size = New System.Drawing.Size(110, 17)
        Me.txt_ara.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(34, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 20)
        Me.Label3.Text = "Ara Toplam"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.kampanya)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 26)
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(4, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(86, 18)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "Kdv Çıkar"
        '
        'kampanya
        '
        Me.kampanya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.kampanya.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kampanya.Location = New System.Drawing.Point(98, 3)
        Me.kampanya.Name = "kampanya"
        Me.kampanya.Size = New System.Drawing.Size(137, 19)
        Me.kampanya.TabIndex = 1
        '
        'ExGridView1
        '
        Me.ExGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView1.Location = New System.Drawing.Point(0, 26)
        Me.ExGridView1.Name = "ExGridView1"
        Me.ExGridView1.Size = New System.Drawing.Size(638, 287)
        Me.ExGridView1.TabIndex = 2
        '
        'FrmFaturaAna
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.ExGridView1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFaturaAna"
        Me.Text = "Fatura"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_genel As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_iskonto As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_kdv As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_ara As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txt_seri As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents kampanya As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btn_cikar As System.Windows.Forms.Button
    Friend WithEvents btn_ekle As System.Windows.Forms.Button
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents txt_toplam As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSira As TORRIFEN.Controls.ExTextBox
    Friend WithEvents ExGridView1 As TORRIFEN.Functions.ExGridView
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents btnBirlestir As System.Windows.Forms.Button
    Friend WithEvents txtTevkifat As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
