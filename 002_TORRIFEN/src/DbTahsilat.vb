' Stores, edits, deletes and lists the individual payment instruments of a collection in the
' WT_TAHSILAT table, where each collection is keyed by a tah_sira value and each instrument by a
' tah_satir line under it. The header row in WT_CHAREKET that shares the same sira is kept in
' step: deleting an instrument recalculates the header's amounts from the remaining lines.
' hareketEkle writes the amount through the @tutar parameter only when the shared _tahKayit flag
' has been set true earlier in the same call. The listing methods read the cari code in _cariKod
' and the grid's seri and sira, and hareketGoruntule reads five consecutive lines into one string
' array.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Data.SqlServerCe
Public Class DbTahsilat


    ''' <summary>
    ''' Tahsilat kayıtlarının kısmi olarak kayıt altına alınmasında kullanılır
    ''' Bu metot ilgili cari için kaçıncı satırda kaldığını verir.
    ''' </summary>
    ''' <param name="sira">WT_CHAREKET tablosundaki sıra değeri</param>
    ''' <returns>int</returns>
    Public Function maxSatir(ByVal sira As Integer) As Integer
        ' Stays 0 if the query throws, so the caller then starts numbering from an empty
        ' collection.
        Dim idx As Integer = 0

        Try
            idx = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT max(tah_satir) FROM WT_TAHSILAT WHERE tah_sira ={0}", sira))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        ' A -1 result is treated like no lines at all, so the method never returns a negative line
        ' number.
        If idx = -1 Then idx = 0
        Return idx
    End Function

    ''' <summary>
    ''' Tahsilatlarda girilen her bir tedavül aracını veri tabanına kayıt eder.
    ''' </summary>
    ''' <param name="sira">WT_CHAREKET Tablosunda sıra sütunu</param>
    Public Sub hareketEkle(ByVal sira As Integer, ByVal satir As Integer, ByVal cesit As String, ByVal kartNo As String, ByVal cektip As Integer, ByVal bankaAd As String, ByVal subeAd As String, _
                           ByVal kesideTarih As String, ByVal kesideci As String, ByVal cekNo As String, ByVal hesapNo As String, ByVal tahsilatTutar As Decimal, ByVal kaynakDepo As String)

        Dim tahID As Integer = 0
        Dim sqlQue As String
        Dim karar As String
        Dim result As Boolean = False

        ' A non-zero id means a line with this sira and satir already exists, which decides
        ' between UPDATE and INSERT below.
        tahID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT tah_id FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", sira, satir))
        sqlQue = String.Empty

        If tahID = 0 Then

            ' Only cheques are checked for duplicates; every other instrument type goes straight
            ' to the insert.
            If cesit = "Çek" Then
                Dim temp As Integer = 0
                ' A cheque counts as a duplicate when bank name, branch name and cheque number all
                ' match a stored line, whatever collection it belongs to.
                temp = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT tah_id FROM WT_TAHSILAT WHERE  (tah_banka_ad = '{0}') AND (tah_sube_ad = '{1}') AND (tah_cek_no = '{2}')", Replace(bankaAd, "'", "''"), Replace(subeAd, "'", "''"), Replace(cekNo, "'", "''")))

                If temp <> 0 Then
                    karar = MsgBox("Bu Çeki Tekrar Kaydetmek İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")

                    ' 6 is the value MsgBox returns for Yes, so only a Yes answer lets the
                    ' repeated cheque be inserted.
                    If CDbl(karar) = 6 Then
                        result = True
                    Else
                        result = False
                    End If
                Else

                    result = True

                End If


            Else
                result = True

            End If

            If result Then

                ' Text values have single quotes doubled so they stay inside the SQL literals,
                ' while the amount goes in as a Money parameter instead of text.
                sqlQue = String.Format("INSERT INTO WT_TAHSILAT (tah_sira, tah_satir, tah_cesit, tah_kart_no, tah_cek_tip, tah_banka_ad, tah_sube_ad, " & _
                                     "tah_keside_tarih, tah_keside_eden, tah_cek_no, tah_hesap_no, tah_tutar) VALUES({0},{1},'{2}','{3}',{4}, '{5}', '{6}', '{7}', '{8}', '{9}', '{10}', @tutar )", _
                                     sira, satir, Replace(cesit, "'", "''"), Replace(kartNo, "'", "''"), cektip, Replace(bankaAd, "'", "''"), Replace(subeAd, "'", "''"), Replace(kesideTarih, "'", "''"), Replace(kesideci, "'", "''"), Replace(cekNo, "'", "''"), Replace(hesapNo, "'", "''"))


                ' The shared flag tells the block below that sqlQue holds a statement to run.
                _tahKayit = True

            Else

                ' With the flag false the statement is skipped, so a declined duplicate cheque
                ' writes nothing.
                _tahKayit = False

            End If

        Else

            ' An existing line is overwritten in place, keyed by both satir and sira, and no
            ' duplicate-cheque prompt is shown.
            sqlQue = String.Format("UPDATE WT_TAHSILAT SET tah_cesit ='{0}', tah_kart_no ='{1}', tah_cek_tip ={2}," & _
                                                        "tah_banka_ad ='{3}', tah_sube_ad ='{4}', tah_keside_tarih = '{5}', tah_keside_eden ='{6}', " & _
                                                        "tah_cek_no ='{7}', tah_hesap_no ='{8}', tah_tutar = @tutar WHERE (tah_satir = {9}) AND (tah_sira = {10})", _
                                                        Replace(cesit, "'", "''"), Replace(kartNo, "'", "''"), cektip, Replace(bankaAd, "'", "''"), Replace(subeAd, "'", "''"), Replace(kesideTarih, "'", "''"), Replace(kesideci, "'", "''"), Replace(cekNo, "'", "''"), Replace(hesapNo, "'", "''"), satir, sira)

            _tahKayit = True

        End If

        ' Both the INSERT and the UPDATE text reference @tutar, so the same parameter serves
        ' either statement.
        If _tahKayit Then

            Dim tutar As New SqlServerCe.SqlCeParameter("@tutar", SqlDbType.Money)
            tutar.Value = tahsilatTutar

            Factory.Nesne.ExecQuery(sqlQue, tutar)
        End If


    End Sub

    ''' <summary>
    ''' girilen tedavül aracı silinir ve WT_CHAREKET tablosundaki char_ara_tutar ve char_meblag ın tutarı güncellenir
    ''' </summary>
    Public Sub hareketSil(ByVal sira As Integer, ByVal satir As Integer)
        Try
            Dim tahID As Integer = 0
            Dim yeniTutar As Decimal = 0

            ' The delete only runs when the line is found; either way the header is recalculated
            ' afterwards.
            tahID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT tah_id FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", sira, satir))

            If tahID <> 0 Then Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_TAHSILAT WHERE (tah_satir = {0}) AND (tah_sira = {1})", satir, sira))

            ' Sums every remaining line of the collection; for example, lines of 100 and 50 give
            ' 150.
            Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) ", sira))
                Do While rd.Read
                    If rd IsNot Nothing Then

                        yeniTutar = yeniTutar + Cevir.Parse(Of Decimal)(rd(0))

                    End If
                Loop
            End Using
            ' Passes the sum through the _maximumDigitFormat format string and back into a
            ' Decimal, so the zero test below compares the formatted value.
            yeniTutar = Format(yeniTutar, _maximumDigitFormat)
            ' With no lines left the header row in WT_CHAREKET is removed instead of being set to
            ' zero.
            If yeniTutar = 0 Then
                Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_CHAREKET WHERE (char_sira = {0})", sira))

            Else
                ' Two parameters carry the same value because char_ara_tutar and char_meblag are
                ' both set to the new sum.
                Dim TMP1 As New SqlServerCe.SqlCeParameter("@p1", SqlDbType.Money)
                Dim TMP2 As New SqlServerCe.SqlCeParameter("@p2", SqlDbType.Money)

                TMP1.Value = yeniTutar
                TMP2.Value = yeniTutar
                Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CHAREKET SET  char_ara_tutar =  @p1, char_meblag = @p2 WHERE (char_sira = {0})", sira), TMP1, TMP2)
            End If

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tahsilat yapılan cari için Tahsilatlar datagridde listelendiği için cariKod, yazıdırıldı ve tutar SELECT edilirir.
    ''' </summary>
    Public Function TahsilatListesi() As DataTable
        ' Stays Nothing if the query fails, so callers must allow a missing table.
        Dim dt As DataTable = Nothing

        Try
            ' Groups by date, series, number and printed flag, so each collection document becomes
            ' one grid row whose Tutar is the sum of its lines, limited to the cari whose code is
            ' in _cariKod.
            dt = Factory.Nesne.FillData(String.Format("SELECT     WT_CHAREKET.char_tarih AS Tarih, WT_CHAREKET.char_evr_seri AS Seri, WT_CHAREKET.char_evr_sira AS Sıra, " & _
"SUM(WT_TAHSILAT.tah_tutar) AS Tutar,WT_CHAREKET.char_yazdirildi as Yazdirildi FROM WT_CHAREKET INNER JOIN WT_TAHSILAT " & _
"ON WT_CHAREKET.char_sira = WT_TAHSILAT.tah_sira INNER JOIN WT_CARI ON WT_CHAREKET.char_cr_id = WT_CARI.cr_id " & _
"WHERE (WT_CARI.cr_kod = '{0}') GROUP BY WT_CHAREKET.char_tarih, WT_CHAREKET.char_evr_seri, WT_CHAREKET.char_evr_sira,WT_CHAREKET.char_yazdirildi", Replace(_cariKod, "'", "''")))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)

        End Try


        Return dt

    End Function

    ''' <summary>
    ''' Tahsilatların listelendiği datagridden bir tahsilata tıklandığında açılan formda listeleme yapılır.
    ''' </summary>
    ''' <param name="seri">datagridde tıklanan satırın bulunduğu sütunun seri no'su</param>
    ''' <param name="sira">datagridde tıklanan satırın bulunduğu sütunun sıra no'su</param>
    Public Function hareketListe(ByVal seri As String, ByVal sira As Integer) As DataTable
        Dim dt As DataTable = Nothing

        Try
            Dim sqlQ As New System.Text.StringBuilder

            ' The LEFT OUTER JOIN keeps a matching header even when it has no lines yet, in which
            ' case the line columns come back null.
            sqlQ.Append(" SELECT     WT_TAHSILAT.tah_sira AS Sıra, WT_TAHSILAT.tah_satir AS Satır, WT_TAHSILAT.tah_cesit AS Çeşit, WT_TAHSILAT.tah_tutar AS Tutar ")
            sqlQ.Append(" FROM         WT_CHAREKET LEFT OUTER JOIN ")
            sqlQ.Append("                       WT_TAHSILAT ON WT_CHAREKET.char_sira = WT_TAHSILAT.tah_sira ")
            ' Only headers with char_cins 3 and char_tip 0 and the given series and number are
            ' returned.
            sqlQ.Append(" WHERE     (WT_CHAREKET.char_cins = 3) AND (WT_CHAREKET.char_tip = 0) AND (WT_CHAREKET.char_evr_seri = '{0}') AND (WT_CHAREKET.char_evr_sira = {1}) ")

            dt = Factory.Nesne.FillData(String.Format(sqlQ.ToString, Replace(seri, "'", "''"), sira))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Tahsilatların listelendiği datagridden bir tahsilata tıklandığında açılan formda her bir tedavül aracı ayrı ayrı görüntülenir.
    ''' </summary>
    Public Function hareketGoruntule(ByVal sira As String, ByVal satir As String) As Array
        ' Returns 17 string slots; any slot whose line does not exist is left Nothing.
        Dim ArrVeri(16) As String
        Dim i As Integer = 0
        Dim siraNo As Integer = CInt(sira)
        Dim satirNo As Integer = CInt(satir)
        ' Line satir supplies only its amount, into slot 0.
        Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT  tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", siraNo, satirNo))
            Do While rd.Read
                ArrVeri(0) = Cevir.Parse(Of String)(rd.Item(0))

            Loop
        End Using
        ' Line satir+1 supplies bank name and amount, into slots 1 and 2.
        Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT   tah_banka_ad, tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", siraNo, satirNo + 1))
            Do While rd.Read
                ArrVeri(1) = Cevir.Parse(Of String)(rd.Item(0))
                ArrVeri(2) = Cevir.Parse(Of String)(rd.Item(1))
            Loop
        End Using
        ' Line satir+2 supplies cheque type, bank, branch, issue date, issuer, cheque number and
        ' amount, into slots 3 to 9.
        Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT tah_cek_tip, tah_banka_ad, tah_sube_ad, tah_keside_tarih, tah_keside_eden, tah_cek_no, tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", siraNo, satirNo + 2))
            Do While rd.Read
                ArrVeri(3) = Cevir.Parse(Of String)(rd.Item(0))
                ArrVeri(4) = Cevir.Parse(Of String)(rd.Item(1))
                ArrVeri(5) = Cevir.Parse(Of String)(rd.Item(2))
                ArrVeri(6) = Cevir.Parse(Of String)(rd.Item(3))
                ArrVeri(7) = Cevir.Parse(Of String)(rd.Item(4))
                ArrVeri(8) = Cevir.Parse(Of String)(rd.Item(5))
                ArrVeri(9) = Cevir.Parse(Of String)(rd.Item(6))
            Loop
        End Using
        ' Line satir+3 supplies bank, branch, account number and amount, into slots 10 to 13.
        Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT tah_banka_ad, tah_sube_ad,  tah_hesap_no, tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", siraNo, satirNo + 3))
            Do While rd.Read
                    ArrVeri(10) = Cevir.Parse(Of String)(rd.Item(0))
                    ArrVeri(11) = Cevir.Parse(Of String)(rd.Item(1))
                    ArrVeri(12) = Cevir.Parse(Of String)(rd.Item(2))
                    ArrVeri(13) = Cevir.Parse(Of String)(rd.Item(3))
                Loop
        End Using
        ' Line satir+4 supplies issue date and amount, into slots 14 and 15.
        Using rd As DataReader = Factory.Nesne.ReadData(String.Format("SELECT tah_keside_tarih, tah_tutar FROM WT_TAHSILAT WHERE (tah_sira = {0}) AND (tah_satir = {1})", siraNo, satirNo + 4))
            Do While rd.Read
                    ArrVeri(14) = Cevir.Parse(Of String)(rd.Item(0))
                    ArrVeri(15) = Cevir.Parse(Of String)(rd.Item(1))

                Loop
            End Using


        ' The caller reads fields by slot position, so the order of slots above must not change.
        Return ArrVeri

    End Function
End Class
