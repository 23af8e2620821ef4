<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTahsilatListe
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtYeniBakiye = New TORRIFEN.Controls.ExTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtEskiBakiye = New TORRIFEN.Controls.ExTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btn_sil = New System.Windows.Forms.Button
        Me.btn_ana = New System.Windows.Forms.Button
        Me.btn_yeni = New System.Windows.Forms.Button
        Me.ExGridView2 = New TORRIFEN.Functions.ExGridView
        Me.ExGridView1 = New TORRIFEN.Functions.ExGridView
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.ExGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.txtYeniBakiye)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtEskiBakiye)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 66)
        '
        'txtYeniBakiye
        '
        Me.txtYeniBakiye.Enabled = False
        Me.txtYeniBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYeniBakiye.Location = New System.Drawing.Point(94, 37)
        Me.txtYeniBakiye.Name = "txtYeniBakiye"
        Me.txtYeniBakiye.Size = New System.Drawing.Size(141, 19)
        Me.txtYeniBakiye.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 20)
        Me.Label1.Text = "Toplam Bakiye"
        '
        'txtEskiBakiye
        '
        Me.txtEskiBakiye.Enabled = False
        Me.txtEskiBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEskiBakiye.Location = New System.Drawing.Point(94, 12)
        Me.txtEskiBakiye.Name = "txtEskiBakiye"
        Me.txtEskiBakiye.Size = New System.Drawing.Size(141, 19)
        Me.txtEskiBakiye.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 20)
        Me.Label6.Text = "Eski Bakiye"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.btnPrint)
        Me.Panel2.Controls.Add(Me.btn_sil)
        Me.Panel2.Controls.Add(Me.btn_ana)
        Me.Panel2.Controls.Add(Me.btn_yeni)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 427)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 28)
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnPrint.ForeColor = System.Drawing.Color.BlueViolet
        Me.btnPrint.Location = New System.Drawing.Point(26, 4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(40, 20)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Text = "Yazdır"
        '
        'btn_sil
        '
        Me.btn_sil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_sil.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_sil.Location = New System.Drawing.Point(108, 4)
        Me.btn_sil.Name = "btn_sil"
        Me.btn_sil.Size = New System.Drawing.Size(40, 20)
        Me.btn_sil.TabIndex = 1
        Me.btn_sil.Text = "Sil"
        '
        'btn_ana
        '
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(149, 4)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(66, 20)
        Me.btn_ana.TabIndex = 2
        Me.btn_ana.Text = "Cari Menu"
        '
        'btn_yeni
        '
        Me.btn_yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_yeni.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_yeni.Location = New System.Drawing.Point(67, 4)
        Me.btn_yeni.Name = "btn_yeni"
        Me.btn_yeni.Size = New System.Drawing.Size(40, 20)
        Me.btn_yeni.TabIndex = 0
        Me.btn_yeni.Text = "Yeni"
        '
        'ExGridView2
        '
        Me.ExGridView2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExGridView2.Location = New System.Drawing.Point(0, 66)
        Me.ExGridView2.Name = "ExGridView2"
        Me.ExGridView2.Size = New System.Drawing.Size(638, 89)
        Me.ExGridView2.TabIndex = 5
        '
        'ExGridView1
        '
        Me.ExGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView1.Location = New System.Drawing.Point(0, 155)
        Me.ExGridView1.Name = "ExGridView1"
        Me.ExGridView1.Size = New System.Drawing.Size(638, 272)
        Me.ExGridView1.TabIndex = 6
        '
        'FrmTahsilatListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.ExGridView1)
        Me.Controls.Add(Me.ExGridView2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTahsilatListe"
        Me.Text = "Tahsilat İşlemleri Listesi"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.ExGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtYeniBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEskiBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_sil As System.Windows.Forms.Button
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents btn_yeni As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents ExGridView2 As TORRIFEN.Functions.ExGridView
    Friend WithEvents ExGridView1 As TORRIFEN.Functions.ExGridView
End Class
