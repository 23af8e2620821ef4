Imports C1.Win.C1FlexGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRaporAnaSayfa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRaporAnaSayfa))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Rapor = New System.Windows.Forms.TabPage
        Me.aMenu = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.liste = New System.Windows.Forms.TabPage
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabControl1.SuspendLayout()
        Me.Rapor.SuspendLayout()
        Me.liste.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Rapor)
        Me.TabControl1.Controls.Add(Me.liste)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(638, 455)
        Me.TabControl1.TabIndex = 0
        '
        'Rapor
        '
        Me.Rapor.BackColor = System.Drawing.Color.Snow
        Me.Rapor.Controls.Add(Me.aMenu)
        Me.Rapor.Controls.Add(Me.Label6)
        Me.Rapor.Controls.Add(Me.Label5)
        Me.Rapor.Controls.Add(Me.Label4)
        Me.Rapor.Controls.Add(Me.PictureBox2)
        Me.Rapor.Controls.Add(Me.Label2)
        Me.Rapor.Controls.Add(Me.PictureBox3)
        Me.Rapor.Controls.Add(Me.PictureBox4)
        Me.Rapor.Controls.Add(Me.Label3)
        Me.Rapor.Controls.Add(Me.Label1)
        Me.Rapor.Controls.Add(Me.PictureBox5)
        Me.Rapor.Controls.Add(Me.PictureBox1)
        Me.Rapor.Location = New System.Drawing.Point(4, 25)
        Me.Rapor.Name = "Rapor"
        Me.Rapor.Size = New System.Drawing.Size(630, 426)
        Me.Rapor.Text = "Rapor"
        '
        'aMenu
        '
        Me.aMenu.Image = CType(resources.GetObject("aMenu.Image"), System.Drawing.Image)
        Me.aMenu.Location = New System.Drawing.Point(159, 156)
        Me.aMenu.Name = "aMenu"
        Me.aMenu.Size = New System.Drawing.Size(61, 61)
        Me.aMenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(159, 217)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 42)
        Me.Label6.Text = "Ana Sayfa"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(12, 217)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 42)
        Me.Label5.Text = "İade Raporu"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(81, 217)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 42)
        Me.Label4.Text = "Günlük Tahsilat Raporu"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(81, 156)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(159, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 61)
        Me.Label2.Text = "Cari Bazlı Günlük Satış Raporu"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(159, 12)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(81, 12)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(81, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 37)
        Me.Label3.Text = "Cari Bakiye Raporu"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(12, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 61)
        Me.Label1.Text = "Stok Bazlı Günlük Satış Raporu"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(12, 156)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(61, 61)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'liste
        '
        Me.liste.BackColor = System.Drawing.Color.Snow
        Me.liste.Controls.Add(Me.C1FlexGrid1)
        Me.liste.Location = New System.Drawing.Point(4, 25)
        Me.liste.Name = "liste"
        Me.liste.Size = New System.Drawing.Size(630, 426)
        Me.liste.Text = "Liste"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.C1FlexGrid1.AllowEditing = False
        Me.C1FlexGrid1.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.C1FlexGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexGrid1.Cols.Count = 3
        Me.C1FlexGrid1.Cols.Fixed = 0
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.Count = 2
        Me.C1FlexGrid1.Size = New System.Drawing.Size(630, 426)
        Me.C1FlexGrid1.StyleInfo = resources.GetString("C1FlexGrid1.StyleInfo")
        Me.C1FlexGrid1.SupportInfo = ")tHxn'!r&@*{eMbnGWkN=u;_mH4tc"
        Me.C1FlexGrid1.TabIndex = 2
        '
        'FrmRaporAnaSayfa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRaporAnaSayfa"
        Me.Text = "Raporlar"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.Rapor.ResumeLayout(False)
        Me.liste.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Rapor As System.Windows.Forms.TabPage
    Friend WithEvents liste As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents aMenu As System.Windows.Forms.PictureBox
End Class
