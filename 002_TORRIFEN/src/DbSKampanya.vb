' Reads campaign data for products from WT_STOK, WT_STOKKAMPANYA, WT_KAMPANYA, WT_CARI and
' WT_BARKOD. It builds SQL text and hands it to Factory.Nesne, which returns a DataTable or a
' DataReader. String inputs go through SqlText before being placed inside quoted literals, while
' integer ids are formatted in directly. promosyonStokKod and StokBilgileri pick the price column
' from the SInCariFiyatNo setting. The list methods log failures and return Nothing, while
' KarmaKapmanyaVarmi and StokBilgileri have no handler and signal a missing row with -1 entries.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.Text
Public Class DbSKampanya


    ''' <summary>
    ''' Empty public method; Visual Basic constructors are named New, so this is an ordinary method
    ''' and does not run when the class is created.
    ''' </summary>
    Public Sub dbSKampanya()

    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value stays inside the surrounding quoted SQL literal,
    ''' e.g. O'Neil becomes O''Neil; Nothing is passed through unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Lists the campaigns attached to the product whose code is skod, keeping rows linked to the
    ''' customer code ckod or rows whose sk_cr_id is 0; the last column is the code of the
    ''' promotional product referenced by sk_prm_stk_id. On any failure the exception is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function sKampanyaList(ByVal skod As String, ByVal ckod As String) As DataTable
        Dim result As DataTable = Nothing
        Try
            Dim sb As StringBuilder = New StringBuilder

            sb.Append("SELECT   WT_KAMPANYA.kmp_ad, WT_KAMPANYA.kmp_id, WT_KAMPANYA.kmp_cesit, WT_KAMPANYA.kmp_limit, WT_KAMPANYA.kmp_yuzde_indirim, WT_KAMPANYA.kmp_tutar_indirim, WT_KAMPANYA.kmp_adet, WT_KAMPANYA.kmp_promosyon_adet, WT_STOK.stk_kod ")
            sb.Append(" FROM   WT_STOK AS WT_STOK_1 LEFT OUTER JOIN  WT_STOKKAMPANYA ON WT_STOK_1.stk_id = WT_STOKKAMPANYA.sk_stk_id LEFT OUTER JOIN  WT_CARI ON WT_STOKKAMPANYA.sk_cr_id = WT_CARI.cr_id LEFT OUTER JOIN ")
            sb.Append("  WT_KAMPANYA ON WT_STOKKAMPANYA.sk_kmp_id = WT_KAMPANYA.kmp_id LEFT OUTER JOIN  WT_STOK ON WT_STOKKAMPANYA.sk_prm_stk_id = WT_STOK.stk_id ")
            sb.Append(String.Format(" WHERE (WT_STOK_1.stk_kod = '{0}') AND (WT_CARI.cr_kod = '{1}' OR WT_STOKKAMPANYA.sk_cr_id =0)", SqlText(skod), SqlText(ckod)))
            result = Factory.Nesne.FillData(sb.ToString)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same query as the two-argument overload, further limited to one campaign; kampanyaId is an
    ''' Integer, so it is formatted into the SQL without quotes.
    ''' </summary>
    Public Function sKampanyaList(ByVal skod As String, ByVal ckod As String, ByVal kampanyaId As Integer) As DataTable
        Dim result As DataTable = Nothing
        Try
            Dim sb As StringBuilder = New StringBuilder

            sb.Append("SELECT   WT_KAMPANYA.kmp_ad, WT_KAMPANYA.kmp_id, WT_KAMPANYA.kmp_cesit, WT_KAMPANYA.kmp_limit, WT_KAMPANYA.kmp_yuzde_indirim, WT_KAMPANYA.kmp_tutar_indirim, WT_KAMPANYA.kmp_adet, WT_KAMPANYA.kmp_promosyon_adet, WT_STOK.stk_kod ")
            sb.Append(" FROM   WT_STOK AS WT_STOK_1 LEFT OUTER JOIN  WT_STOKKAMPANYA ON WT_STOK_1.stk_id = WT_STOKKAMPANYA.sk_stk_id LEFT OUTER JOIN  WT_CARI ON WT_STOKKAMPANYA.sk_cr_id = WT_CARI.cr_id LEFT OUTER JOIN ")
            sb.Append("  WT_KAMPANYA ON WT_STOKKAMPANYA.sk_kmp_id = WT_KAMPANYA.kmp_id LEFT OUTER JOIN  WT_STOK ON WT_STOKKAMPANYA.sk_prm_stk_id = WT_STOK.stk_id ")
            sb.Append(String.Format(" WHERE (WT_STOK_1.stk_kod = '{0}') AND (WT_KAMPANYA.kmp_id={1}) AND (WT_CARI.cr_kod = '{2}' OR WT_STOKKAMPANYA.sk_cr_id =0)", SqlText(skod), kampanyaId, SqlText(ckod)))
            result = Factory.Nesne.FillData(sb.ToString)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns only the id and name of each campaign matching the same product and customer
    ''' conditions as sKampanyaList; errors are logged and give Nothing.
    ''' </summary>
    Public Function KampanyaListe(ByVal skod As String, ByVal ckod As String) As DataTable
        Dim result As DataTable = Nothing

        Try

            Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
            If fiyat = "1" Then
                fiyat = ""
            End If
            Dim sb As StringBuilder = New StringBuilder
            sb.Append("SELECT   WT_KAMPANYA.kmp_id,WT_KAMPANYA.kmp_ad")
            sb.Append(" FROM   WT_STOK AS WT_STOK_1 LEFT OUTER JOIN  WT_STOKKAMPANYA ON WT_STOK_1.stk_id = WT_STOKKAMPANYA.sk_stk_id LEFT OUTER JOIN  WT_CARI ON WT_STOKKAMPANYA.sk_cr_id = WT_CARI.cr_id LEFT OUTER JOIN ")
            sb.Append("  WT_KAMPANYA ON WT_STOKKAMPANYA.sk_kmp_id = WT_KAMPANYA.kmp_id LEFT OUTER JOIN  WT_STOK ON WT_STOKKAMPANYA.sk_prm_stk_id = WT_STOK.stk_id ")
            sb.Append(String.Format(" WHERE (WT_STOK_1.stk_kod = '{0}') AND (WT_CARI.cr_kod = '{1}' OR WT_STOKKAMPANYA.sk_cr_id =0)", SqlText(skod), SqlText(ckod)))
            result = Factory.Nesne.FillData(sb.ToString)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Looks up the promotional product for campaign kampanyaId and main product code skod,
    ''' returning its stk_kod, price and stk_kdv as strings in slots 0 to 2.
    ''' </summary>
    Public Function promosyonStokKod(ByVal kampanyaId As Integer, ByVal skod As String) As String()

        ' Four slots, but only three are filled, so index 3 is always Nothing; if no row matches
        ' or the query fails, every slot stays Nothing.
        Dim result(3) As String

        ' Price column suffix: the value 1, which is also the default passed to GetValue, selects
        ' plain stk_fiyat, while a value of 3 would select stk_fiyat3.
        Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
        If fiyat = "1" Then
            fiyat = ""
        End If

        Dim sb As String

        Try
            sb = String.Format("SELECT WT_STOK_1.stk_kod, WT_STOK_1.stk_fiyat{0}, WT_STOK_1.stk_kdv" & _
                               " FROM WT_STOKKAMPANYA RIGHT OUTER JOIN " & _
                               " WT_STOK ON WT_STOKKAMPANYA.sk_stk_id = WT_STOK.stk_id LEFT OUTER JOIN " & _
                               " WT_STOK AS WT_STOK_1 ON WT_STOKKAMPANYA.sk_prm_stk_id = WT_STOK_1.stk_id" & _
                               " WHERE (WT_STOKKAMPANYA.sk_kmp_id = {1}) AND (WT_STOK.stk_kod = '{2}') ", fiyat, kampanyaId, SqlText(skod))
            Using reader As DataReader = Factory.Nesne.ReadData(sb)
                ' Each row overwrites the previous one, so when several rows match, the last row
                ' read wins.
                While reader.Read
                    result(0) = Cevir.Parse(Of String)(reader(0))
                    result(1) = Cevir.Parse(Of String)(reader(1))
                    result(2) = Cevir.Parse(Of String)(reader(2))
                End While
            End Using
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Checks whether the barcode belongs to a product in a campaign whose kmp_cesit is 18. It
    ''' returns five objects: kmp_id, kmp_adet, kmp_promosyon_adet and sk_prm_stk_id from the first
    ''' matching row, then miktar. With no match every slot, miktar's included, is -1, and query
    ''' errors reach the caller because there is no handler.
    ''' </summary>
    Public Function KarmaKapmanyaVarmi(ByVal barkod As String, ByVal miktar As Decimal) As Object()
        Dim sb As StringBuilder = New StringBuilder

        sb.Append("SELECT  WT_KAMPANYA.kmp_id, WT_KAMPANYA.kmp_adet, WT_KAMPANYA.kmp_promosyon_adet, WT_STOKKAMPANYA.sk_prm_stk_id ")
        sb.Append(" FROM WT_BARKOD INNER JOIN WT_STOKKAMPANYA ON WT_BARKOD.b_stk_id = WT_STOKKAMPANYA.sk_stk_id INNER JOIN WT_KAMPANYA ON WT_STOKKAMPANYA.sk_kmp_id = WT_KAMPANYA.kmp_id ")
        ' The N prefix makes the barcode a Unicode string literal.
        sb.Append(String.Format(" WHERE     (WT_BARKOD.b_barkod = N'{0}') AND (WT_KAMPANYA.kmp_cesit = 18)", SqlText(barkod)))

        Dim dt As DataTable = Factory.Nesne.FillData(sb.ToString)

        Dim dizi(4) As Object

        Dim index As Integer
        If dt.Rows.Count > 0 Then
            ' Copies the four selected columns into slots 0 to 3; only the first row is used when
            ' several campaigns match.
            For index = 0 To dt.Columns.Count - 1
                dizi(index) = dt.Rows(0)(index)
            Next
            dizi(4) = miktar
        Else
            For index = 0 To dizi.Length - 1
                dizi(index) = -1
            Next
        End If
        Return dizi
    End Function

    ''' <summary>
    ''' Returns stk_kod, the configured price column and stk_kdv for product id in slots 0 to 2 of a
    ''' four-slot array. Slot 3 stays Nothing when the product is found, and all four slots are -1
    ''' when no product has that id.
    ''' </summary>
    Public Function StokBilgileri(ByVal id As Integer) As Object()

        Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
        If fiyat = "1" Then
            fiyat = ""
        End If
        Dim dt As DataTable = Factory.Nesne.FillData(String.Format("SELECT stk_kod, stk_fiyat{0},stk_kdv " & _
                                                                   " FROM WT_STOK   WHERE     (stk_id = {1})", fiyat, id))
        Dim dizi(3) As Object
        Dim index As Integer
        If dt.Rows.Count > 0 Then
            For index = 0 To dt.Columns.Count - 1
                dizi(index) = dt.Rows(0)(index)


            Next
        Else
            For index = 0 To dizi.Length - 1
                dizi(index) = -1
            Next
        End If
        Return dizi
    End Function

End Class
