' Records a customer's collection document one payment line at a time, with one tab each for cash,
' credit card, check, transfer and promissory note. On load it fills the bank list and shows the
' old and new balance of _cariKod, then either picks a document number for a new document or fills
' the tabs from one stored line at sira/satir. Each save writes one line for the selected tab
' through DbTahsilat, then inserts or updates the document's account movement through DbCHareket
' with the total, and redisplays the balance. The tab index also serves as a line offset: satir
' holds a base, and base plus tab index is the line that Sil removes. Closing the form opens the
' collection list form.
Option Explicit On

Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class frmYeniTahsilat

    ''' <summary>
    ''' sira is the document number that every line is written under, and satir is the base line
    ''' number described at the save. evrak_satir is read only when eski_evrak is True, as the line
    ''' that the next save deletes before it writes the edited one.
    ''' </summary>
    Public sira, satir, evrak_satir As Integer
    ''' <summary>
    ''' True makes the next save replace line evrak_satir. That save clears the flag, so only the
    ''' first save after an edit replaces a line.
    ''' </summary>
    Public eski_evrak As Boolean = False
    ''' <summary>
    ''' The document's total: it grows with each save while the form stays open, and an edit starts
    ''' it from the lines the document keeps.
    ''' </summary>
    Private toplamTahsilat As Decimal

    ''' <summary>
    ''' Activated fires each time the form regains focus, so the cash field takes focus back each
    ''' time.
    ''' </summary>
    Private Sub FrmTahsilat_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txt_nakit.Focus()
    End Sub
    ''' <summary>
    ''' A new list form is created on every close, including a close through PictureBox4.
    ''' </summary>
    Private Sub FrmTahsilat_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim frm As New FrmTahsilatListe
        frm.Show()
    End Sub
    Private Sub BankaListe()
        ' Every bank row is read, and columns 2 and 1 become the ComboItem. BankaSec and the card
        ' save compare against its Value.
        Using Read As DataReader = TORRIFEN.Data.Factory.Nesne.ReadData("select * from WT_BANKA")
            While Read.Read
                cmbBanka.Items.Add(New ComboItem(Read.GetString(2), Read.GetString(1)))
            End While
        End Using
    End Sub
    ''' <summary>
    ''' A linear search; if no item's Value matches, the current selection is left unchanged.
    ''' </summary>
    Private Sub BankaSec(ByVal bankaKod As String)
        For i As Integer = 0 To cmbBanka.Items.Count - 1
            If CType(cmbBanka.Items(i), ComboItem).Value = bankaKod Then
                cmbBanka.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub
    Private Sub FrmTahsilat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bakiye() As Decimal

        BankaListe()
        ' Element 0 of the result is shown as the old balance and element 2 as the new one. The
        ' same three lines repeat after each save and delete.
        bakiye = GetBakiye(0, _cariKod)
        txtEskiBakiye.Text = Format(bakiye(0), _maximumDigitFormat)
        txtYeniBakiye.Text = Format(bakiye(2), _maximumDigitFormat)

        ' sira = 0 means a new document. The number is taken from the larger maxSira of the two
        ' movement tables, so it is compared across both, e.g. 40 and 42 give 42, and a tie takes
        ' the DbCHareket value.
        If sira = 0 Then
            Dim chTah As New DbCHareket
            Dim shTah As New DbShareket
            Dim maxshTah As Integer = -1
            Dim maxchTah As Integer = -1
            maxchTah = chTah.maxSira
            maxshTah = shTah.maxSira
            If maxchTah >= maxshTah Then
                sira = maxchTah
            ElseIf maxchTah < maxshTah Then
                sira = maxshTah
            End If
            satir = 0
            cekTip.SelectedIndex = 1
        ElseIf sira > 0 And satir > -1 Then
            Dim tahsilatTara As New DbTahsilat
            Dim bilgiler(16) As String
            ' The positions of the returned array map to fields across all tabs. Position 3 is the
            ' check type read with Val. Positions 6 and 14 are dates, converted implicitly from
            ' text and set only when non-empty, so an empty date keeps the picker's current value.
            bilgiler = tahsilatTara.hareketGoruntule(sira, satir)
            txt_nakit.Text = bilgiler(0)
            BankaSec(bilgiler(1))
            kartTutar.Text = bilgiler(2)
            cekTip.SelectedIndex = Val(bilgiler(3))
            txtBanka.Text = bilgiler(4)
            txtSube.Text = bilgiler(5)
            If bilgiler(6) <> "" Then
                DateTimePicker2.Value = bilgiler(6)
            End If

            txtKeside.Text = bilgiler(7)
            TxtCek.Text = bilgiler(8)
            cekTutar.Text = bilgiler(9)
            txt_banka.Text = bilgiler(10)
            txt_sube.Text = bilgiler(11)
            txt_hesap.Text = bilgiler(12)
            havaleTutar.Text = bilgiler(13)
            If bilgiler(14) <> "" Then
                DateTimePicker1.Value = bilgiler(14)
            End If

            senetTutar.Text = bilgiler(15)

        End If
        txt_nakit.Focus()
    End Sub

    ''' <summary>
    ''' Only the fields are cleared; sira and satir are kept, so the next save adds another line to
    ''' the same document.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Cursor.Current = Cursors.WaitCursor
        yeni(False)

        If TabControl1.SelectedIndex = 0 Then
            txt_nakit.Focus()
        ElseIf TabControl1.SelectedIndex = 1 Then
            cmbBanka.Focus()
        ElseIf TabControl1.SelectedIndex = 2 Then
            cekTip.Focus()
        ElseIf TabControl1.SelectedIndex = 3 Then
            txt_banka.Focus()
        ElseIf TabControl1.SelectedIndex = 4 Then
            DateTimePicker1.Focus()
        End If
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Resets the fields of all five tabs, not just the selected one. The bank combo goes back to
    ''' its first item only when the list has items.
    ''' </summary>
    Private Sub yeni(ByVal yeniEvrak As Boolean)
        txt_nakit.Text = ""
        txt_banka.Text = ""
        txt_hesap.Text = ""
        txt_sube.Text = ""
        havaleTutar.Text = ""

        txtBanka.Text = ""
        TxtCek.Text = ""
        txtKeside.Text = ""
        txtSube.Text = ""
        ' Resetting Value sets both pickers to the current date and time.
        DateTimePicker1.Value = Now
        DateTimePicker2.Value = Now
        cekTutar.Text = ""
        cekTip.SelectedIndex = 1
        If cmbBanka.Items.Count > 0 Then
            cmbBanka.SelectedIndex = 0
        End If
        kartTutar.Text = ""
        senetTutar.Text = ""
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Me.Close()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        kaydet()
    End Sub
    ''' <summary>
    ''' The guard passes if any tab's group is filled, not necessarily the selected tab's. The check
    ''' group needs all five fields and the transfer group four. The selected tab's own checks in
    ''' tahsilatKaydet then decide whether a line is written.
    ''' </summary>
    Private Sub kaydet()
        Dim tutar As Boolean = False
        If txt_nakit.Text <> "" Then
            tutar = True
        ElseIf kartTutar.Text <> "" Then
            tutar = True
        ElseIf txtBanka.Text <> "" And txtSube.Text <> "" And txtKeside.Text <> "" And TxtCek.Text <> "" And cekTutar.Text <> "" Then
            tutar = True
        ElseIf txt_banka.Text <> "" And txt_sube.Text <> "" And txt_hesap.Text <> "" And havaleTutar.Text <> "" Then
            tutar = True
        ElseIf senetTutar.Text <> "" Then
            tutar = True
        End If

        If tutar Then
            Try
                Cursor.Current = Cursors.WaitCursor
                tahsilatKaydet()
            Catch ex As Exception
                Logging.GetLog.ErrorLog(ex)
                MsgBox("Kayıt Sırasında Hata Oluştu: " & ex.Message)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub
    Private Sub tahsilatKaydet()
        Dim aciklama As String
        Dim bakiye() As Decimal

        Dim cariHareket As New DbCHareket
        Dim nesne As New DbTahsilat
        If eski_evrak Then
            eski_evrak = False
            nesne.hareketSil(sira, evrak_satir)
            ' After the old line is deleted, the total is reseeded from element 4 of the stored
            ' document summary. The edited amount then replaces the old one instead of adding to
            ' it.
            toplamTahsilat = Cevir.Parse(Of Decimal)(cariHareket.cariHarOz(sira)(4))
        End If
        satir = nesne.maxSatir(sira) + 1
        Select Case TabControl1.SelectedIndex
            Case 0
                If txt_nakit.Text <> "" Then
                    ' Val reads only a period as the decimal separator: "12,5" would give 12, so
                    ' the comma is replaced first and "12.5" gives 12.5. The changed text stays
                    ' visible in the box.
                    If txt_nakit.Text.IndexOf(",") <> -1 Then
                        txt_nakit.Text = txt_nakit.Text.Replace(",", ".")
                    End If
                    If karakterKontrol(txt_nakit.Text) Then
                        ' The amount goes to hareketEkle as text formatted with
                        ' _maximumDigitFormat. The other arguments are blank or 0 for cash.
                        nesne.hareketEkle(sira, satir, "Nakit", "", 0, "", "", "", "", "", "", Format(Val(txt_nakit.Text), _maximumDigitFormat), _depoKod)
                        If _tahKayit Then
                            ' The formatted text is converted back to Decimal implicitly, so the
                            ' total grows by the same formatted amount that was stored. This
                            ' happens only while _tahKayit is set.
                            toplamTahsilat += Format(Val(txt_nakit.Text), _maximumDigitFormat)
                        End If
                    Else
                        ' No line is written on a rejected amount, but the account update and form
                        ' reset below still run.
                        MsgBox("Girmiş Olduğunuz Nakit Tutar Uygun Değildir")
                    End If
                End If
            Case 1
                ' A card line also needs a selected bank, whose ComboItem Value is stored as the
                ' bank argument.
                If kartTutar.Text <> "" And cmbBanka.SelectedIndex > -1 Then
                    If kartTutar.Text.IndexOf(",") <> -1 Then
                        kartTutar.Text = kartTutar.Text.Replace(",", ".")
                    End If
                    If karakterKontrol(kartTutar.Text) Then
                        Dim item As ComboItem = DirectCast(cmbBanka.SelectedItem, ComboItem)
                        nesne.hareketEkle(sira, satir, "Kredi Kartı", "", 0, item.Value, "", "", "", "", "", Format(Val(kartTutar.Text), _maximumDigitFormat), _depoKod)
                        If _tahKayit Then
                            toplamTahsilat += Format(Val(kartTutar.Text), _maximumDigitFormat)
                        End If
                    Else
                        MsgBox("Girmiş Olduğunuz Kart Tutar Uygun Değildir")
                    End If
                End If
            Case 2
                ' A check line needs only the check number and amount here, although kaydet's
                ' guard asked for more fields on some tab.
                If TxtCek.Text <> "" And cekTutar.Text <> "" Then
                    If cekTutar.Text.IndexOf(",") <> -1 Then
                        cekTutar.Text = cekTutar.Text.Replace(",", ".")
                    End If
                    If karakterKontrol(cekTutar.Text) Then
                        Dim aciklama1(6) As String
                        ' The date text is built as month, "/", day, "/", year, a space, then the
                        ' long time string, with no zero padding on month or day.
                        aciklama1(0) = DateTimePicker2.Value.Month
                        aciklama1(1) = "/"
                        aciklama1(2) = DateTimePicker2.Value.Day
                        aciklama1(3) = "/"
                        aciklama1(4) = DateTimePicker2.Value.Year
                        aciklama1(5) = " "
                        aciklama1(6) = DateTimePicker2.Value.ToLongTimeString
                        aciklama = aciklama1(0) & aciklama1(1) & aciklama1(2) & aciklama1(3) & aciklama1(4) & aciklama1(5) & aciklama1(6)
                        ' cekTip.SelectedIndex is stored as the check type; Load reads it back
                        ' from position 3 of the loaded line.
                        nesne.hareketEkle(sira, satir, "Çek", "", cekTip.SelectedIndex, txtBanka.Text, txtSube.Text, aciklama, txtKeside.Text, TxtCek.Text, "", Format(Val(cekTutar.Text), _maximumDigitFormat), _depoKod)
                        If _tahKayit Then
                            toplamTahsilat += Format(Val(cekTutar.Text), _maximumDigitFormat)
                        End If
                    Else
                        MsgBox("Girmiş Olduğunuz Çek Tutar Uygun Değildir")
                    End If
                End If
            Case 3
                ' A transfer line needs the amount and the account number; bank and branch may be
                ' empty.
                If havaleTutar.Text <> "" And txt_hesap.Text <> "" Then
                    If havaleTutar.Text.IndexOf(",") <> -1 Then
                        havaleTutar.Text = havaleTutar.Text.Replace(",", ".")
                    End If
                    If karakterKontrol(havaleTutar.Text) Then
                        nesne.hareketEkle(sira, satir, "Havale", "", 0, txt_banka.Text, txt_sube.Text, "", "", "", txt_hesap.Text, Format(Val(havaleTutar.Text), _maximumDigitFormat), _depoKod)
                        If _tahKayit Then
                            toplamTahsilat += Format(Val(havaleTutar.Text), _maximumDigitFormat)
                        End If
                    Else
                        MsgBox("Girmiş Olduğunuz Havale Tutar Uygun Değildir")
                    End If
                End If
            Case 4
                ' The promissory note due date comes from DateTimePicker1 and is written in the
                ' same month/day/year form as the check date.
                If senetTutar.Text <> "" And DateTimePicker1.Text <> "" Then
                    If senetTutar.Text.IndexOf(",") <> -1 Then
                        senetTutar.Text = senetTutar.Text.Replace(",", ".")
                    End If
                    If karakterKontrol(senetTutar.Text) Then
                        Dim aciklama1(6) As String
                        aciklama1(0) = DateTimePicker1.Value.Month
                        aciklama1(1) = "/"
                        aciklama1(2) = DateTimePicker1.Value.Day
                        aciklama1(3) = "/"
                        aciklama1(4) = DateTimePicker1.Value.Year
                        aciklama1(5) = " "
                        aciklama1(6) = DateTimePicker1.Value.ToLongTimeString
                        aciklama = aciklama1(0) & aciklama1(1) & aciklama1(2) & aciklama1(3) & aciklama1(4) & aciklama1(5) & aciklama1(6)
                        ' txtSenetNo is passed in two argument positions of the same call.
                        nesne.hareketEkle(sira, satir, "Senet", "", 0, "", "", aciklama, "", txtSenetNo.Text, txtSenetNo.Text, Format(Val(senetTutar.Text), _maximumDigitFormat), _depoKod)
                        If _tahKayit Then
                            toplamTahsilat += Format(Val(senetTutar.Text), _maximumDigitFormat)
                        End If
                    Else
                        MsgBox("Girmiş Olduğunuz Senet Tutarı Sisteme Uygun Değildir.")
                    End If
                End If
        End Select
        ' satir is kept as the base that the tab's index is added to, as Sil and the list's edit read it.
        satir -= TabControl1.SelectedIndex

        ' hareketKontrol(sira) chooses between inserting the document's account movement and
        ' updating it. Both write the total into two amount slots, and neither runs unless
        ' _tahKayit is set.
        If Not cariHareket.hareketKontrol(sira) And _tahKayit Then
            cariHareket.hareketEkle(_cariKod, sira, "", 3, 0, Cevir.DateToString(Now), toplamTahsilat, 0, 0, toplamTahsilat, 0, DbCHareket.EvrakTipi.Tahsilat)
        ElseIf _tahKayit Then
            cariHareket.hareketGuncelle(sira, "", 3, 0, _cariKod, toplamTahsilat, 0, 0, toplamTahsilat, 0, sira, 0)
        End If
        ' Clearing the flag here means a later save still adds its line but leaves the total and
        ' the account movement unchanged until the flag is set again.
        _tahKayit = False

        ' The fields are cleared and focus goes back to the first field of the tab that was just
        ' saved.
        yeni(False)
        If TabControl1.SelectedIndex = 0 Then
            txt_nakit.Focus()
        ElseIf TabControl1.SelectedIndex = 1 Then
            cmbBanka.Focus()
        ElseIf TabControl1.SelectedIndex = 2 Then
            cekTip.Focus()
        ElseIf TabControl1.SelectedIndex = 3 Then
            txt_banka.Focus()
        ElseIf TabControl1.SelectedIndex = 4 Then
            DateTimePicker1.Focus()
        End If
        ' The account balance is recomputed and kept in _cariYeni before GetBakiye reads the
        ' balances for display.
        _cariYeni = cariHareket.cariBakiyeGuncelle(_cariKod)

        bakiye = GetBakiye(0, _cariKod)
        txtEskiBakiye.Text = Format(bakiye(0), _maximumDigitFormat)
        txtYeniBakiye.Text = Format(bakiye(2), _maximumDigitFormat)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click 'Sil
        ' Deleting is blocked only when the Belge_Sil setting reads "false" in any letter case; a
        ' missing setting defaults to "true".
        If Config.GetConfig.GetValue(CParams.Belge_Sil, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
        Else
            ' A new document before its first save still has satir = 0, so nothing is deleted
            ' until a line exists.
            If sira <> 0 And satir <> 0 Then
                Try
                    Cursor.Current = Cursors.WaitCursor
                    tahsilatSil()
                Catch ex As Exception
                    ' Errors from the delete are logged without a message to the user.
                    Logging.GetLog.ErrorLog(ex)
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes the line and clears the selected tab's fields. The document's total, which the
    ''' delete rewrote from the lines left, is taken back into the form, and the balance recomputed.
    ''' </summary>
    Private Sub tahsilatSil()
        Dim bakiye() As Decimal
        Dim nesne As New DbTahsilat
        If TabControl1.SelectedIndex = 0 Then
            ' Each tab deletes satir plus its own index, matching the base that the save left in
            ' satir.
            nesne.hareketSil(sira, satir)
            txt_nakit.Text = ""
        ElseIf TabControl1.SelectedIndex = 1 Then
            nesne.hareketSil(sira, satir + 1)
            ' This assignment fails on an empty bank list; the exception reaches the caller's
            ' Catch and is logged.
            cmbBanka.SelectedIndex = 0
            kartTutar.Text = ""
        ElseIf TabControl1.SelectedIndex = 2 Then
            nesne.hareketSil(sira, satir + 2)
            cekTip.SelectedIndex = 1
            txtBanka.Text = ""
            txtKeside.Text = ""
            txtSube.Text = ""
            TxtCek.Text = ""
            cekTutar.Text = ""
            DateTimePicker2.Value = Now

        ElseIf TabControl1.SelectedIndex = 3 Then
            nesne.hareketSil(sira, satir + 3)
            havaleTutar.Text = ""
            txt_banka.Text = ""
            txt_hesap.Text = ""
            txt_sube.Text = ""
        ElseIf TabControl1.SelectedIndex = 4 Then
            nesne.hareketSil(sira, satir + 4)
            DateTimePicker1.Value = Now
            senetTutar.Text = ""
        End If
        Dim cariHareket As New DbCHareket
        ' Element 4 of the document summary reseeds the form's total, so the next save adds to
        ' what remains after the delete.
        toplamTahsilat = Cevir.Parse(Of Decimal)(cariHareket.cariHarOz(sira)(4))
        _cariYeni = cariHareket.cariBakiyeGuncelle(_cariKod)

        bakiye = GetBakiye(0, _cariKod)
        txtEskiBakiye.Text = Format(bakiye(0), _maximumDigitFormat)
        txtYeniBakiye.Text = Format(bakiye(2), _maximumDigitFormat)
    End Sub

    Private Sub BtnKlavye_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        ' Toggles the on-screen input panel with SipShowIM (1 shows it, 0 hides it) and keeps
        ' _klavye in step with it.
        If Not _klavye Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub
    Private Sub cekTip_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cekTip.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtBanka.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Choosing the first check type copies the account name in _cariAd into txtKeside. Other types
    ''' leave the field as it is.
    ''' </summary>
    Private Sub cekTip_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cekTip.SelectedIndexChanged
        If cekTip.SelectedIndex = 0 Then
            txtKeside.Text = _cariAd
        End If
    End Sub
    ''' <summary>
    ''' Accepts only digits, periods and commas, e.g. "12.50" passes and "12a" fails. An empty
    ''' string returns True because the loop never runs.
    ''' </summary>
    Private Function karakterKontrol(ByVal kontrolString As String) As Boolean
        karakterKontrol = True
        Dim deger As Char
        For i As Integer = 1 To kontrolString.Length
            deger = CChar(Mid(kontrolString, i, 1))
            ' And binds tighter than Or, so this reads as digit, or period, or comma. The Else
            ' branch rejects and stops at the first other character.
            If (Asc(deger) >= 48) And (Asc(deger) <= 57) Or Asc(deger) = 46 Or Asc(deger) = 44 Then
            Else
                karakterKontrol = False
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Digits only; an empty string returns True.
    ''' </summary>
    Private Function kartNoKontrol(ByVal kontrolString As String) As Boolean
        kartNoKontrol = True
        Dim deger As Char
        For i As Integer = 1 To kontrolString.Length
            deger = CChar(Mid(kontrolString, i, 1))
            If (Asc(deger) >= 48) And (Asc(deger) <= 57) Then
            Else
                kartNoKontrol = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Switching tabs focuses the first field of the new tab, with the same mapping used after a
    ''' save and in PictureBox3.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            txt_nakit.Focus()
        ElseIf TabControl1.SelectedIndex = 1 Then
            cmbBanka.Focus()
        ElseIf TabControl1.SelectedIndex = 2 Then
            cekTip.Focus()
        ElseIf TabControl1.SelectedIndex = 3 Then
            txt_banka.Focus()
        ElseIf TabControl1.SelectedIndex = 4 Then
            DateTimePicker1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Cash and card entry need one field each, so Enter saves at once.
    ''' </summary>
    Private Sub txt_nakit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_nakit.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

    Private Sub kartTutar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles kartTutar.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves through the transfer fields: bank, branch, account, then amount, where Enter
    ''' saves.
    ''' </summary>
    Private Sub txt_banka_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_banka.KeyDown
        If e.KeyCode = Keys.Enter Then
            txt_sube.Focus()
        End If
    End Sub

    Private Sub txt_sube_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_sube.KeyDown
        If e.KeyCode = Keys.Enter Then
            txt_hesap.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter on the check date moves to txtKeside, continuing the chain from cekTip through bank
    ''' and branch to the date.
    ''' </summary>
    Private Sub DateTimePicker2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DateTimePicker2.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtKeside.Focus()
        End If
    End Sub

    Private Sub txtKeside_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKeside.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtCek.Focus()
        End If
    End Sub

    Private Sub TxtCek_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCek.KeyDown
        If e.KeyCode = Keys.Enter Then
            cekTutar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter on the check amount ends the check chain by saving.
    ''' </summary>
    Private Sub cekTutar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cekTutar.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

    ''' <summary>
    ''' The check chain starts from cekTip's Enter and runs bank to branch to date.
    ''' </summary>
    Private Sub txtBanka_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBanka.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtSube.Focus()
        End If
    End Sub

    Private Sub txtSube_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSube.KeyDown
        If e.KeyCode = Keys.Enter Then
            DateTimePicker2.Focus()
        End If
    End Sub

    Private Sub txt_hesap_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_hesap.KeyDown
        If e.KeyCode = Keys.Enter Then
            havaleTutar.Focus()
        End If
    End Sub

    Private Sub havaleTutar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles havaleTutar.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

    ''' <summary>
    ''' Enter on the promissory note due date moves to the amount, and Enter there saves.
    ''' </summary>
    Private Sub DateTimePicker1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DateTimePicker1.KeyDown
        If e.KeyCode = Keys.Enter Then
            senetTutar.Focus()
        End If
    End Sub

    Private Sub senetTutar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles senetTutar.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

End Class
