<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSiparisListe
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSiparisListe))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txt_musteri = New TORRIFEN.Controls.ExTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btn_sablon = New System.Windows.Forms.Button()
        Me.tsrm = New System.Windows.Forms.ComboBox()
        Me.btn_yazdir = New System.Windows.Forms.Button()
        Me.btn_sil = New System.Windows.Forms.Button()
        Me.btn_ana = New System.Windows.Forms.Button()
        Me.btn_yeni = New System.Windows.Forms.Button()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.txt_musteri)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 27)
        '
        'txt_musteri
        '
        Me.txt_musteri.Enabled = False
        Me.txt_musteri.Font = New System.Drawing.Font("Arial", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt_musteri.ForeColor = System.Drawing.Color.Black
        Me.txt_musteri.Location = New System.Drawing.Point(48, 4)
        Me.txt_musteri.Name = "txt_musteri"
        Me.txt_musteri.Size = New System.Drawing.Size(187, 17)
        Me.txt_musteri.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 20)
        Me.Label2.Text = "Müşteri"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.btn_sablon)
        Me.Panel2.Controls.Add(Me.tsrm)
        Me.Panel2.Controls.Add(Me.btn_yazdir)
        Me.Panel2.Controls.Add(Me.btn_sil)
        Me.Panel2.Controls.Add(Me.btn_ana)
        Me.Panel2.Controls.Add(Me.btn_yeni)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 397)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 58)
        '
        'btn_sablon
        '
        Me.btn_sablon.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sablon.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sablon.Location = New System.Drawing.Point(147, 6)
        Me.btn_sablon.Name = "btn_sablon"
        Me.btn_sablon.Size = New System.Drawing.Size(66, 20)
        Me.btn_sablon.TabIndex = 1
        Me.btn_sablon.Text = "Şablon"
        '
        'tsrm
        '
        Me.tsrm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.tsrm.Location = New System.Drawing.Point(20, 6)
        Me.tsrm.Name = "tsrm"
        Me.tsrm.Size = New System.Drawing.Size(127, 19)
        Me.tsrm.TabIndex = 0
        '
        'btn_yazdir
        '
        Me.btn_yazdir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yazdir.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yazdir.Location = New System.Drawing.Point(100, 32)
        Me.btn_yazdir.Name = "btn_yazdir"
        Me.btn_yazdir.Size = New System.Drawing.Size(47, 20)
        Me.btn_yazdir.TabIndex = 4
        Me.btn_yazdir.Text = "Yazdır"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(59, 32)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(40, 20)
        Me.btn_sil.TabIndex = 3
        Me.btn_sil.Text = "Sil"
        '
        'btn_ana
        '
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(148, 32)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(66, 20)
        Me.btn_ana.TabIndex = 5
        Me.btn_ana.Text = "Cari Menu"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(18, 32)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(40, 20)
        Me.btn_yeni.TabIndex = 2
        Me.btn_yeni.Text = "Yeni"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGrid1.AllowEditing = False
        Me.C1FlexGrid1.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGrid1.AutoResize = True
        Me.C1FlexGrid1.AutoSearchDelay = 1.0R
        Me.C1FlexGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexGrid1.Clip = ""
        Me.C1FlexGrid1.ClipSeparators = ControlChars.Tab & ControlChars.Cr
        Me.C1FlexGrid1.Col = 0
        Me.C1FlexGrid1.ColSel = 0
        Me.C1FlexGrid1.ComboList = Nothing
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.EditMask = Nothing
        Me.C1FlexGrid1.ExtendLastCol = False
        Me.C1FlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexGrid1.LeftCol = 1
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 27)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Redraw = True
        Me.C1FlexGrid1.Row = 1
        Me.C1FlexGrid1.RowSel = 1
        Me.C1FlexGrid1.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.ScrollTrack = True
        Me.C1FlexGrid1.ShowCursor = False
        Me.C1FlexGrid1.ShowSort = True
        Me.C1FlexGrid1.Size = New System.Drawing.Size(638, 370)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.SupportInfo = Nothing
        Me.C1FlexGrid1.TabIndex = 1
        Me.C1FlexGrid1.TopRow = 1
        '
        'FrmSiparisListe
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
        Me.Name = "FrmSiparisListe"
        Me.Text = "Sipariş Liste"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txt_musteri As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btn_yazdir As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents btn_sablon As System.Windows.Forms.Button
    Friend WithEvents tsrm As System.Windows.Forms.ComboBox
    Friend WithEvents btn_sil As System.Windows.Forms.Button
End Class
