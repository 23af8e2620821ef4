' Stores, lists, updates and deletes the lines of an order in WT_SIPARIS, keyed by the order
' number sira and the line number satir, with one linked WT_SIPARISBARKOD row and linked campaign
' lines. maxSatir supplies the next line number before hareketEkle inserts a line, after a
' stock-quantity check driven by _siparisMiktar and _depoID. Campaign lines are rows with
' sip_sk_id = -1 whose sip_isk5 holds the sip_id of their parent line. kampanyaSiparisEkle,
' bedelsizKontrol and the two-argument siparisSil find these lines through that pair. Every method
' logs its exceptions instead of throwing, so callers get zero, Nothing or no change on failure.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Text

Public Class DbSiparis
    Public Function maxSatir(ByVal sira As Integer) As Integer
        Dim satir As Integer = 0
        Try
            satir = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT MAX(sip_satir) FROM WT_SIPARIS WHERE sip_sira ={0}", sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        ' A result of 0 or -1, or a failed query that leaves satir at 0, starts numbering at 1.
        ' Otherwise the next line follows the highest one: a maximum of 4 gives 5.
        If satir = 0 Then
            satir = 1
        ElseIf satir = -1 Then
            satir = 1
        Else
            satir = satir + 1
        End If

        Return satir
    End Function

    Public Sub hareketEkle(ByVal sira As Integer, ByVal satir As Integer, ByVal tarih As String, ByVal skod As String _
                            , ByVal miktar As Decimal, ByVal fiyat As Decimal, ByVal isk1 As Decimal, ByVal isk2 As Decimal _
                            , ByVal isk3 As Decimal, ByVal isk4 As Decimal, ByVal isk5 As Decimal, ByVal kdvOran As Decimal _
                            , ByVal kampanya As Integer, ByVal dovizAd As String, ByVal dovizKur As Decimal, ByVal dovizTutar As Decimal, _
                            ByVal araTutar As Decimal, ByVal kdvTutar As Decimal, ByVal iskTutar As Decimal, ByVal tutar As Decimal)
        Try
            ' hata works as a stage marker. At 1 the line goes to the quantity check, and at 2 it
            ' is inserted.
            Dim hata As Integer
            Dim sid As Integer = 0
            ' Single quotes in the stock code are doubled so they stay inside the SQL literal. An
            ' unknown code gives whatever ExecScalar returns for no row as sid.
            sid = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT stk_id FROM WT_STOK WHERE (stk_kod ='{0}')", Replace(skod, "'", "''")))
            hata = -1
            ' Both branches below set hata to 1, so every call reaches the quantity check.
            If araTutar = 0 And tutar = 0 Then
                hata = 1
            Else
                Dim sipSd As Integer = 0
                sipSd = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT s_sd FROM WT_SIPARISBARKOD WHERE (s_sid = {0}) AND (s_sira = {1}) and (s_miktar='{2}')", sid, sira, miktar))
                If sipSd = 0 Then
                    hata = 1
                Else
                    hata = 1
                End If
            End If

            If hata = 1 Then
                'miktar kısıtlama
                If _siparisMiktar > 0 Then
                    Dim depoMiktar As Decimal = 0
                    Dim genelMiktar As Decimal = 0
                    ' UNION ALL returns the total over all depots as row 0 and the total for depot
                    ' _depoID as row 1.
                    Dim stokTable As DataTable = Factory.Nesne.FillData(String.Format("SELECT     SUM(sm_miktar) AS miktar FROM WT_STOKMIKTAR WHERE     (sm_stok_id = {0}) union all SELECT     SUM(sm_miktar) AS miktar FROM  WT_STOKMIKTAR WHERE     (sm_stok_id = {0}) and (sm_depo_id={1})", sid, _depoID))
                    Try
                        ' With fewer than two rows, both totals stay 0, so any positive quantity
                        ' is treated as exceeding the depot.
                        If stokTable.Rows.Count > 1 Then
                            depoMiktar = Cevir.Parse(Of Decimal)(stokTable.Rows(1)(0))
                            genelMiktar = Cevir.Parse(Of Decimal)(stokTable.Rows(0)(0))
                        End If
                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try

                    ' A quantity within the depot stock is inserted in every mode. Example: depot
                    ' 5, all depots 20. A quantity of 3 is inserted straight away, while 8 goes to
                    ' the mode handling below.
                    If miktar <= depoMiktar Then
                        hata = 2
                    Else
                        ' Mode 1 only warns, choosing the message by the all-depot total, and then
                        ' inserts anyway.
                        If _siparisMiktar = 1 Then
                            If miktar >= genelMiktar Then
                                MsgBox("İstenen Miktar Tüm Depolardaki Miktardan Fazla")
                            Else
                                MsgBox("İstenen Miktar Depodaki Miktardan Fazla")
                            End If
                            hata = 2
                        ElseIf _siparisMiktar = 2 Then
                            ' Mode 2 lets the user check the all-depot total. With depot 5 and
                            ' total 20, a request for 8 is inserted after Yes. Answering No, or
                            ' asking for 25, inserts nothing.
                            Dim soru As String = MsgBox("İstenen Miktar Depodaki Miktardan Fazla, Genel Miktara Bakmak İster Misiniz?", MsgBoxStyle.YesNo, "UYARI")
                            If soru = vbYes Then
                                If miktar <= genelMiktar Then
                                    hata = 2
                                Else
                                    MsgBox("İstenen Miktar Tüm Depolardaki Miktardan Fazla")
                                End If
                            End If
                        End If
                    End If
                ElseIf _siparisMiktar = 0 Then
                    hata = 2
                End If
            End If

            If hata = 2 Then
                ' All values except the date go in as parameters. The date is formatted into the
                ' SQL with its quotes doubled. kampanya is stored in sip_sk_id.
                Dim prmSip As New ParameterCollection

                prmSip.AddItem(Prm.Get("@sira", sira, SqlDbType.Int))
                prmSip.AddItem(Prm.Get("@satir", satir, SqlDbType.Int))
                prmSip.AddItem(Prm.Get("@sid", sid, SqlDbType.Int))
                prmSip.AddItem(Prm.Get("@miktar", miktar, SqlDbType.Money))

                prmSip.AddItem(Prm.Get("@fiyat", fiyat, SqlDbType.Money))

                prmSip.AddItem(Prm.Get("@isk1", isk1, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@isk2", isk2, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@isk3", isk3, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@isk4", isk4, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@isk5", isk5, SqlDbType.Money))

                prmSip.AddItem(Prm.Get("@tutar", tutar, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@kdvOran", kdvOran, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@kampanya", kampanya, SqlDbType.Int))
                prmSip.AddItem(Prm.Get("@dovizAd", dovizAd, SqlDbType.NVarChar))
                prmSip.AddItem(Prm.Get("@dovizKur", dovizKur, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@dovizTutar", dovizTutar, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@araTutar", araTutar, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@kdvTutar", kdvTutar, SqlDbType.Money))
                prmSip.AddItem(Prm.Get("@iskTutar", iskTutar, SqlDbType.Money))
                Try
                    Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_SIPARIS (sip_sira, sip_satir, sip_tarih, sip_stk_id, sip_stk_miktar,sip_fiyat, sip_isk1, sip_isk2, sip_isk3, sip_isk4, sip_isk5, sip_tutar, sip_kdv_oran, sip_sk_id, sip_doviz_ad, sip_doviz_kur, sip_doviz_tutar, sip_ara_tutar, sip_kdv_tutar, sip_isk_tutar) VALUES(@sira, @satir,'{0}', @sid, @miktar, @fiyat, @isk1, @isk2, @isk3, @isk4,@isk5, @tutar, @kdvOran, @kampanya, @dovizAd, @dovizKur, @dovizTutar, @araTutar, @kdvTutar, @iskTutar)", Replace(tarih, "'", "''")), prmSip.ToArray)
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                    ' Leaving on a failed insert keeps a WT_SIPARISBARKOD row from pointing to a
                    ' line that was never written.
                    Exit Sub
                End Try
                ' _sipKayit lets only the first successful insert while it is False write a
                ' WT_SIPARISBARKOD row. The row links sira, the stock id and the quantity to the
                ' new sip_id, which is re-read by sira and satir.
                If Not _sipKayit Then
                    Dim sd As Integer = 0
                    sd = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  sip_id FROM WT_SIPARIS WHERE  (sip_sira = {0}) AND (sip_satir = {1})", sira, satir))
                    Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_SIPARISBARKOD (s_sira, s_sid, s_miktar,s_sd) VALUES ('{0}', '{1}', @miktar, '{2}')", sira, sid, sd), Prm.Get("@miktar", miktar, SqlDbType.Money))
                    _sipKayit = True
                End If

            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    Public Function hareketKontrol(ByVal sira As Integer, ByVal satir As Integer) As Integer
        Dim hareketID As Integer = 0
        Try
            ' Returns the sip_id of the line, or 0 when the query throws. Callers can treat 0 as
            ' "no such line".
            hareketID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT sip_id FROM WT_SIPARIS WHERE (sip_sira = {0}) AND (sip_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return hareketID
    End Function

    Public Function siparisListe(ByVal sira As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            Dim strQuery As New StringBuilder()
            ' MAX picks a single barcode, and GROUP BY collapses the barcode join to one row per
            ' order line.
            strQuery.Append(" SELECT     sip.sip_satir AS SIRA, sip.sip_tarih AS TARİH, MAX(WT_BARKOD.b_barkod) AS BARKOD, WT_STOK.stk_ad AS [STOK ADI],sip.sip_stk_miktar AS MİKTAR, sip.sip_fiyat AS FİYAT, sip.sip_kdv_oran AS KDV, sip.sip_ara_tutar AS [ARA TOPLAM],sip.sip_kdv_tutar AS [KDV TOPLAM], sip.sip_isk_tutar AS [İSK TOPLAM], sip.sip_tutar AS TOPLAM,WT_KAMPANYA.kmp_ad AS [KAMPANYA ADI]  ")
            ' The RIGHT OUTER JOIN keeps lines without a campaign, leaving KAMPANYA ADI null. The
            ' INNER JOIN on WT_BARKOD leaves out lines whose stock has no barcode.
            strQuery.Append(" FROM         WT_KAMPANYA RIGHT OUTER JOIN WT_SIPARIS AS sip INNER JOIN WT_BARKOD INNER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id ON sip.sip_stk_id = WT_STOK.stk_id ON WT_KAMPANYA.kmp_id = sip.sip_sk_id ")
            strQuery.Append(" WHERE     (sip.sip_sira = {0})  ")
            strQuery.Append(" GROUP BY sip.sip_satir, sip.sip_tarih, WT_STOK.stk_ad, sip.sip_stk_miktar, sip.sip_fiyat, sip.sip_kdv_oran,sip.sip_ara_tutar, sip.sip_kdv_tutar, sip.sip_isk_tutar, sip.sip_tutar, WT_KAMPANYA.kmp_ad  ")
            ' dt stays Nothing if the query fails, so callers must check for Nothing before
            ' binding.
            dt = Factory.Nesne.FillData(String.Format(strQuery.ToString, sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return dt
    End Function

    Public Sub siparisSil(ByVal sira As Integer)
        Try
            ' Removes the whole order: every line and every WT_SIPARISBARKOD row with the same
            ' sira.
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARIS WHERE (sip_sira = {0})", sira))
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARISBARKOD WHERE (s_sira = {0})", sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    Public Sub siparisSil(ByVal sira As Integer, ByVal satir As Integer)
        Try
            Dim sipID As Integer = 0

            ' The sip_id is read before anything is deleted, because the linked rows below are
            ' found through it.
            sipID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT sip_id FROM WT_SIPARIS WHERE (sip_sira = {0}) AND (sip_satir = {1})", sira, satir))

            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARISBARKOD WHERE (s_sd = {0})", sipID))
            ' Deletes campaign lines attached to this line before the line itself.
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARIS WHERE  (sip_sk_id = - 1) AND (sip_isk5 = {0})", sipID))
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARIS WHERE (sip_id = {0})", sipID))

            Dim miktar As Integer = -1
            ' When the last line of the order is gone, the WT_CHAREKET rows for the same sira are
            ' removed too.
            miktar = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT COUNT(*) FROM WT_SIPARIS WHERE (sip_sira = {0})", sira))

            If miktar = 0 Then
                Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_CHAREKET WHERE (char_sira = {0})", sira))
            End If

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    Public Function kampanyaSiparisEkle(ByVal stokKod As String, ByVal sipId As Integer, ByVal miktr As Decimal) As Boolean
        ' Returns True when this line has no linked campaign line, or when the lookup throws
        ' before one is found. Returns False when one already exists and was checked or updated.
        Dim flag As Boolean = True
        Try
            Dim miktar As Decimal = 0
            Dim stokKodu As String = String.Empty
            Dim stokMiktar As Decimal = 0
            Dim sid As Integer = 0
            Dim sStkid As Integer = 0
            sid = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT stk_id FROM WT_STOK WHERE (stk_kod ='{0}')", Replace(stokKod, "'", "''")))
            Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT sip_stk_id, sip_stk_miktar FROM WT_SIPARIS WHERE (sip_sk_id = - 1) AND (sip_isk5 = {0})", sipId))
                ' If several linked rows exist, the values of the last row read are used.
                While rd.Read()
                    sStkid = Cevir.Parse(Of Integer)(rd(0))
                    miktar = Cevir.Parse(Of Decimal)(rd(1))
                End While
            End Using
            If sStkid <> 0 Then
                flag = False
                stokKodu = Factory.Nesne.ExecScalar(Of String)(String.Format("SELECT stk_kod FROM WT_STOK WHERE (stk_id ='{0}')", sStkid))
                ' The same stock with a new quantity updates only the quantity. A different stock
                ' code replaces both the stock id and the quantity. The same stock and quantity
                ' changes nothing.
                If stokKodu = stokKod And miktr <> miktar Then
                    Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SIPARIS SET  sip_stk_miktar = @miktar WHERE (sip_sk_id = - 1) AND (sip_isk5 = {0})", sipId), Prm.Get("@miktar", miktr, SqlDbType.Money))
                ElseIf stokKodu <> stokKod Then
                    Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SIPARIS SET  sip_stk_id = '{0}',sip_stk_miktar = @miktar WHERE (sip_sk_id = - 1) AND (sip_isk5 = {1})", sid, sipId), Prm.Get("@miktar", miktr, SqlDbType.Money))
                End If
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return flag
    End Function

    Public Sub bedelsizKontrol(ByVal sipId As Integer)
        Try
            ' Deletes every campaign line linked to the given parent sip_id.
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_SIPARIS WHERE     (sip_sk_id = - 1) AND (sip_isk5 = {0})", sipId))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    Public Function SiparisKampanya(ByVal sira As Integer, ByVal satir As Integer) As Integer
        Dim sipKampanya As Integer = 0
        Try
            ' -1 here marks a linked campaign line, and 0 is returned when no line is found or the
            ' query fails.
            sipKampanya = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT sip_sk_id FROM WT_SIPARIS WHERE (sip_sira = {0}) AND (sip_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return sipKampanya
    End Function

    Public Function stokIskonto(ByVal sira As Integer, ByVal satir As Integer) As Decimal
        ' Nothing for a Decimal is 0, which is what callers get when the query fails.
        Dim stokIsk As Decimal = Nothing
        Try
            stokIsk = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sip_isk1 FROM WT_SIPARIS WHERE (sip_sira = {0}) AND (sip_satir = {1})", sira, satir))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return stokIsk
    End Function

    Public Sub hareketGuncelle(ByVal sira As Integer, ByVal satir As Integer, ByVal cariIsk As Decimal, ByVal stokIsk As Decimal, ByVal kdvTutar As Decimal _
                                , ByVal iskTutar As Decimal, ByVal genelTutar As Decimal)
        Try
            ' Stock discount goes to sip_isk1 and customer discount to sip_isk2. sip_ara_tutar,
            ' the quantity and the price stay unchanged.
            Factory.Nesne.ExecQuery(String.Format("UPDATE WT_SIPARIS SET sip_isk1 = @stokIsk, sip_isk2 = @cariIsk, sip_kdv_tutar = @kdvTutar, sip_isk_tutar = @iskTutar, sip_tutar = @genelTutar WHERE (sip_sira = {0}) AND (sip_satir = '{1}')", sira, satir), _
                Prm.Get("@stokIsk", stokIsk, SqlDbType.Money), Prm.Get("@cariIsk", cariIsk, SqlDbType.Money), Prm.Get("@kdvTutar", kdvTutar, SqlDbType.Money), _
                Prm.Get("@iskTutar", iskTutar, SqlDbType.Money), Prm.Get("@genelTutar", genelTutar, SqlDbType.Money))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
End Class
