' Collects the series, sequence number and date for one document type and writes them to the
' shared Config store for the caller to read. The caller must set EvrakTipi before the form loads,
' because Load reads it to fill the series from Config. Load then proposes a sequence number
' through SiraOlustur, which combines the highest number from a per-type Db class with the saved
' number. Confirming with the picture box or Enter runs Onay, which saves the values under that
' type's keys plus BelgeNo and closes with DialogResult OK.
Imports TORRIFEN.Functions

Public Class frmBelgeGiris

    ''' <summary>
    ''' A form whose EvrakTipi is never set stays at Fatura, the value 0.
    ''' </summary>
    Public Enum Evrak
        Fatura = 0
        Siparis = 1
        Iade = 2
        Tahsilat = 3
        Sevk = 4
    End Enum

    Private _evrak As Evrak
    Public Property EvrakTipi() As Evrak
        Get
            Return _evrak
        End Get
        Set(ByVal value As Evrak)
            _evrak = value
        End Set
    End Property

    ''' <summary>
    ''' Same check as the Enter path in txtSira_KeyDown; an empty sequence only shows a message and
    ''' keeps the form open.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If Me.txtSira.Text <> "" Then
            Onay()
        Else
            MsgBox("Lütfen Sıra Numarası Girin !")
        End If
    End Sub

    Private Sub Onay()
        Select Case Me.EvrakTipi
            Case Evrak.Fatura
                Config.GetConfig.Add(Functions.CParams.FaturaSeri, txtSeri.Text)
                Config.GetConfig.Add(Functions.CParams.FaturaSira, txtSira.Text)
                Config.GetConfig.Add(Functions.CParams.FaturaTarih, dteTarih.Value)
            Case Evrak.Siparis
                Config.GetConfig.Add(Functions.CParams.SiparisSeri, txtSeri.Text)
                Config.GetConfig.Add(Functions.CParams.SiparisSira, txtSira.Text)
                Config.GetConfig.Add(Functions.CParams.SiparisTarih, dteTarih.Value)
            Case Evrak.Iade
                Config.GetConfig.Add(Functions.CParams.IadeSeri, txtSeri.Text)
                Config.GetConfig.Add(Functions.CParams.IadeSira, txtSira.Text)
                Config.GetConfig.Add(Functions.CParams.IadeTarih, dteTarih.Value)
            Case Evrak.Tahsilat
                Config.GetConfig.Add(Functions.CParams.TahsilatSeri, txtSeri.Text)
                Config.GetConfig.Add(Functions.CParams.TahsilatSira, txtSira.Text)
                Config.GetConfig.Add(Functions.CParams.TahsilatTarih, dteTarih.Value)
            Case Evrak.Sevk
                Config.GetConfig.Add(Functions.CParams.SevkSeri, txtSeri.Text)
                Config.GetConfig.Add(Functions.CParams.SevkSira, txtSira.Text)
                Config.GetConfig.Add(Functions.CParams.SevkTarih, dteTarih.Value)
        End Select

        ' BelgeNo is saved for every type, including Iade and Sevk where Load hides txtBelgeno, so
        ' for those it takes the hidden box's text.
        Config.GetConfig.Add(Functions.CParams.BelgeNo, Me.txtBelgeno.Text)
        ' Setting DialogResult before Close lets a caller using ShowDialog read OK.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Fatura, Siparis and Tahsilat share DbCHareket, while Sevk and Iade each use their own class;
    ''' the series in txtSeri is passed to maxSira.
    ''' </summary>
    Private Function GetMaxNo() As Integer
        If Me.EvrakTipi = Evrak.Sevk Then
            Dim sevk As New DbShareket
            Return sevk.maxSira(txtSeri.Text)
        ElseIf Me.EvrakTipi = Evrak.Iade Then
            Dim iade As New DbIade
            Return iade.maxSira(txtSeri.Text)
        Else
            Dim cHareket As New DbCHareket
            Return cHareket.maxSira(txtSeri.Text)
        End If
    End Function
    Private Sub SiraOlustur()

        ' With an empty series nothing is computed, and txtSira keeps its current text.
        If Me.txtSeri.Text <> "" Then
            Dim maxSNo As Integer = GetMaxNo()

            Dim sNo As Integer
            Select Case EvrakTipi
                Case Evrak.Fatura
                    ' A missing key falls back to "1"; a saved value that is not an integer makes
                    ' CInt throw.
                    sNo = CInt(Config.GetConfig.GetValue(CParams.FaturaSira, "1"))
                Case Evrak.Siparis
                    sNo = CInt(Config.GetConfig.GetValue(CParams.SiparisSira, "1"))
                Case Evrak.Iade
                    sNo = CInt(Config.GetConfig.GetValue(CParams.IadeSira, "1"))
                Case Evrak.Tahsilat
                    sNo = CInt(Config.GetConfig.GetValue(CParams.TahsilatSira, "1"))
                Case Evrak.Sevk
                    sNo = CInt(Config.GetConfig.GetValue(CParams.SevkSira, "1"))
            End Select
            ' maxSNo is already the highest number on record plus one. A saved number above it is
            ' advanced by one; otherwise maxSNo is used as it is. For example, saved 5 and maxSNo 3
            ' give 6, while saved 3 or 7 with maxSNo 7 give 7.
            If sNo > maxSNo Then
                txtSira.Text = sNo + 1
            Else
                txtSira.Text = maxSNo
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs each time txtSira gains focus, so a number typed there is replaced by the computed one
    ''' when focus comes back.
    ''' </summary>
    Private Sub ExTextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSira.GotFocus
        SiraOlustur()
    End Sub

    Private Sub txtSira_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSira.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            If Me.txtSira.Text <> "" Then
                Onay()
            Else
                MsgBox("Lütfen Sıra Numarası Girin !")
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' _klavye holds the last value sent to SipShowIM, so each click sends the opposite: 1 when
        ' it is false, 0 when it is true.
        If Not _klavye Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub

    Private Sub frmBelgeGiris_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case EvrakTipi
            Case Evrak.Fatura
                txtSeri.Text = Config.GetConfig.GetValue(CParams.FaturaSeri)
            Case Evrak.Siparis
                txtSeri.Text = Config.GetConfig.GetValue(CParams.SiparisSeri)
            Case Evrak.Iade
                ' Iade and Sevk hide the document-number box; the other types leave it as
                ' designed.
                txtBelgeno.Visible = False
                txtSeri.Text = Config.GetConfig.GetValue(CParams.IadeSeri)
            Case Evrak.Tahsilat
                txtSeri.Text = Config.GetConfig.GetValue(CParams.TahsilatSeri)
            Case Evrak.Sevk
                txtBelgeno.Visible = False
                txtSeri.Text = Config.GetConfig.GetValue(CParams.SevkSeri)
        End Select
        ' The input types are set before SiraOlustur writes into txtSira.
        txtSira.GirisTipi = TORRIFEN.Controls.ExTextBox.GirisTip.Integer
        txtSeri.GirisTipi = TORRIFEN.Controls.ExTextBox.GirisTip.Text

        SiraOlustur()
    End Sub

End Class
