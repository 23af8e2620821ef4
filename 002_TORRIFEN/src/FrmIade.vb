' Records return lines for the current account. A product is found either by scanning a barcode or
' by searching barcodes or names, optionally filtered by main group, and its price and three
' discounts are then filled in. The sira field ties the steps together: Load or yeni fetches the
' next number from maxSira, kaydet saves the line under it, and btn_sil deletes the line stored
' under it. Each save or delete recalculates the account balance into the shared _cariYeni, and a
' save also adjusts stock quantity before the form resets. Closing the form always opens
' FrmIadeListe.
Imports TORRIFEN.Functions

Public Class FrmIade
    ''' <summary>
    ''' Zero means no sequence number has been assigned yet. A caller may set a nonzero value before
    ''' showing the form, and Load keeps it; kaydet silently refuses to save while it is zero.
    ''' </summary>
    Public sira As Integer = 0
    ''' <summary>
    ''' Rows line up with anaGrp items shifted by one, because anaGrp item 0 is a header entry, so
    ''' anaGrp item n maps to row n-1.
    ''' </summary>
    Dim anadt As New DataTable
    ''' <summary>
    ''' Product code from the last successful lookup; it is passed to hareketEkle and MiktarGuncelle
    ''' on save.
    ''' </summary>
    Dim skod As String = ""
    Dim sdt As DataTable
    Dim barkoddb As New DbBarkod
    Private Sub FrmIade_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' A barcode chosen elsewhere is loaded once when the form regains focus, then cleared so
        ' later activations do not reload it.
        If _secilmisBarkod <> "" Then
            UrunBilgileri(_secilmisBarkod)
            _secilmisBarkod = ""
            Me.txt_miktar.Focus()
            Me.txt_miktar.SelectAll()
        End If
    End Sub

 
    Private Sub FrmIade_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' This runs on every close, including the one triggered by iadeListe_Click, so the list
        ' form always reappears.
        Dim iadeFrm As New FrmIadeListe
        iadeFrm.Show()

    End Sub

    Private Sub FrmIade_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim anaGrupDB As New DbAnagrup
        anadt = anaGrupDB.AnaGrupList
        Me.anaGrp.Items.Add("ANA GRUP LİSTESİ")
        ' Column 1 of each group row is the display text; column 0 is the key used later as the
        ' search filter.
        For i As Integer = 0 To anadt.Rows.Count - 1
            Me.anaGrp.Items.Add(anadt.Rows(i)(1))
        Next
        Me.anaGrp.SelectedIndex = 0
        ' A number from maxSira is fetched only when no caller supplied one.
        If sira = 0 Then
            Dim iadeDB As New DbIade
            sira = iadeDB.maxSira()
        End If
        ' Likewise a type the list set for an edited line is kept.
        If Me.iadeCesit.SelectedIndex < 0 Then Me.iadeCesit.SelectedIndex = 0
        Me.txt_barkod.Focus()
    End Sub

    Private Sub btn_barkod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_barkod.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim dt As DataTable

        ' Index 0 is the header item, so it means no group filter and an empty key is passed; for
        ' example, SelectedIndex 3 filters by anadt row 2.
        If Me.anaGrp.SelectedIndex > 0 Then
            dt = barkoddb.barkodList(Me.txt_barkod.Text, CStr(anadt.Rows(Me.anaGrp.SelectedIndex - 1)(0)))
        Else
            dt = barkoddb.barkodList(Me.txt_barkod.Text, "")
        End If
        Me.ExGridView1.VeriKaynagi = dt

        Me.ExGridView1.Columns(0).Width = -1
        Me.ExGridView1.Columns(1).Width = -1
        ' The grid's third column gets a fixed 150 width; column 1 of a result row is read back as
        ' the barcode on double-click.
        Me.ExGridView1.Columns(2).Width = 150
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Switches to the results tab so the user can pick a row; the double-click handler
        ' switches back to tab 0.
        Me.TabControl1.SelectedIndex = 1
        Me.ExGridView1.Focus()
    End Sub

    Private Sub btn_ad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ad.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim dt As DataTable
        Dim stokdb As New DbStok
        If Me.anaGrp.SelectedIndex > 0 Then
            ' Same group filter rule as the barcode search, but the search text comes from the
            ' name box.
            dt = stokdb.stokList(Me.txt_ad.Text, CStr(anadt.Rows(Me.anaGrp.SelectedIndex - 1)(0)))
        Else
            dt = stokdb.stokList(Me.txt_ad.Text, "")
        End If
        Me.ExGridView1.VeriKaynagi = dt

        Me.ExGridView1.Columns(0).Width = -1
        Me.ExGridView1.Columns(1).Width = -1
        Me.ExGridView1.Columns(2).Width = 150
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.TabControl1.SelectedIndex = 1
        Me.ExGridView1.Focus()
    End Sub


    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        ' Toggles the shared _klavye flag and passes 1 or 0 to SipShowIM, so each click flips
        ' between the two states.
        If _klavye = False Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye = True Then
            SipShowIM(0)
            _klavye = False

        End If
    End Sub
    Sub UrunBilgileri(ByVal brkod As String)
        Dim urun As Dictionary(Of String, String) = barkoddb.barkodBul(brkod)

        ' A result without a "kod" key means no match; in that case the form is left unchanged.
        If urun.ContainsKey("kod") Then
            Me.skod = urun("kod")
            Me.txt_ad.Text = urun("ad")
            ' The returned array is read as price in element 0 and the three discounts in elements
            ' 1 to 3.
            Dim fyt() As Decimal = SatisSartiFiyati(Me.skod, CDec(urun("fiyat")))
            Me.txt_fiyat.Text = Format(fyt(0), _maximumDigitFormat)
            Me.txtIsk1.Text = fyt(1)
            Me.txtIsk2.Text = fyt(2)
            Me.txtIsk3.Text = fyt(3)
            Me.txt_barkod.Text = brkod
            ' The unit multiplier is kept in the Tag so iadeEkle can scale the entered quantity.
            Me.txt_barkod.Tag = barkoddb.BirimKatsayi(brkod)
            Me.txt_miktar.Focus()
            Me.txt_miktar.SelectAll()

        End If

    End Sub
    Private Sub txt_barkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_barkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.txt_barkod.Text <> "" Then
                Dim sonuc As String = ""
                ' When the check succeeds, its output is used as a name search; the first current
                ' grid row is then taken as if double-clicked, and focus falls back to the name
                ' box when nothing matched.
                If _Barkod_2D_Kontrol(Me.txt_barkod.Text, sonuc) Then
                    Me.txt_ad.Text = sonuc
                    Me.btn_ad_Click(Me.btn_ad, New System.EventArgs)
                    If Me.ExGridView1.VisibleRowCount > 0 Then
                        C1FlexGrid1_DoubleClick(Me.ExGridView1, New System.EventArgs)
                        Me.txt_miktar.Focus()
                    Else
                        Me.txt_ad.Focus()
                    End If
                Else
                    ' Element 1 goes to the quantity box before element 0 replaces the scanned
                    ' text, and UrunBilgileri then looks up the rewritten barcode.
                    Dim brkdats As String() = BarkodDuzenle(Me.txt_barkod.Text)
                    Me.txt_miktar.Text = brkdats(1)
                    Me.txt_barkod.Text = brkdats(0)
                    UrunBilgileri(Me.txt_barkod.Text)

                End If

            End If

        End If

    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView1.DoubleClick
        If Me.ExGridView1.CurrentRowIndex >= 0 Then
            ' Rows with an empty barcode cell are ignored, so the tab does not switch.
            If Not Me.ExGridView1(Me.ExGridView1.CurrentRowIndex, 1) Is Nothing Then
                UrunBilgileri(CStr(Me.ExGridView1(Me.ExGridView1.CurrentRowIndex, 1)))
                Me.TabControl1.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        yeni()

    End Sub
    Private Sub yeni()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.txt_ad.Text = ""
        Me.txt_barkod.Text = ""
        Me.txt_miktar.Text = ""
        Me.txt_fiyat.Text = ""
        Me.txtIsk1.Text = ""
        Me.txtIsk2.Text = ""
        Me.txtIsk3.Text = ""
        Me.iadeCesit.SelectedIndex = 0
        Me.skod = ""
        Me.txt_barkod.Tag = Nothing
        Dim iadeDB As New DbIade
        ' Each reset takes a fresh sequence number, so the next save starts a new line.
        sira = iadeDB.maxSira()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If anaGrp.Items.Count > 0 Then
            Me.anaGrp.SelectedIndex = 0
        End If
        Me.txt_barkod.Focus()
    End Sub
    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click
        ' The delete button is gated by the frmalimgoster setting, which defaults to allowed when
        ' the key is absent.
        If Config.GetConfig.GetValue(CParams.frmalimgoster, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Exit Sub
        End If

        If Me.txt_ad.Text <> "" And Me.txt_barkod.Text <> "" And Me.txt_miktar.Text <> "" Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Dim iade As New DbIade
            ' Deletes by the current sira, so it acts on whichever line number the form holds, and
            ' only when all three fields are filled.
            iade.hareketSil(CStr(Me.sira))
            Dim carihareket As New DbCHareket
            ' The balance is recalculated after the delete so the shared _cariYeni reflects the
            ' removed line.
            _cariYeni = carihareket.cariBakiyeGuncelle(_cariKod)
            Me.txt_ad.Text = ""
            Me.txt_barkod.Text = ""
            Me.txt_miktar.Text = ""
            Me.txt_fiyat.Text = ""
            Me.anaGrp.SelectedIndex = 0
            Me.iadeCesit.SelectedIndex = 0
            sira = iade.maxSira()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        ' Saves once a type is chosen, "Bozuk" as well as "İade", as Enter in the quantity box does.
        If Me.iadeCesit.SelectedIndex <> -1 Then
            kaydet()
        End If

    End Sub
    Private Sub kaydet()
        If Me.txt_barkod.Text <> "" Then
            If Me.txt_ad.Text <> "" Then
                If Me.txt_miktar.Text <> "" Then
                    ' The guards are checked in order barcode, name, quantity, each with its own
                    ' message; a zero sira fails silently.
                    If Me.sira <> 0 Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                        Me.iadeEkle()
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                    End If
                Else
                    MsgBox("Miktar alanını boş geçemezsiniz")
                End If
            Else
                MsgBox("Ürün adını boş geçemezsiniz!")
            End If

        Else
            MsgBox("Barkod alanını boş geçemezsiniz!")
        End If
    End Sub
    Private Sub iadeEkle()
        Dim iadeDB As New DbIade
        ' Dots are rewritten as commas before parsing, so either mark is accepted as the decimal
        ' separator in a comma-decimal culture.
        Me.txt_miktar.Text = Me.txt_miktar.Text.Replace(".", ",")
        Me.txt_fiyat.Text = Me.txt_fiyat.Text.Replace(".", ",")
        ' Series, device number and date come from configuration, defaulting to empty, 1 and the
        ' current time; the date goes through a string and is converted back for the call.
        Dim bilgikod As String = Config.GetConfig.GetValue(CParams.IadeSeri, "")
        Dim cihazkod As Integer = CInt(Config.GetConfig.GetValue(CParams.IadeSira, CStr(1)))
        Dim txttarih As String = Config.GetConfig.GetValue(CParams.IadeTarih, Cevir.DateToString(Now))

        Dim miktar As Decimal = Decimal.Parse(Me.txt_miktar.Text)
        ' A stored unit multiplier scales the quantity; for example, 2 entered with a multiplier
        ' of 12 records 24.
        If Me.txt_barkod.Tag <> Nothing Then
            Dim katsayi As Decimal = CDec(Me.txt_barkod.Tag)
            miktar *= katsayi
        End If
        Dim iskonto1 As Decimal = Cevir.Parse(Of Decimal)(Me.txtIsk1.Text)
        Dim iskonto2 As Decimal = Cevir.Parse(Of Decimal)(Me.txtIsk2.Text)
        Dim iskonto3 As Decimal = Cevir.Parse(Of Decimal)(Me.txtIsk3.Text)
        Dim fiyat As Decimal = Cevir.Parse(Of Decimal)(Me.txt_fiyat.Text)

        Dim iskontofiyat As Decimal

        ' Discounts apply one after another, each to the price left by the previous one: price 200
        ' with 10 and 5 gives 180 and then 171. Zero or negative discounts are skipped.
        If iskonto1 > 0 Then
            iskontofiyat = (fiyat - (fiyat / 100) * iskonto1)
        Else
            iskontofiyat = fiyat
        End If

        If iskonto2 > 0 Then
            iskontofiyat -= (iskontofiyat / 100) * iskonto2
        End If
        If iskonto3 > 0 Then
            iskontofiyat -= (iskontofiyat / 100) * iskonto3
        End If

        ' The undiscounted price is passed as a string, and the discounted unit price is passed as
        ' the last argument.
        iadeDB.hareketEkle(Me.sira, Me.iadeCesit.Text, Me.skod, miktar, CStr(Decimal.Parse(Me.txt_fiyat.Text)), _cariKod, bilgikod, cihazkod, Cevir.StringToDate(txttarih), iskonto1, iskonto2, iskonto3, 0, 0, iskontofiyat)

        Dim carihareket As New DbCHareket
        _cariYeni = carihareket.cariBakiyeGuncelle(_cariKod)

        Dim stokmikdb As New DbStokmiktar
        ' Stock changes by the scaled quantity, the same value that was written to the movement.
        stokmikdb.MiktarGuncelle(Me.skod, miktar)

        ' Resetting clears the fields and fetches a new sira, so another line can be entered right
        ' away.
        yeni()


    End Sub
    ''' <summary>
    ''' Keeps a per-account, per-item running total in WT_CARISTOKMIKTAR. Operation 1 adds to the
    ''' given amount and operation 2 adds to the received amount, with the remainder always
    ''' recomputed as received minus given; any other islem value writes nothing.
    ''' </summary>
    Private Sub depozitoGuncelle(ByVal depozit As String, ByVal miktar As Integer, ByVal islem As Integer)
        Dim stokId As Integer = 0
        Dim cariId As Integer = 0
        Dim alinan As Decimal
        Dim verilen As Decimal
        Dim kalan As Decimal

        Try
            stokId = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(depozit, "'", "''")))
            cariId = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(_cariKod, "'", "''")))
            Dim kayitVar As Integer = 0

            ' COUNT on the remainder column decides between inserting a new row and updating the
            ' existing one.
            kayitVar = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT COUNT(cms_kalan) FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", stokId, cariId))
            Dim Sql As String = String.Empty
            If islem = 1 Then
                If kayitVar = 0 Then
                    verilen = miktar
                    alinan = 0
                    ' With no existing row under operation 1, the remainder starts negative;
                    ' giving 4 stores given 4, received 0, remainder -4.
                    kalan = -1 * miktar
                    Sql = String.Format("INSERT INTO WT_CARISTOKMIKTAR(csm_cari_id, csm_stok_id, csm_verilen, csm_alinan, cms_kalan) VALUES ('{0}', '{1}','{2}','{3}','{4}')", cariId, stokId, verilen, alinan, kalan)

                Else
                    ' If several rows match, the loop keeps the last one read; read errors are
                    ' logged and the totals stay as read so far.
                    Using rd As Data.DataReader = Data.Factory.Nesne.ReadData(String.Format("SELECT csm_alinan, csm_verilen, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", stokId, cariId))
                        Try
                            While rd.Read
                                alinan = CDec(rd(0))
                                verilen = CDec(rd(1))
                                kalan = CDec(rd(2))
                            End While
                        Catch ex As Exception
                            Logging.GetLog.ErrorLog(ex)
                        End Try
                    End Using
                    verilen += miktar
                    ' For example, received 5 and given 3, then giving 4 more, stores given 7 and
                    ' remainder -2.
                    kalan = alinan - verilen
                    Sql = String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= '{0}', csm_alinan='{1}', cms_kalan= '{2}' WHERE csm_cari_id = {3} AND csm_stok_id= {4}", verilen, alinan, kalan, cariId, stokId)
                End If
                Data.Factory.Nesne.ExecQuery(Sql)


            ElseIf islem = 2 Then
                Dim sql1 As String = String.Empty
                If kayitVar = 0 Then
                    verilen = 0
                    alinan = miktar
                    ' Under operation 2, a new row starts with the remainder equal to the received
                    ' amount.
                    kalan = miktar
                    sql1 = String.Format("INSERT INTO WT_CARISTOKMIKTAR(csm_cari_id, csm_stok_id, csm_verilen, csm_alinan, cms_kalan) VALUES ('{0}', '{1}','{2}','{3}','{4}')", cariId, stokId, verilen, alinan, kalan)
                Else
                    Using rd As Data.DataReader = Data.Factory.Nesne.ReadData(String.Format("SELECT csm_alinan, csm_verilen, cms_kalan FROM WT_CARISTOKMIKTAR WHERE  (csm_stok_id = {0}) AND (csm_cari_id = {1})", stokId, cariId))
                        While rd.Read
                            alinan = CDec(rd(0))
                            verilen = CDec(rd(1))
                            kalan = CDec(rd(2))
                        End While
                    End Using
                    alinan += miktar
                    kalan = alinan - verilen
                    sql1 = String.Format("UPDATE WT_CARISTOKMIKTAR SET  csm_verilen= '{0}', csm_alinan='{1}', cms_kalan= '{2}' WHERE csm_cari_id = {3} AND csm_stok_id={4} ", verilen, alinan, kalan, cariId, stokId)


                End If
                Data.Factory.Nesne.ExecQuery(sql1)
            End If
        Catch ex As Exception
            ' Any failure in the lookups or writes is logged and not rethrown, so the caller gets
            ' no signal that nothing was stored.
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    Private Sub txt_ad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_ad.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txt_miktar.Focus()
            Me.txt_miktar.SelectAll()
        End If
    End Sub

    Private Sub anaGrp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles anaGrp.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.iadeCesit.Focus()
        End If
    End Sub

    Private Sub iadeCesit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles iadeCesit.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txt_barkod.Focus()
        End If
    End Sub

    Private Sub txt_miktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_miktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the quantity box saves directly, using the same checks as the save button.
            kaydet()
        End If
    End Sub

    Private Sub iadeListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles iadeListe.Click
        ' Closing is enough to show the list, because the Closing handler opens it.
        Me.Close()
    End Sub

    Private Sub txt_fiyat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_fiyat.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.txt_miktar.Focus()
        End If
    End Sub
End Class
