<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCariOzellikler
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.adresi = New TORRIFEN.Controls.ExTextBox
        Me.kodu = New TORRIFEN.Controls.ExTextBox
        Me.adi = New TORRIFEN.Controls.ExTextBox
        Me.telefon = New TORRIFEN.Controls.ExTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEskiBakiye = New TORRIFEN.Controls.ExTextBox
        Me.txtYeniBakiye = New TORRIFEN.Controls.ExTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Btn_satıs = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.ExTextBox1 = New TORRIFEN.Controls.ExTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 20)
        Me.Label1.Text = "Kodu"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 20)
        Me.Label2.Text = "Adı"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 20)
        Me.Label3.Text = "Adresi"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 20)
        Me.Label4.Text = "Telefon"
        '
        'adresi
        '
        Me.adresi.Location = New System.Drawing.Point(1, 6)
        Me.adresi.Multiline = True
        Me.adresi.Name = "adresi"
        Me.adresi.ReadOnly = True
        Me.adresi.Size = New System.Drawing.Size(182, 149)
        Me.adresi.TabIndex = 8
        '
        'kodu
        '
        Me.kodu.Location = New System.Drawing.Point(52, 4)
        Me.kodu.Name = "kodu"
        Me.kodu.ReadOnly = True
        Me.kodu.Size = New System.Drawing.Size(182, 23)
        Me.kodu.TabIndex = 9
        '
        'adi
        '
        Me.adi.Location = New System.Drawing.Point(52, 29)
        Me.adi.Name = "adi"
        Me.adi.ReadOnly = True
        Me.adi.Size = New System.Drawing.Size(182, 23)
        Me.adi.TabIndex = 10
        '
        'telefon
        '
        Me.telefon.Location = New System.Drawing.Point(52, 179)
        Me.telefon.Name = "telefon"
        Me.telefon.ReadOnly = True
        Me.telefon.Size = New System.Drawing.Size(182, 23)
        Me.telefon.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(3, 207)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 20)
        Me.Label5.Text = "Eski Bakiye"
        '
        'txtEskiBakiye
        '
        Me.txtEskiBakiye.Location = New System.Drawing.Point(90, 206)
        Me.txtEskiBakiye.Name = "txtEskiBakiye"
        Me.txtEskiBakiye.ReadOnly = True
        Me.txtEskiBakiye.Size = New System.Drawing.Size(144, 23)
        Me.txtEskiBakiye.TabIndex = 18
        '
        'txtYeniBakiye
        '
        Me.txtYeniBakiye.Location = New System.Drawing.Point(90, 231)
        Me.txtYeniBakiye.Name = "txtYeniBakiye"
        Me.txtYeniBakiye.ReadOnly = True
        Me.txtYeniBakiye.Size = New System.Drawing.Size(144, 23)
        Me.txtYeniBakiye.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 232)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 20)
        Me.Label7.Text = "Yeni Bakiye"
        '
        'Btn_satıs
        '
        Me.Btn_satıs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_satıs.ForeColor = System.Drawing.Color.BlueViolet
        Me.Btn_satıs.Location = New System.Drawing.Point(3, 258)
        Me.Btn_satıs.Name = "Btn_satıs"
        Me.Btn_satıs.Size = New System.Drawing.Size(224, 34)
        Me.Btn_satıs.TabIndex = 4
        Me.Btn_satıs.Text = "Satış İşlemleri"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 20)
        Me.Label6.Text = "Özel Not"
        '
        'ExTextBox1
        '
        Me.ExTextBox1.Location = New System.Drawing.Point(52, 131)
        Me.ExTextBox1.Multiline = True
        Me.ExTextBox1.Name = "ExTextBox1"
        Me.ExTextBox1.ReadOnly = True
        Me.ExTextBox1.Size = New System.Drawing.Size(182, 45)
        Me.ExTextBox1.TabIndex = 37
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.adresi)
        Me.Panel1.Location = New System.Drawing.Point(52, 55)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(182, 74)
        '
        'FrmCariOzellikler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Snow
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ExTextBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtYeniBakiye)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtEskiBakiye)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.telefon)
        Me.Controls.Add(Me.adi)
        Me.Controls.Add(Me.kodu)
        Me.Controls.Add(Me.Btn_satıs)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCariOzellikler"
        Me.Text = "Cari Özellikleri"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents adresi As TORRIFEN.Controls.ExTextBox
    Friend WithEvents kodu As TORRIFEN.Controls.ExTextBox
    Friend WithEvents adi As TORRIFEN.Controls.ExTextBox
    Friend WithEvents telefon As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEskiBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents txtYeniBakiye As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_satıs As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ExTextBox1 As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
