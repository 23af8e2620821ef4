' Closes a customer visit. On load, the form fills the reason list from DbKapamaSebep and shows
' the distance already covered, taken from DbKm. cikis checks that the entered km is greater than
' that distance. It then writes the reason to the route and a km record, clears the shared
' customer fields and opens FrmCariList. The Closing handler relies on that clearing to decide
' whether to reopen the customer main menu.
Imports System.Data.SqlServerCe

Public Class FrmCariKapanis

    ''' <summary>
    ''' When cikis has already cleared _cariKod, nothing reopens here; closing the form any other
    ''' way with a code still set returns to FrmCariAnaMenu.
    ''' </summary>
    Private Sub FrmCariKapanis_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not _cariKod = "" Then
            Dim cariKapanis As New FrmCariAnaMenu
            cariKapanis.Show()
        End If
    End Sub

    Private Sub FrmCariKapanis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'kapama sebeplerini listele
        Dim kapama As New DbKapamaSebep
        Dim sebepListe As DataTable = kapama.kapamaListe
        For i As Integer = 0 To sebepListe.Rows.Count - 1
            ' Items are stored as "code-name" from columns 0 and 1; kmInsert reads the code back
            ' from the text before the first hyphen, so this format must stay.
            kapamaSebebi.Items.Add(sebepListe.Rows(i).Item(0) & "-" & sebepListe.Rows(i).Item(1))
        Next i
        kapamaSebebi.SelectedIndex = 0

        'Onceki cariden son kapatma kmsini getir
        Dim km As New DbKm
        alinanYol.Text = km.alinanYol

        cariKodu.Focus()

    End Sub

    Private Sub BtnCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCikis.Click
        cikis()
    End Sub

    Private Sub cikis()

        If km.Text <> "" And kapamaSebebi.SelectedIndex >= 0 Then
            ' Val compares numerically, e.g. km "1250" against alinanYol "1200" passes, while an
            ' equal value is rejected.
            If Val(km.Text) > Val(alinanYol.Text) Then
                kmInsert()
                ' Clearing the customer before Me.Close stops the Closing handler from also
                ' opening the main menu.
                _cariKod = ""
                _cariAd = ""
                _cariAdres = ""
                _cariTel = ""
                Dim cariListe As New FrmCariList
                cariListe.Show()

                Me.Close()
            Else
                MsgBox("Km'yi alınan yoldan daha az giremezsiniz.")
                km.Focus()
            End If
        Else
            MsgBox("Eksik Bilgi Girdiniz!")

        End If
    End Sub

    Private Sub kmInsert()
        'route tablsuna kapanis kısmı için gerekli bilgilerin işlenmesi
        Dim sebepkodu As Integer = 0
        Dim acikKod As String = kapamaSebebi.Text
        Dim sebepSpace As Integer
        sebepSpace = acikKod.IndexOf("-")
        ' For "12-Kapali", IndexOf gives 2, so Mid returns "12" and sebepkodu becomes 12.
        sebepkodu = Mid(acikKod, 1, sebepSpace)
        Dim rota As New DbRoute
        ' The same reason code goes to both the route status and the km record.
        rota.statuUpdate(_routeId, _cariKod, sebepkodu)

        'Km tablosuuna açılıs kısmı için gerekli bilgilerin işlenmesi
        Dim kilometre As New DbKm
        kilometre.kmEkle(_saticiKod, _cariKod, _cariAdresNo, km.Text, sebepkodu)

    End Sub
    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        ' SipShowIM(1) shows and SipShowIM(0) hides the on-screen keyboard, with _klavye tracking
        ' its state.
        If _klavye = False Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye = True Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub

    Private Sub cariKodu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cariKodu.KeyDown
        ' Enter moves focus through code, name, reason and km; Enter in km submits through cikis.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            cariAdi.Focus()
        End If
    End Sub

    Private Sub cariAdi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cariAdi.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            kapamaSebebi.Focus()
        End If
    End Sub

    Private Sub kapamaSebebi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles kapamaSebebi.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            km.Focus()
        End If
    End Sub

    Private Sub km_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles km.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            cikis()
        End If
    End Sub
End Class
