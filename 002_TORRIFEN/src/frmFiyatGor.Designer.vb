<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiyatGor
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBarkod = New TORRIFEN.Controls.ExTextBox()
        Me.lblAd = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFiyat = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMiktar = New System.Windows.Forms.Label()
        Me.btnKapat = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 15)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Barkod"
        Me.txtBarkod.Location = New System.Drawing.Point(85, 12)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(200, 23)
        Me.txtBarkod.TabIndex = 0
        Me.lblAd.Name = "lblAd"
        Me.lblAd.Location = New System.Drawing.Point(10, 45)
        Me.lblAd.Size = New System.Drawing.Size(400, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 75)
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Fiyat"
        Me.lblFiyat.Name = "lblFiyat"
        Me.lblFiyat.Location = New System.Drawing.Point(85, 75)
        Me.lblFiyat.Size = New System.Drawing.Size(200, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 100)
        Me.Label3.Size = New System.Drawing.Size(70, 20)
        Me.Label3.Text = "Miktar"
        Me.lblMiktar.Name = "lblMiktar"
        Me.lblMiktar.Location = New System.Drawing.Point(85, 100)
        Me.lblMiktar.Size = New System.Drawing.Size(200, 20)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Location = New System.Drawing.Point(10, 135)
        Me.btnKapat.Size = New System.Drawing.Size(100, 30)
        Me.btnKapat.TabIndex = 1
        Me.btnKapat.Text = "Kapat"
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtBarkod, Me.lblAd, Me.Label2, Me.lblFiyat, Me.Label3, Me.lblMiktar, Me.btnKapat})
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFiyatGor"
        Me.Text = "Fiyat Gör"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBarkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents lblAd As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblFiyat As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMiktar As System.Windows.Forms.Label
    Friend WithEvents btnKapat As System.Windows.Forms.Button
End Class
