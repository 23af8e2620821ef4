' Shows a menu of buttons that open related forms. The shared _cariKod, _cariAd, _cariAdres,
' _cariTel and _crOzelNot values carry the current record between forms: some handlers copy them
' into the next form's fields, and others clear them. Each navigation handler sets yeni before
' calling Me.Close, and the Closing handler cancels any close where yeni is still False.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data

Public Class FrmCariAnaMenu
    ''' <summary>
    ''' Stays False until a button handler sets it, so the Closing handler blocks every other way of
    ''' closing the form.
    ''' </summary>
    Dim yeni As Boolean = False

    Private Sub btnAnaListe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnaListe.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            yeni = True
            ' If _kmKontrol is False, the shared values are cleared and FrmCariList opens.
            ' Otherwise FrmCariKapanis opens with the current code and name filled in.
            If _kmKontrol = False Then
                _cariKod = ""
                _cariAd = ""
                _cariAdres = ""
                _cariTel = ""
                _crOzelNot = ""

                Dim ac As New FrmCariList
                ac.Show()
                Me.Close()
            Else
                Dim ac As New FrmCariKapanis
                ac.cariKodu.Text = _cariKod
                ac.cariAdi.Text = _cariAd
                ac.Show()
                ' Focus is set after Show, so the km control is already on screen when it receives
                ' focus.
                ac.km.Focus()
                Me.Close()
            End If

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub


    Private Sub sip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles sip.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ac As New FrmSiparisListe
        ac.Show()

        ' Setting yeni before Me.Close lets the Closing handler accept the close. Without it, this
        ' menu would stay open behind the new list.
        yeni = True
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub fat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fat.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ac As New FrmFaturaListe
        ac.Show()

        yeni = True
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub tahs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tahs.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ac As New FrmTahsilatListe
        ac.Show()

        yeni = True
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub ozellik_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ozellik.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ac As New FrmCariOzellikler

        ' All five shared values are copied into FrmCariOzellikler's text boxes, so they must be
        ' filled in before this button is used.
        ac.kodu.Text = _cariKod
        ac.adi.Text = _cariAd
        ac.adresi.Text = _cariAdres
        ac.telefon.Text = _cariTel
        ac.ExTextBox1.Text = _crOzelNot
        ac.Show()

        yeni = True
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub iad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles iad.Click
        Cursor.Current = Cursors.WaitCursor
        Dim ac As New FrmIadeListe
        ac.Show()

        yeni = True
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    Private Sub btnAnaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnaMenu.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            yeni = True
            ' Clearing the shared values before closing means any form that reads them next gets
            ' empty strings.
            _cariKod = ""
            _cariAd = ""
            _cariAdres = ""
            _cariTel = ""
            _crOzelNot = ""
            Me.Close()
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Cancels a close from any source, such as the title bar, unless a handler has set yeni first.
    ''' </summary>
    Private Sub FrmCariAnaMenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not yeni Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Neither sets yeni nor closes, so this menu stays open under frmCariSayim.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim stk As New frmCariSayim
        stk.Show()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ' ShowDialog blocks until frmFiyatGor closes, and then Dispose releases it while this menu
        ' stays open.
        Dim fyt As frmFiyatGor = New frmFiyatGor()
        fyt.ShowDialog()
        fyt.Dispose()

    End Sub
End Class
