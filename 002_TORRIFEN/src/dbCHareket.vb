' Reads and writes account movement rows in WT_CHAREKET and recalculates an account's running
' balance. Most methods first turn an account code into cr_id through WT_CARI and then run SQL
' through Factory.Nesne. The char_sira value is the key that the insert, update, check, delete and
' summary calls share, and maxSira supplies the next free one. Most methods catch errors, log them
' through Logging and return a default such as 0, False or Nothing instead of throwing.
Imports TORRIFEN.Data
Imports System.Data.SqlServerCe
Imports TORRIFEN.Functions

Public Class DbCHareket

    ''' <summary>
    ''' Document type that decides which configured series, sequence number and date hareketEkle
    ''' stamps on the new row.
    ''' </summary>
    Public Enum EvrakTipi
        Satis
        Siparis
        Iade
        Tahsilat
    End Enum

    ''' <summary>
    ''' Returns the next movement sequence number, the highest char_sira plus one. An empty table or
    ''' a failed query leaves 0 or -1, and both give 1; a maximum of 7 gives 8.
    ''' </summary>
    Public Function maxSira() As Integer
        Dim sonuc As Integer = 0
        Try
            sonuc = Factory.Nesne.ExecScalar(Of Integer)("SELECT MAX(char_sira) FROM WT_CHAREKET")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        If sonuc = 0 Then
            sonuc = 1
        ElseIf sonuc = -1 Then
            sonuc = 1
        Else
            sonuc = sonuc + 1
        End If

        Return sonuc
    End Function

    ''' <summary>
    ''' Works like maxSira but only counts rows whose char_evr_seri matches seri, so each document
    ''' series numbers from its own maximum. For example, a highest value of 12 in that series gives
    ''' 13.
    ''' </summary>
    Public Function maxSira(ByVal seri As String) As Integer
        Dim sonuc As Integer = 0
        Try
            sonuc = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT MAX(char_evr_sira) FROM WT_CHAREKET WHERE char_evr_seri='{0}'", Replace(seri, "'", "''")))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        If sonuc = 0 Then
            sonuc = 1
        ElseIf sonuc = -1 Then
            sonuc = 1
        Else
            sonuc = sonuc + 1
        End If
        Return sonuc
    End Function

    ''' <summary>
    ''' Inserts one movement for the account code ckod. Document series, sequence and date come from
    ''' configuration chosen by evrTip, and tarih is used only as the date fallback when no date is
    ''' configured.
    ''' </summary>
    Public Sub hareketEkle(ByVal ckod As String, ByVal sira As Integer, ByVal seri As String, ByVal cins As Integer, ByVal tip As Integer, ByVal tarih As String, _
                           ByVal araTutar As Decimal, ByVal kdvTutar As Decimal, ByVal iskTutar As Decimal, ByVal tutar As Decimal, ByVal kampanyaId As Integer, ByVal evrTip As EvrakTipi)
        Try
            Dim belgeno As String = Config.GetConfig.GetValue(CParams.BelgeNo, "")

            Dim evrakSeri As String
            Dim evrakSira As String
            Dim stTarih As Date

            Select Case evrTip
                Case EvrakTipi.Satis
                    evrakSeri = Config.GetConfig.GetValue(CParams.FaturaSeri)
                    evrakSira = Config.GetConfig.GetValue(CParams.FaturaSira, "1")
                    stTarih = Config.GetConfig.GetValue(CParams.FaturaTarih, tarih)
                Case EvrakTipi.Siparis
                    evrakSeri = Config.GetConfig.GetValue(CParams.SiparisSeri)
                    evrakSira = Config.GetConfig.GetValue(CParams.SiparisSira, "1")
                    stTarih = Config.GetConfig.GetValue(CParams.SiparisTarih, tarih)
                Case EvrakTipi.Tahsilat
                    evrakSeri = Config.GetConfig.GetValue(CParams.TahsilatSeri)
                    evrakSira = Config.GetConfig.GetValue(CParams.TahsilatSira, "1")
                    stTarih = Config.GetConfig.GetValue(CParams.TahsilatTarih, tarih)
                Case EvrakTipi.Iade
                    evrakSeri = Config.GetConfig.GetValue(CParams.IadeSeri)
                    evrakSira = Config.GetConfig.GetValue(CParams.IadeSira, "1")
                    stTarih = Config.GetConfig.GetValue(CParams.IadeTarih, tarih)
                ' Reached only when evrTip holds an integer outside the four named members. Such
                ' rows get an empty series, sequence 1 and the current time.
                Case Else
                    evrakSeri = ""
                    evrakSira = 1
                    stTarih = DateTime.Now
            End Select


            Dim id As Integer = 0

            id = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(ckod, "'", "''")))

            Dim prms As New ParameterCollection
            prms.AddItem(Prm.Get("@aratutar", araTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@kdv", kdvTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@isk", iskTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@tutar", tutar, SqlDbType.Money))

            prms.AddItem(Prm.Get("@evrak_seri", evrakSeri, SqlDbType.NVarChar))

            ' Integer.Parse throws on a non-numeric configured sequence. The catch below logs it,
            ' and no row is inserted.
            prms.AddItem(Prm.Get("@evrak_sira", Integer.Parse(evrakSira), SqlDbType.Int))

            prms.AddItem(Prm.Get("@tarih", stTarih, SqlDbType.DateTime))

            prms.AddItem(Prm.Get("@belgeno", belgeno, SqlDbType.NVarChar))


            ' Mid keeps the first 25 characters, matching the declared parameter size, so a long
            ' address from MdlMain is cut off rather than rejected.
            prms.AddItem(Prm.Get("@aciklama", SqlDbType.NVarChar, 25, Mid("Sevk Adresi : " & MdlMain._cariAdresNo & ":" & MdlMain._cariAdres, 1, 25)))


            ' Money, text and date values go in as parameters, while ids and codes are formatted
            ' into the SQL text. Doubling the quotes in seri keeps that literal intact.
            Dim sSql As String = String.Format("INSERT INTO WT_CHAREKET (char_cr_id, char_sira,char_seri, char_cins, char_tip, char_tarih, char_ara_tutar, char_kdv_tutar, char_iskonto_tutar, char_meblag, char_ck_id,char_evr_seri,char_evr_sira,char_aciklama,char_belgeno) VALUES  ({0},{1},'{2}',{3},{4},@tarih,@aratutar,@kdv,@isk,@tutar,{5},@evrak_seri,@evrak_sira,@aciklama,@belgeno)", id, sira, Replace(seri, "'", "''"), cins, tip, kampanyaId)
            Factory.Nesne.ExecQuery(sSql, prms.ToArray)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the movement found by its old sequence eskisira and can renumber it to sira.
    ''' Setting char_send_state to 0 marks the row as unsent again, which also brings it back into
    ''' the sums of cariBakiyeGuncelle.
    ''' </summary>
    Public Sub hareketGuncelle(ByVal sira As Integer, ByVal seri As String, ByVal cins As Integer, ByVal tip As Integer, ByVal ckod As String, ByVal tutar As Decimal, ByVal iskTutar As Decimal, ByVal kdvTutar As Decimal, ByVal araTutar As Decimal, ByVal kampanya As Integer, ByVal eskisira As Integer, ByVal tevkifat As Decimal)
        Try
            Dim id As Integer = 0

            id = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(ckod, "'", "''")))

            Dim prms As New ParameterCollection
            prms.AddItem(Prm.Get("@aratutar", araTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@kdv", kdvTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@isk", iskTutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@tutar", tutar, SqlDbType.Money))
            prms.AddItem(Prm.Get("@tevkifat", tevkifat, SqlDbType.Money))

            Data.Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CHAREKET SET  char_cr_id = '{0}',char_seri = '{1}',char_sira={2}, char_cins = {3}, char_tip = {4} , char_ara_tutar = @aratutar, char_kdv_tutar = @kdv , char_iskonto_tutar = @isk, char_meblag = @tutar, char_ck_id ={5},char_send_state=0,char_tevkifat=@tevkifat  WHERE (char_sira = {6})", id, Replace(seri, "'", "''"), sira, cins, tip, kampanya, eskisira), prms.ToArray)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a movement with this sequence exists by converting the found char_id to
    ''' Boolean. Any error yields False.
    ''' </summary>
    Public Function hareketKontrol(ByVal sira As Integer) As Boolean
        Dim sonuc As Boolean = False
        Try
            sonuc = Factory.Nesne.ExecScalar(Of Boolean)(String.Format("SELECT char_id FROM WT_CHAREKET WHERE (char_sira = {0}) ", sira))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return sonuc
    End Function

    ''' <summary>
    ''' Removes every row with this char_sira, because the sequence is the only filter.
    ''' </summary>
    Public Sub hareketSil(ByVal sira As Integer)
        Try
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_CHAREKET WHERE (char_sira = {0})", sira))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the movements of one account filtered by cins and tip, using display headers as
    ''' column aliases. The LEFT JOIN keeps rows that have no campaign, showing an empty KAMPANYA.
    ''' Returns Nothing if the query fails.
    ''' </summary>
    Public Function cariListe(ByVal ckod As String, ByVal cins As Integer, ByVal tip As Integer) As DataTable
        Dim dt As DataTable = Nothing
        Try
            Dim id As Integer = 0
            id = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(ckod, "'", "''")))
            dt = Factory.Nesne.FillData(String.Format("SELECT WT_CHAREKET.char_sira AS SIRA,WT_CHAREKET.char_seri AS SERİ,WT_CHAREKET.char_tarih AS TARİH, WT_KAMPANYA.kmp_ad AS KAMPANYA,  WT_CHAREKET.char_ara_tutar AS [ARA TUTAR], WT_CHAREKET.char_kdv_tutar AS [KDV TUTAR], WT_CHAREKET.char_iskonto_tutar AS [İSK TUTAR],  WT_CHAREKET.char_meblag AS [GENEL TUTAR],WT_CHAREKET.char_evr_seri,WT_CHAREKET.char_evr_sira,WT_CHAREKET.char_yazdirildi FROM WT_CHAREKET LEFT OUTER JOIN  WT_KAMPANYA ON WT_CHAREKET.char_ck_id = WT_KAMPANYA.kmp_id  WHERE (WT_CHAREKET.char_cr_id = '{0}') AND (WT_CHAREKET.char_cins = {1}) AND (WT_CHAREKET.char_tip = {2})", id, cins, tip))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns a summary of one movement as strings: series, the four amounts, campaign name and
    ''' campaign id in slots 0 to 6, while slot 7 is never set. If several rows share the sequence,
    ''' the last row read wins; with no rows, every slot stays Nothing.
    ''' </summary>
    Public Function cariHarOz(ByVal sira As String) As Array
        Dim a(7) As String
        ' The Using block disposes the reader even when reading fails partway.
        Using reader As DataReader = Factory.Nesne.ReadData(String.Format("SELECT WT_CHAREKET.char_seri AS SERİ, WT_CHAREKET.char_ara_tutar AS [ARA TUTAR], WT_CHAREKET.char_kdv_tutar AS [KDV TUTAR], WT_CHAREKET.char_iskonto_tutar AS [İSK TUTAR],WT_CHAREKET.char_meblag AS [GENEL TUTAR],WT_KAMPANYA.kmp_ad AS KAMPANYA,WT_KAMPANYA.kmp_id AS ID FROM  WT_CHAREKET LEFT OUTER JOIN WT_KAMPANYA ON WT_CHAREKET.char_ck_id = WT_KAMPANYA.kmp_id WHERE  (WT_CHAREKET.char_sira ={0}) ", sira))
            Try
                While reader.Read
                    a(0) = Cevir.Parse(Of String)(reader(0))
                    a(1) = Cevir.Parse(Of String)(reader(1))
                    a(2) = Cevir.Parse(Of String)(reader(2))
                    a(3) = Cevir.Parse(Of String)(reader(3))
                    a(4) = Cevir.Parse(Of String)(reader(4))
                    a(5) = Cevir.Parse(Of String)(reader(5))
                    a(6) = Cevir.Parse(Of String)(reader(6))
                End While
            Catch ex As Exception
                Logging.GetLog.ErrorLog(ex)
            End Try

        End Using
        Return a
    End Function

    ''' <summary>
    ''' Recomputes the account's current balance from rows not yet sent (send_state 0): the cins 2
    ''' sum, the cins 3 sum, and unsent returns priced with VAT as miktar × netfiyat × (100 + kdv) /
    ''' 100. The result is (cins 3 + returns) - cins 2. It is stored as cr_anlik_bakiye =
    ''' cr_eski_bakiye - result and also returned.
    ''' </summary>
    Public Function cariBakiyeGuncelle(ByVal ckod As String) As Decimal
        Dim topla As Decimal = 0
        Try
            Dim bakiye As Decimal = 0
            Dim iade As Decimal = 0
            Dim borc As Decimal = 0
            Dim cid As Integer = 0
            cid = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(ckod, "'", "''")))
            'Satis Araligi
            bakiye = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sum(char_meblag) FROM WT_CHAREKET WHERE (char_cins = 2) AND (char_cr_id = '{0}') and (char_send_state=0)", cid))
            'tahsilat araligi
            borc = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sum(char_meblag) FROM WT_CHAREKET WHERE (char_cins = 3) AND (char_cr_id = '{0}') and (char_send_state=0)", cid))
            'iade hareketlerdin getirilmesi
            iade = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sum(WT_IADE.iade_miktar * (WT_IADE.iade_netfiyat * (100 + WT_STOK.stk_kdv) / 100)) AS Expr1 FROM WT_IADE INNER JOIN WT_STOK ON WT_IADE.iade_stk_id = WT_STOK.stk_id WHERE (WT_IADE.iade_cid = '{0}') AND (WT_IADE.iade_send_state=0)", cid))

            'Bakiye Hesaplama Formul
            topla = (borc + iade) - bakiye


            ' Passed as a Money parameter so the decimal is not formatted into the SQL text.
            Dim toplam As New SqlCeParameter("@toplam", SqlDbType.Money)
            toplam.Value = topla

            ' Example: a cins 2 total of 500, a cins 3 total of 200, and one return of 2 units at
            ' net 50 with 18% VAT (2 × 59 = 118) give 318 - 500 = -182. An old balance of 1000
            ' therefore becomes 1182.
            Factory.Nesne.ExecQuery(String.Format("UPDATE WT_CARI SET cr_anlik_bakiye = cr_eski_bakiye - @toplam WHERE (cr_id = '{0}')", cid), toplam)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return topla
    End Function

End Class
