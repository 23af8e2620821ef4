<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCariSayim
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBarkod = New TORRIFEN.Controls.ExTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMiktar = New TORRIFEN.Controls.ExTextBox
        Me.txtStokAdi = New TORRIFEN.Controls.ExTextBox
        Me.txtKalan = New TORRIFEN.Controls.ExTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSatis = New TORRIFEN.Controls.ExTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btn_ana = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.LimeGreen
        Me.Label1.Location = New System.Drawing.Point(4, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(227, 17)
        Me.Label1.Text = "Barkod"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtBarkod
        '
        Me.txtBarkod.Location = New System.Drawing.Point(3, 74)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(228, 23)
        Me.txtBarkod.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.LimeGreen
        Me.Label2.Location = New System.Drawing.Point(95, 186)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 17)
        Me.Label2.Text = "Miktar :"
        '
        'txtMiktar
        '
        Me.txtMiktar.Location = New System.Drawing.Point(152, 183)
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(79, 23)
        Me.txtMiktar.TabIndex = 5
        '
        'txtStokAdi
        '
        Me.txtStokAdi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtStokAdi.Location = New System.Drawing.Point(3, 100)
        Me.txtStokAdi.Multiline = True
        Me.txtStokAdi.Name = "txtStokAdi"
        Me.txtStokAdi.ReadOnly = True
        Me.txtStokAdi.Size = New System.Drawing.Size(228, 53)
        Me.txtStokAdi.TabIndex = 6
        '
        'txtKalan
        '
        Me.txtKalan.Location = New System.Drawing.Point(152, 157)
        Me.txtKalan.Name = "txtKalan"
        Me.txtKalan.ReadOnly = True
        Me.txtKalan.Size = New System.Drawing.Size(79, 23)
        Me.txtKalan.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.LimeGreen
        Me.Label3.Location = New System.Drawing.Point(95, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 17)
        Me.Label3.Text = "Kalan  :"
        '
        'txtSatis
        '
        Me.txtSatis.Location = New System.Drawing.Point(152, 209)
        Me.txtSatis.Name = "txtSatis"
        Me.txtSatis.ReadOnly = True
        Me.txtSatis.Size = New System.Drawing.Size(79, 23)
        Me.txtSatis.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.LimeGreen
        Me.Label4.Location = New System.Drawing.Point(95, 212)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 17)
        Me.Label4.Text = "Satis   :"
        '
        'btn_ana
        '
        Me.btn_ana.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_ana.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_ana.ForeColor = System.Drawing.Color.BlueViolet
        Me.btn_ana.Location = New System.Drawing.Point(0, 0)
        Me.btn_ana.Name = "btn_ana"
        Me.btn_ana.Size = New System.Drawing.Size(66, 29)
        Me.btn_ana.TabIndex = 18
        Me.btn_ana.Text = "Cari Menu"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btn_ana)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 266)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 29)
        '
        'frmCariSayim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtSatis)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtKalan)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtStokAdi)
        Me.Controls.Add(Me.txtMiktar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBarkod)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariSayim"
        Me.Text = "Müşteri Stok Sayım İşlemi"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBarkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMiktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtStokAdi As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtKalan As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSatis As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_ana As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
