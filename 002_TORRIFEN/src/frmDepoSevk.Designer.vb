<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDepoSevk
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.yeni = New System.Windows.Forms.Button()
        Me.BtnBosalt = New System.Windows.Forms.Button()
        Me.BtnKlavye = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ExGridView1 = New TORRIFEN.Functions.ExGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.comboHedefDepo = New System.Windows.Forms.ComboBox()
        Me.BtnAd = New System.Windows.Forms.Button()
        Me.BtnBarkod = New System.Windows.Forms.Button()
        Me.miktar = New TORRIFEN.Controls.ExTextBox()
        Me.ad = New TORRIFEN.Controls.ExTextBox()
        Me.barkod = New TORRIFEN.Controls.ExTextBox()
        Me.kaynakDepo = New TORRIFEN.Controls.ExTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ara = New System.Windows.Forms.Button()
        Me.txt_arama = New TORRIFEN.Controls.ExTextBox()
        Me.urunBarkod = New System.Windows.Forms.RadioButton()
        Me.urunAd = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ExGridView2 = New TORRIFEN.Functions.ExGridView()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.ExGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Snow
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.yeni)
        Me.Panel1.Controls.Add(Me.BtnBosalt)
        Me.Panel1.Controls.Add(Me.BtnKlavye)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 265)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 30)
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.DarkOrchid
        Me.Button1.Location = New System.Drawing.Point(99, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(49, 20)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Sil"
        '
        'yeni
        '
        Me.yeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.yeni.ForeColor = System.Drawing.Color.DarkOrchid
        Me.yeni.Location = New System.Drawing.Point(201, 5)
        Me.yeni.Name = "yeni"
        Me.yeni.Size = New System.Drawing.Size(34, 20)
        Me.yeni.TabIndex = 18
        Me.yeni.Text = "Yeni"
        '
        'BtnBosalt
        '
        Me.BtnBosalt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.BtnBosalt.ForeColor = System.Drawing.Color.DarkOrchid
        Me.BtnBosalt.Location = New System.Drawing.Point(150, 5)
        Me.BtnBosalt.Name = "BtnBosalt"
        Me.BtnBosalt.Size = New System.Drawing.Size(49, 20)
        Me.BtnBosalt.TabIndex = 17
        Me.BtnBosalt.Text = "Kaydet"
        '
        'BtnKlavye
        '
        Me.BtnKlavye.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnKlavye.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.BtnKlavye.ForeColor = System.Drawing.Color.Red
        Me.BtnKlavye.Location = New System.Drawing.Point(0, 0)
        Me.BtnKlavye.Name = "BtnKlavye"
        Me.BtnKlavye.Size = New System.Drawing.Size(26, 30)
        Me.BtnKlavye.TabIndex = 0
        Me.BtnKlavye.Text = "K"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(238, 265)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ExGridView1)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(230, 236)
        Me.TabPage1.Text = "İşlem"
        '
        'ExGridView1
        '
        Me.ExGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView1.Location = New System.Drawing.Point(0, 113)
        Me.ExGridView1.Name = "ExGridView1"
        Me.ExGridView1.Size = New System.Drawing.Size(230, 123)
        Me.ExGridView1.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Snow
        Me.Panel3.Controls.Add(Me.comboHedefDepo)
        Me.Panel3.Controls.Add(Me.BtnAd)
        Me.Panel3.Controls.Add(Me.BtnBarkod)
        Me.Panel3.Controls.Add(Me.miktar)
        Me.Panel3.Controls.Add(Me.ad)
        Me.Panel3.Controls.Add(Me.barkod)
        Me.Panel3.Controls.Add(Me.kaynakDepo)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(230, 113)
        '
        'comboHedefDepo
        '
        Me.comboHedefDepo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.comboHedefDepo.Location = New System.Drawing.Point(95, 27)
        Me.comboHedefDepo.Name = "comboHedefDepo"
        Me.comboHedefDepo.Size = New System.Drawing.Size(131, 19)
        Me.comboHedefDepo.TabIndex = 15
        '
        'BtnAd
        '
        Me.BtnAd.Location = New System.Drawing.Point(208, 70)
        Me.BtnAd.Name = "BtnAd"
        Me.BtnAd.Size = New System.Drawing.Size(19, 19)
        Me.BtnAd.TabIndex = 5
        Me.BtnAd.Text = "..."
        '
        'BtnBarkod
        '
        Me.BtnBarkod.Location = New System.Drawing.Point(208, 50)
        Me.BtnBarkod.Name = "BtnBarkod"
        Me.BtnBarkod.Size = New System.Drawing.Size(19, 19)
        Me.BtnBarkod.TabIndex = 3
        Me.BtnBarkod.Text = "..."
        '
        'miktar
        '
        Me.miktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.miktar.Location = New System.Drawing.Point(63, 90)
        Me.miktar.Name = "miktar"
        Me.miktar.Size = New System.Drawing.Size(79, 19)
        Me.miktar.TabIndex = 6
        '
        'ad
        '
        Me.ad.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ad.Location = New System.Drawing.Point(63, 70)
        Me.ad.Name = "ad"
        Me.ad.Size = New System.Drawing.Size(144, 19)
        Me.ad.TabIndex = 4
        '
        'barkod
        '
        Me.barkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.barkod.Location = New System.Drawing.Point(63, 50)
        Me.barkod.Name = "barkod"
        Me.barkod.Size = New System.Drawing.Size(144, 19)
        Me.barkod.TabIndex = 2
        '
        'kaynakDepo
        '
        Me.kaynakDepo.Enabled = False
        Me.kaynakDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.kaynakDepo.ForeColor = System.Drawing.Color.Black
        Me.kaynakDepo.Location = New System.Drawing.Point(95, 5)
        Me.kaynakDepo.Name = "kaynakDepo"
        Me.kaynakDepo.Size = New System.Drawing.Size(131, 19)
        Me.kaynakDepo.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 19)
        Me.Label5.Text = "Miktar"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 19)
        Me.Label4.Text = "Ad"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 19)
        Me.Label3.Text = "Barkod"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 19)
        Me.Label2.Text = "Hedef Depo"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 19)
        Me.Label1.Text = "Boşaltılacak Araç"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.C1FlexGrid1)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(230, 236)
        Me.TabPage2.Text = "Toplu Boşaltma"
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 79)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Size = New System.Drawing.Size(230, 157)
        Me.C1FlexGrid1.TabIndex = 4
        Me.C1FlexGrid1.Text = "C1FlexGrid1"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Snow
        Me.Panel4.Controls.Add(Me.ara)
        Me.Panel4.Controls.Add(Me.txt_arama)
        Me.Panel4.Controls.Add(Me.urunBarkod)
        Me.Panel4.Controls.Add(Me.urunAd)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(230, 79)
        '
        'ara
        '
        Me.ara.Location = New System.Drawing.Point(77, 54)
        Me.ara.Name = "ara"
        Me.ara.Size = New System.Drawing.Size(72, 20)
        Me.ara.TabIndex = 3
        Me.ara.Text = "Ara"
        '
        'txt_arama
        '
        Me.txt_arama.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txt_arama.Location = New System.Drawing.Point(3, 29)
        Me.txt_arama.Name = "txt_arama"
        Me.txt_arama.Size = New System.Drawing.Size(224, 19)
        Me.txt_arama.TabIndex = 2
        '
        'urunBarkod
        '
        Me.urunBarkod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.urunBarkod.Location = New System.Drawing.Point(124, 4)
        Me.urunBarkod.Name = "urunBarkod"
        Me.urunBarkod.Size = New System.Drawing.Size(97, 20)
        Me.urunBarkod.TabIndex = 1
        Me.urunBarkod.Text = "Barkoda Göre"
        '
        'urunAd
        '
        Me.urunAd.Checked = True
        Me.urunAd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.urunAd.Location = New System.Drawing.Point(5, 4)
        Me.urunAd.Name = "urunAd"
        Me.urunAd.Size = New System.Drawing.Size(113, 20)
        Me.urunAd.TabIndex = 0
        Me.urunAd.Text = "Ürün Adına Göre"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ExGridView2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(230, 236)
        Me.TabPage3.Text = "Liste"
        '
        'ExGridView2
        '
        Me.ExGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExGridView2.Location = New System.Drawing.Point(0, 0)
        Me.ExGridView2.Name = "ExGridView2"
        Me.ExGridView2.Size = New System.Drawing.Size(230, 236)
        Me.ExGridView2.TabIndex = 1
        '
        'frmDepoSevk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDepoSevk"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.ExGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.ExGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnKlavye As System.Windows.Forms.Button
    Friend WithEvents yeni As System.Windows.Forms.Button
    Friend WithEvents BtnBosalt As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ExGridView2 As TORRIFEN.Functions.ExGridView
    Friend WithEvents C1FlexGrid1 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ara As System.Windows.Forms.Button
    Friend WithEvents txt_arama As TORRIFEN.Controls.ExTextBox
    Friend WithEvents urunBarkod As System.Windows.Forms.RadioButton
    Friend WithEvents urunAd As System.Windows.Forms.RadioButton
    Friend WithEvents ExGridView1 As TORRIFEN.Functions.ExGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents comboHedefDepo As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAd As System.Windows.Forms.Button
    Friend WithEvents BtnBarkod As System.Windows.Forms.Button
    Friend WithEvents miktar As TORRIFEN.Controls.ExTextBox
    Friend WithEvents ad As TORRIFEN.Controls.ExTextBox
    Friend WithEvents barkod As TORRIFEN.Controls.ExTextBox
    Friend WithEvents kaynakDepo As TORRIFEN.Controls.ExTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
