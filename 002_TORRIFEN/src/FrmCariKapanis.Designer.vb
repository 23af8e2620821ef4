<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCariKapanis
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
        Me.BtnKlavye = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.alinanYol = New TORRIFEN.Controls.ExTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.BtnCikis = New System.Windows.Forms.Button
        Me.km = New TORRIFEN.Controls.ExTextBox
        Me.cariAdi = New TORRIFEN.Controls.ExTextBox
        Me.cariKodu = New TORRIFEN.Controls.ExTextBox
        Me.kapamaSebebi = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.BtnKlavye)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 432)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 23)
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(28, 23)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Snow
        Me.Panel2.Controls.Add(Me.alinanYol)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.BtnCikis)
        Me.Panel2.Controls.Add(Me.km)
        Me.Panel2.Controls.Add(Me.cariAdi)
        Me.Panel2.Controls.Add(Me.cariKodu)
        Me.Panel2.Controls.Add(Me.kapamaSebebi)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 432)
        '
        'alinanYol
        '
        Me.alinanYol.Enabled = False
        Me.alinanYol.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.alinanYol.Location = New System.Drawing.Point(106, 30)
        Me.alinanYol.Name = "alinanYol"
        Me.alinanYol.Size = New System.Drawing.Size(129, 20)
        Me.alinanYol.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 20)
        Me.Label5.Text = "Alınan Yol"
        '
        'BtnCikis
        '
        Me.BtnCikis.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BtnCikis.ForeColor = System.Drawing.Color.BlueViolet
        Me.BtnCikis.Location = New System.Drawing.Point(60, 218)
        Me.BtnCikis.Name = "BtnCikis"
        Me.BtnCikis.Size = New System.Drawing.Size(105, 19)
        Me.BtnCikis.TabIndex = 5
        Me.BtnCikis.Text = "Çıkış"
        '
        'km
        '
        Me.km.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.km.Location = New System.Drawing.Point(106, 182)
        Me.km.Name = "km"
        Me.km.Size = New System.Drawing.Size(129, 20)
        Me.km.TabIndex = 4
        '
        'cariAdi
        '
        Me.cariAdi.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cariAdi.Location = New System.Drawing.Point(106, 106)
        Me.cariAdi.Name = "cariAdi"
        Me.cariAdi.ReadOnly = True
        Me.cariAdi.Size = New System.Drawing.Size(129, 20)
        Me.cariAdi.TabIndex = 2
        '
        'cariKodu
        '
        Me.cariKodu.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cariKodu.Location = New System.Drawing.Point(106, 68)
        Me.cariKodu.Name = "cariKodu"
        Me.cariKodu.ReadOnly = True
        Me.cariKodu.Size = New System.Drawing.Size(129, 20)
        Me.cariKodu.TabIndex = 1
        '
        'kapamaSebebi
        '
        Me.kapamaSebebi.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.kapamaSebebi.Location = New System.Drawing.Point(106, 144)
        Me.kapamaSebebi.Name = "kapamaSebebi"
        Me.kapamaSebebi.Size = New System.Drawing.Size(129, 20)
        Me.kapamaSebebi.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 20)
        Me.Label4.Text = "Km"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 20)
        Me.Label3.Text = "Kapama Sebebi"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 20)
        Me.Label2.Text = "Cari Adı"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 20)
        Me.Label1.Text = "Cari Kodu"
        '
        'FrmCariKapanis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCariKapanis"
        Me.Text = "Cari Kapanış"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnCikis As System.Windows.Forms.Button
    Friend WithEvents km As TORRIFEN.Controls.ExTextBox
    Friend WithEvents cariAdi As TORRIFEN.Controls.ExTextBox
    Friend WithEvents cariKodu As TORRIFEN.Controls.ExTextBox
    Friend WithEvents kapamaSebebi As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents alinanYol As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
