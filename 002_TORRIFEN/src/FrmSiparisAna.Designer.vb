<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSiparisAna
    Inherits System.Windows.Forms.Form

    'Form, bir bileşen listesini temizlemek için geçersiz kılınmış Dispose metodudur.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Tasarımcısı tarafından gerektirilir
    Private components As System.ComponentModel.IContainer

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gereklidir
    'Windows Form Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisini kullanarak değiştirmeyin.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSiparisAna))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txt_seri = New TORRIFEN.Controls.ExTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.kampanya = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txt_toplam = New TORRIFEN.Controls.ExTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btn_ana = New System.Windows.Forms.Button
        Me.btn_kaydet = New System.Windows.Forms.Button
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
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.txt_seri)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.kampanya)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 26)
        '
        'txt_seri
        '
        Me.txt_seri.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_seri.ForeColor = System.Drawing.Color.Black
        Me.txt_seri.Location = New System.Drawing.Point(28, 3)
        Me.txt_seri.Name = "txt_seri"
        Me.txt_seri.Size = New System.Drawing.Size(52, 17)
        Me.txt_seri.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 16)
        Me.Label1.Text = "Seri"
        '
        'kampanya
        '
        Me.kampanya.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.kampanya.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kampanya.Location = New System.Drawing.Point(84, 3)
        Me.kampanya.Name = "kampanya"
        Me.kampanya.Size = New System.Drawing.Size(149, 19)
        Me.kampanya.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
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
        Me.Panel2.Location = New System.Drawing.Point(0, 328)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 127)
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
        Me.Label2.Location = New System.Drawing.Point(34, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 20)
        Me.Label2.Text = "Toplam"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Snow
        Me.Panel3.Controls.Add(Me.btn_ana)
        Me.Panel3.Controls.Add(Me.btn_kaydet)
        Me.Panel3.Controls.Add(Me.btn_yeni)
        Me.Panel3.Controls.Add(Me.btn_cikar)
        Me.Panel3.Controls.Add(Me.btn_ekle)
        Me.Panel3.Controls.Add(Me.BtnKlavye)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 106)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(638, 21)
        '
        'btn_ana
        '
        Me.btn_ana.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(179, 0)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(45, 21)
        Me.btn_ana.TabIndex = 6
        Me.btn_ana.Text = "Liste"
        '
        'btn_kaydet
        '
        Me.btn_kaydet.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_kaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_kaydet.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_kaydet.Location = New System.Drawing.Point(135, 0)
        Me.btn_kaydet.Name = "btn_kaydet"
        Me.btn_kaydet.Size = New System.Drawing.Size(44, 21)
        Me.btn_kaydet.TabIndex = 4
        Me.btn_kaydet.Text = "Kaydet"
        '
        'btn_yeni
        '
        Me.btn_yeni.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(97, 0)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(38, 21)
        Me.btn_yeni.TabIndex = 3
        Me.btn_yeni.Text = "Yeni"
        '
        'btn_cikar
        '
        Me.btn_cikar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_cikar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_cikar.ForeColor = System.Drawing.Color.Red
        Me.btn_cikar.Location = New System.Drawing.Point(59, 0)
        Me.btn_cikar.Name = "btn_cikar"
        Me.btn_cikar.Size = New System.Drawing.Size(38, 21)
        Me.btn_cikar.TabIndex = 2
        Me.btn_cikar.Text = "Çıkar"
        '
        'btn_ekle
        '
        Me.btn_ekle.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_ekle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ekle.ForeColor = System.Drawing.Color.Green
        Me.btn_ekle.Location = New System.Drawing.Point(25, 0)
        Me.btn_ekle.Name = "btn_ekle"
        Me.btn_ekle.Size = New System.Drawing.Size(34, 21)
        Me.btn_ekle.TabIndex = 1
        Me.btn_ekle.Text = "Ekle"
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(25, 21)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'txt_genel
        '
        Me.txt_genel.Enabled = False
        Me.txt_genel.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_genel.ForeColor = System.Drawing.Color.Black
        Me.txt_genel.Location = New System.Drawing.Point(125, 86)
        Me.txt_genel.Name = "txt_genel"
        Me.txt_genel.Size = New System.Drawing.Size(110, 17)
        Me.txt_genel.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(34, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 17)
        Me.Label6.Text = "Genel Toplam"
        '
        'txt_iskonto
        '
        Me.txt_iskonto.Enabled = False
        Me.txt_iskonto.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_iskonto.ForeColor = System.Drawing.Color.Black
        Me.txt_iskonto.Location = New System.Drawing.Point(125, 25)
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
        Me.txt_kdv.Location = New System.Drawing.Point(125, 66)
        Me.txt_kdv.Name = "txt_kdv"
        Me.txt_kdv.Size = New System.Drawing.Size(110, 17)
        Me.txt_kdv.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(34, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 20)
        Me.Label4.Text = "Kdv Toplam"
        '
        'txt_ara
        '
        Me.txt_ara.Enabled = False
        Me.txt_ara.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_ara.ForeColor = System.Drawing.Color.Black
        Me.txt_ara.Location = New System.Drawing.Point(125, 45)
        Me.txt_ara.Name = "txt_ara"
        Me.txt_ara.Size = New System.Drawing.Size(110, 17)
        Me.txt_ara.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(34, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 20)
        Me.Label3.Text = "Ara Toplam"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGrid1.AllowEditing = False
        Me.C1FlexGrid1.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGrid1.AutoResize = True
        Me.C1FlexGrid1.AutoSearchDelay = 1
        Me.C1FlexGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexGrid1.Clip = ""
        Me.C1FlexGrid1.ClipSeparators = ChrW(9) & ChrW(13)
        Me.C1FlexGrid1.Col = 0
        Me.C1FlexGrid1.ColSel = 0
        Me.C1FlexGrid1.ComboList = Nothing
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.EditMask = Nothing
        Me.C1FlexGrid1.ExtendLastCol = False
        Me.C1FlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexGrid1.LeftCol = 1
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 26)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Redraw = True
        Me.C1FlexGrid1.Row = 1
        Me.C1FlexGrid1.RowSel = 1
        Me.C1FlexGrid1.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.ScrollTrack = True
        Me.C1FlexGrid1.ShowCursor = False
        Me.C1FlexGrid1.ShowSort = True
        Me.C1FlexGrid1.Size = New System.Drawing.Size(638, 302)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.SupportInfo = Nothing
        Me.C1FlexGrid1.TabIndex = 1
        Me.C1FlexGrid1.TopRow = 1
        '
        'FrmSiparisAna
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.C1FlexGrid1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSiparisAna"
        Me.Text = "Sipariş"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_genel As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_iskonto As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_kdv As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_ara As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents kampanya As System.Windows.Forms.ComboBox
    Friend WithEvents txt_seri As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents btn_kaydet As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btn_cikar As System.Windows.Forms.Button
    Friend WithEvents btn_ekle As System.Windows.Forms.Button
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents txt_toplam As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
