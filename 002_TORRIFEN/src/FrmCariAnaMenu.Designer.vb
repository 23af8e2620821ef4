<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCariAnaMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCariAnaMenu))
        Me.sip = New System.Windows.Forms.PictureBox
        Me.fat = New System.Windows.Forms.PictureBox
        Me.tahs = New System.Windows.Forms.PictureBox
        Me.ozellik = New System.Windows.Forms.PictureBox
        Me.iad = New System.Windows.Forms.PictureBox
        Me.btnAnaListe = New System.Windows.Forms.PictureBox
        Me.siparis = New System.Windows.Forms.Label
        Me.fatura = New System.Windows.Forms.Label
        Me.tahsilat = New System.Windows.Forms.Label
        Me.iade = New System.Windows.Forms.Label
        Me.ozel = New System.Windows.Forms.Label
        Me.lblAnaListe = New System.Windows.Forms.Label
        Me.lblAnaMenu = New System.Windows.Forms.Label
        Me.btnAnaMenu = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'sip
        '
        Me.sip.Image = CType(resources.GetObject("sip.Image"), System.Drawing.Image)
        Me.sip.Location = New System.Drawing.Point(169, 20)
        Me.sip.Name = "sip"
        Me.sip.Size = New System.Drawing.Size(55, 55)
        Me.sip.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'fat
        '
        Me.fat.Image = CType(resources.GetObject("fat.Image"), System.Drawing.Image)
        Me.fat.Location = New System.Drawing.Point(13, 20)
        Me.fat.Name = "fat"
        Me.fat.Size = New System.Drawing.Size(55, 55)
        Me.fat.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'tahs
        '
        Me.tahs.Image = CType(resources.GetObject("tahs.Image"), System.Drawing.Image)
        Me.tahs.Location = New System.Drawing.Point(91, 20)
        Me.tahs.Name = "tahs"
        Me.tahs.Size = New System.Drawing.Size(55, 55)
        Me.tahs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'ozellik
        '
        Me.ozellik.Image = CType(resources.GetObject("ozellik.Image"), System.Drawing.Image)
        Me.ozellik.Location = New System.Drawing.Point(13, 111)
        Me.ozellik.Name = "ozellik"
        Me.ozellik.Size = New System.Drawing.Size(55, 55)
        Me.ozellik.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'iad
        '
        Me.iad.Image = CType(resources.GetObject("iad.Image"), System.Drawing.Image)
        Me.iad.Location = New System.Drawing.Point(169, 111)
        Me.iad.Name = "iad"
        Me.iad.Size = New System.Drawing.Size(55, 55)
        Me.iad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btnAnaListe
        '
        Me.btnAnaListe.Image = CType(resources.GetObject("btnAnaListe.Image"), System.Drawing.Image)
        Me.btnAnaListe.Location = New System.Drawing.Point(91, 192)
        Me.btnAnaListe.Name = "btnAnaListe"
        Me.btnAnaListe.Size = New System.Drawing.Size(55, 55)
        Me.btnAnaListe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'siparis
        '
        Me.siparis.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.siparis.Location = New System.Drawing.Point(166, 78)
        Me.siparis.Name = "siparis"
        Me.siparis.Size = New System.Drawing.Size(60, 30)
        Me.siparis.Text = "Sipariş"
        Me.siparis.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fatura
        '
        Me.fatura.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fatura.Location = New System.Drawing.Point(13, 78)
        Me.fatura.Name = "fatura"
        Me.fatura.Size = New System.Drawing.Size(55, 20)
        Me.fatura.Text = "Fatura"
        Me.fatura.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tahsilat
        '
        Me.tahsilat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.tahsilat.Location = New System.Drawing.Point(91, 78)
        Me.tahsilat.Name = "tahsilat"
        Me.tahsilat.Size = New System.Drawing.Size(55, 20)
        Me.tahsilat.Text = "Tahsilat"
        Me.tahsilat.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'iade
        '
        Me.iade.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.iade.Location = New System.Drawing.Point(169, 169)
        Me.iade.Name = "iade"
        Me.iade.Size = New System.Drawing.Size(55, 20)
        Me.iade.Text = "İade"
        Me.iade.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ozel
        '
        Me.ozel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.ozel.Location = New System.Drawing.Point(13, 169)
        Me.ozel.Name = "ozel"
        Me.ozel.Size = New System.Drawing.Size(55, 20)
        Me.ozel.Text = "Özellikler"
        Me.ozel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAnaListe
        '
        Me.lblAnaListe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAnaListe.Location = New System.Drawing.Point(87, 250)
        Me.lblAnaListe.Name = "lblAnaListe"
        Me.lblAnaListe.Size = New System.Drawing.Size(61, 20)
        Me.lblAnaListe.Text = "Cari Liste"
        Me.lblAnaListe.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAnaMenu
        '
        Me.lblAnaMenu.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblAnaMenu.Location = New System.Drawing.Point(164, 250)
        Me.lblAnaMenu.Name = "lblAnaMenu"
        Me.lblAnaMenu.Size = New System.Drawing.Size(65, 20)
        Me.lblAnaMenu.Text = "Ana Sayfa"
        Me.lblAnaMenu.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnAnaMenu
        '
        Me.btnAnaMenu.Image = CType(resources.GetObject("btnAnaMenu.Image"), System.Drawing.Image)
        Me.btnAnaMenu.Location = New System.Drawing.Point(169, 192)
        Me.btnAnaMenu.Name = "btnAnaMenu"
        Me.btnAnaMenu.Size = New System.Drawing.Size(55, 55)
        Me.btnAnaMenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(91, 111)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(91, 169)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 20)
        Me.Label1.Text = "Sayım"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(13, 192)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(10, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 20)
        Me.Label2.Text = "Fiyat Gör"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FrmCariAnaMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblAnaMenu)
        Me.Controls.Add(Me.btnAnaMenu)
        Me.Controls.Add(Me.lblAnaListe)
        Me.Controls.Add(Me.ozel)
        Me.Controls.Add(Me.iade)
        Me.Controls.Add(Me.tahsilat)
        Me.Controls.Add(Me.fatura)
        Me.Controls.Add(Me.siparis)
        Me.Controls.Add(Me.btnAnaListe)
        Me.Controls.Add(Me.iad)
        Me.Controls.Add(Me.ozellik)
        Me.Controls.Add(Me.tahs)
        Me.Controls.Add(Me.fat)
        Me.Controls.Add(Me.sip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCariAnaMenu"
        Me.Text = "Cari Ana Menu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sip As System.Windows.Forms.PictureBox
    Friend WithEvents fat As System.Windows.Forms.PictureBox
    Friend WithEvents tahs As System.Windows.Forms.PictureBox
    Friend WithEvents ozellik As System.Windows.Forms.PictureBox
    Friend WithEvents iad As System.Windows.Forms.PictureBox
    Friend WithEvents btnAnaListe As System.Windows.Forms.PictureBox
    Friend WithEvents siparis As System.Windows.Forms.Label
    Friend WithEvents fatura As System.Windows.Forms.Label
    Friend WithEvents tahsilat As System.Windows.Forms.Label
    Friend WithEvents iade As System.Windows.Forms.Label
    Friend WithEvents ozel As System.Windows.Forms.Label
    Friend WithEvents lblAnaListe As System.Windows.Forms.Label
    Friend WithEvents lblAnaMenu As System.Windows.Forms.Label
    Friend WithEvents btnAnaMenu As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
