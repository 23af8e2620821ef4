<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAnaMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAnaMenu))
        Me.picVeriAl = New System.Windows.Forms.PictureBox
        Me.PicVeriBosalt = New System.Windows.Forms.PictureBox
        Me.PicBosaltma = New System.Windows.Forms.PictureBox
        Me.PicYukleme = New System.Windows.Forms.PictureBox
        Me.PicMusteriAcilis = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.rapor = New System.Windows.Forms.Label
        Me.report = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        'picVeriAl
        '
        Me.picVeriAl.Image = CType(resources.GetObject("picVeriAl.Image"), System.Drawing.Image)
        Me.picVeriAl.Location = New System.Drawing.Point(9, 123)
        Me.picVeriAl.Name = "picVeriAl"
        Me.picVeriAl.Size = New System.Drawing.Size(55, 55)
        Me.picVeriAl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicVeriBosalt
        '
        Me.PicVeriBosalt.Image = CType(resources.GetObject("PicVeriBosalt.Image"), System.Drawing.Image)
        Me.PicVeriBosalt.Location = New System.Drawing.Point(94, 123)
        Me.PicVeriBosalt.Name = "PicVeriBosalt"
        Me.PicVeriBosalt.Size = New System.Drawing.Size(55, 55)
        Me.PicVeriBosalt.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicBosaltma
        '
        Me.PicBosaltma.Image = CType(resources.GetObject("PicBosaltma.Image"), System.Drawing.Image)
        Me.PicBosaltma.Location = New System.Drawing.Point(173, 25)
        Me.PicBosaltma.Name = "PicBosaltma"
        Me.PicBosaltma.Size = New System.Drawing.Size(55, 55)
        Me.PicBosaltma.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicYukleme
        '
        Me.PicYukleme.Image = CType(resources.GetObject("PicYukleme.Image"), System.Drawing.Image)
        Me.PicYukleme.Location = New System.Drawing.Point(94, 25)
        Me.PicYukleme.Name = "PicYukleme"
        Me.PicYukleme.Size = New System.Drawing.Size(55, 55)
        Me.PicYukleme.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PicMusteriAcilis
        '
        Me.PicMusteriAcilis.Image = CType(resources.GetObject("PicMusteriAcilis.Image"), System.Drawing.Image)
        Me.PicMusteriAcilis.Location = New System.Drawing.Point(9, 25)
        Me.PicMusteriAcilis.Name = "PicMusteriAcilis"
        Me.PicMusteriAcilis.Size = New System.Drawing.Size(55, 55)
        Me.PicMusteriAcilis.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(89, 178)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 25)
        Me.Label1.Text = "Veri Gönderme"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(4, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 25)
        Me.Label2.Tag = ""
        Me.Label2.Text = "Veri                   Alma"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(89, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 25)
        Me.Label3.Text = "Araç Yükleme"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(168, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 25)
        Me.Label4.Text = "Araç Boşaltma"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(6, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 35)
        Me.Label5.Text = "Müşteri Açılış"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'rapor
        '
        Me.rapor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.rapor.Location = New System.Drawing.Point(173, 178)
        Me.rapor.Name = "rapor"
        Me.rapor.Size = New System.Drawing.Size(55, 20)
        Me.rapor.Text = "Raporlar"
        Me.rapor.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'report
        '
        Me.report.Image = CType(resources.GetObject("report.Image"), System.Drawing.Image)
        Me.report.Location = New System.Drawing.Point(173, 123)
        Me.report.Name = "report"
        Me.report.Size = New System.Drawing.Size(55, 55)
        Me.report.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(168, 270)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 20)
        Me.Label6.Text = "Çıkış"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(168, 215)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(6, 273)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 17)
        Me.Label7.Text = "Sayım"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(9, 215)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'FrmAnaMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.rapor)
        Me.Controls.Add(Me.report)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PicMusteriAcilis)
        Me.Controls.Add(Me.PicYukleme)
        Me.Controls.Add(Me.PicBosaltma)
        Me.Controls.Add(Me.PicVeriBosalt)
        Me.Controls.Add(Me.picVeriAl)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAnaMenu"
        Me.Text = "Ana Menu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picVeriAl As System.Windows.Forms.PictureBox
    Friend WithEvents PicVeriBosalt As System.Windows.Forms.PictureBox
    Friend WithEvents PicBosaltma As System.Windows.Forms.PictureBox
    Friend WithEvents PicYukleme As System.Windows.Forms.PictureBox
    Friend WithEvents PicMusteriAcilis As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rapor As System.Windows.Forms.Label
    Friend WithEvents report As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
