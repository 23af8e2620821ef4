<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIadeListe
    Inherits System.Windows.Forms.Form

    'Form, bileşen listesini temizlemek için dispose yöntemini geçersiz kılar.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Form, Bileşen Tasarımcısı için gereklidir.
    Private components As System.ComponentModel.IContainer

    'NOT: Aşağıdaki yordam Bileşen Tasarımcısı için gereklidir.
    'Bileşen Tasarımcısı kullanılarak değiştirilebilir.  
    'Kod düzenleyicisini kullanarak değiştirmeyin.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmIadeListe))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tsrm = New System.Windows.Forms.ComboBox
        Me.btn_yazdir = New System.Windows.Forms.Button
        Me.btn_sil = New System.Windows.Forms.Button
        Me.btn_ana = New System.Windows.Forms.Button
        Me.btn_yeni = New System.Windows.Forms.Button
        Me.toplam = New TORRIFEN.Controls.ExTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.tsrm)
        Me.Panel1.Controls.Add(Me.btn_yazdir)
        Me.Panel1.Controls.Add(Me.btn_sil)
        Me.Panel1.Controls.Add(Me.btn_ana)
        Me.Panel1.Controls.Add(Me.btn_yeni)
        Me.Panel1.Controls.Add(Me.toplam)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 402)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 53)
        '
        'tsrm
        '
        Me.tsrm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.tsrm.Location = New System.Drawing.Point(4, 3)
        Me.tsrm.Name = "tsrm"
        Me.tsrm.Size = New System.Drawing.Size(82, 19)
        Me.tsrm.TabIndex = 8
        '
        'btn_yazdir
        '
        Me.btn_yazdir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yazdir.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yazdir.Location = New System.Drawing.Point(4, 28)
        Me.btn_yazdir.Name = "btn_yazdir"
        Me.btn_yazdir.Size = New System.Drawing.Size(47, 20)
        Me.btn_yazdir.TabIndex = 7
        Me.btn_yazdir.Text = "Yazdır"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(95, 28)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(40, 20)
        Me.btn_sil.TabIndex = 4
        Me.btn_sil.Text = "Sil"
        '
        'btn_ana
        '
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(137, 28)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(66, 20)
        Me.btn_ana.TabIndex = 5
        Me.btn_ana.Text = "Cari Listesi"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(53, 28)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(40, 20)
        Me.btn_yeni.TabIndex = 3
        Me.btn_yeni.Text = "Yeni"
        '
        'toplam
        '
        Me.toplam.Enabled = False
        Me.toplam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.toplam.Location = New System.Drawing.Point(134, 3)
        Me.toplam.Name = "toplam"
        Me.toplam.Size = New System.Drawing.Size(100, 19)
        Me.toplam.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(88, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 19)
        Me.Label1.Text = "Toplam"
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
        Me.C1FlexGrid1.ClipSeparators = "" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13)
        Me.C1FlexGrid1.Col = 0
        Me.C1FlexGrid1.ColSel = 0
        Me.C1FlexGrid1.ComboList = Nothing
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.EditMask = Nothing
        Me.C1FlexGrid1.ExtendLastCol = False
        Me.C1FlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexGrid1.LeftCol = 1
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Redraw = True
        Me.C1FlexGrid1.Row = 1
        Me.C1FlexGrid1.RowSel = 1
        Me.C1FlexGrid1.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.ScrollTrack = True
        Me.C1FlexGrid1.ShowCursor = False
        Me.C1FlexGrid1.ShowSort = True
        Me.C1FlexGrid1.Size = New System.Drawing.Size(638, 402)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.SupportInfo = "kB=E rwK!sBV+`-}`" & Global.Microsoft.VisualBasic.ChrW(127) & "mxic9'igQY4"
        Me.C1FlexGrid1.TabIndex = 2
        Me.C1FlexGrid1.TopRow = 1
        '
        'FrmIadeListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.C1FlexGrid1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmIadeListe"
        Me.Text = "İade Listesi"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents toplam As TORRIFEN.Controls.ExTextBox
    Friend WithEvents btn_sil As System.Windows.Forms.Button
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btn_yazdir As System.Windows.Forms.Button
    Friend WithEvents tsrm As System.Windows.Forms.ComboBox
End Class
