<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBelgeGiris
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBelgeGiris))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dteTarih = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtSira = New TORRIFEN.Controls.ExTextBox()
        Me.txtSeri = New TORRIFEN.Controls.ExTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBelgeno = New TORRIFEN.Controls.ExTextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 18)
        Me.Label1.Text = "Evrak Tarihi"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dteTarih
        '
        Me.dteTarih.Location = New System.Drawing.Point(93, 55)
        Me.dteTarih.Name = "dteTarih"
        Me.dteTarih.Size = New System.Drawing.Size(135, 24)
        Me.dteTarih.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 19)
        Me.Label2.Text = "Evrak Seri"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 19)
        Me.Label3.Text = "Evrak Sıra"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 425)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 30)
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button1.ForeColor = System.Drawing.Color.Red
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 30)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "K"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(608, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(30, 30)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'txtSira
        '
        Me.txtSira.Location = New System.Drawing.Point(93, 108)
        Me.txtSira.MaxLength = 8
        Me.txtSira.Name = "txtSira"
        Me.txtSira.NextControl = Nothing
        Me.txtSira.ShowKeyboard = False
        Me.txtSira.Size = New System.Drawing.Size(76, 23)
        Me.txtSira.TabIndex = 4
        '
        'txtSeri
        '
        Me.txtSeri.Location = New System.Drawing.Point(93, 82)
        Me.txtSeri.MaxLength = 4
        Me.txtSeri.Name = "txtSeri"
        Me.txtSeri.NextControl = Me.txtSira
        Me.txtSeri.ShowKeyboard = True
        Me.txtSeri.Size = New System.Drawing.Size(76, 23)
        Me.txtSeri.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 19)
        Me.Label4.Text = "Belge No"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBelgeno
        '
        Me.txtBelgeno.Location = New System.Drawing.Point(93, 134)
        Me.txtBelgeno.MaxLength = 8
        Me.txtBelgeno.Name = "txtBelgeno"
        Me.txtBelgeno.NextControl = Nothing
        Me.txtBelgeno.ShowKeyboard = False
        Me.txtBelgeno.Size = New System.Drawing.Size(76, 23)
        Me.txtBelgeno.TabIndex = 8
        '
        'frmBelgeGiris
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtBelgeno)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSira)
        Me.Controls.Add(Me.txtSeri)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dteTarih)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBelgeGiris"
        Me.Text = "Belge No"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dteTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSeri As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtSira As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBelgeno As TORRIFEN.Controls.ExTextBox
End Class
