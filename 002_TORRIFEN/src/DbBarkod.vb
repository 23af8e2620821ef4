' Looks up stock items by barcode in SQL Server CE tables and returns them either as DataTables
' for lists or as string dictionaries for a single item. Most queries take the base price column
' from the Fiyat_Kolon_No setting and a customer price column from _crFiyatNo, and they filter
' quantities by _depoID. The list queries add the customer price only when _cariKod is not empty.
' barkodList and the Try blocks in barkodBul and barkodBulStok only log errors, so callers get
' Nothing or a partly filled dictionary. The public stokmiktarkontrolsuz flag must be set just
' before the barkodBulStok call it should affect.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Text
Imports System.Data.SqlServerCe

Public Class DbBarkod

    ''' <summary>
    ''' When True, the next barkodBulStok call drops its non-null quantity filter. That call sets
    ''' the flag back to False, so it must be set again for each call that needs it.
    ''' </summary>
    Public stokmiktarkontrolsuz As Boolean = False

    ''' <summary>
    ''' Returns stock rows whose barcode starts with the given text, limited to the current depot
    ''' and, when anaKod is not empty, to the main group with that code. If any step throws, the
    ''' error is only logged and the result is Nothing.
    ''' </summary>
    Public Function barkodList(ByVal barkod As String, ByVal anaKod As String) As DataTable
        Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
        ' A setting of "1" maps to the bare stk_fiyat column; "3" selects stk_fiyat3.
        If kolonNo = "1" Then kolonNo = ""

        Dim cFiyat As String = ""
        ' Customer price column suffix: with _crFiyatNo = 4 the cari queries read stk_fiyat4. With
        ' 1 or less the suffix stays empty and the bare stk_fiyat column is read.
        If _crFiyatNo > 1 Then cFiyat = _crFiyatNo

        Dim sql As String
        Dim dr As DataTable = Nothing

        sql = String.Empty
        Try

            If Not (anaKod = String.Empty) Then

                Dim anaGrupID As Integer = 0
                ' The group code is turned into its id first, so the stock query can filter on
                ' stk_anagrup_id directly.
                anaGrupID = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT anagrup_id FROM WT_ANAGRUP WHERE (anagrup_kod = '{0}')", Replace(anaKod, "'", "''")))

                If _cariKod = String.Empty Then
                    ' Grouping by the stock fields with MAX(b_barkod) turns a stock with several
                    ' matching barcodes into one row that shows the greatest barcode string. The
                    ' WHERE condition on sm_depo_id keeps only stocks with a quantity row for
                    ' _depoID, even though the join is an outer join.
                    sql = String.Format("SELECT  WT_STOK.stk_kod AS [Stok Kodu],  MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar,  WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet " & _
                       "FROM  WT_STOKMIKTAR RIGHT OUTER JOIN " & _
                             " WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN " & _
                             " WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{1}%') AND (WT_STOK.stk_anagrup_id = '{2}') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", kolonNo, Replace(barkod, "'", "''"), anaGrupID, _depoID)
                Else
                    ' Eğer CARİ KART açık ise Cari fiyatı gösterilsin.
                    sql = String.Format("SELECT WT_STOK.stk_kod AS [Stok Kodu],  MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} as [C.Fiyat],WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet " & _
                        "FROM  WT_STOK LEFT OUTER JOIN  WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN" & _
                        " WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{2}%') AND (WT_STOK.stk_anagrup_id = '{3}') and (WT_STOKMIKTAR.sm_depo_id={4}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10  order by WT_STOK.stk_ad asc", kolonNo, cFiyat, Replace(barkod, "'", "''"), anaGrupID, _depoID)
                End If
                ' When _cariKod is set, the query built above adds the customer price as a C.Fiyat
                ' column next to Fiyat and also groups by it.
                dr = Factory.Nesne.FillData(sql)
            Else
                ' anakodu yoksa
                If _cariKod = String.Empty Then
                    ' Same grouped query as in the group branch, minus the group filter, so it
                    ' lists every barcode in the current depot that starts with the text.
                    sql = String.Format("SELECT  WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet FROM  WT_STOKMIKTAR RIGHT OUTER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{1}%') and (WT_STOKMIKTAR.sm_depo_id={2}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", kolonNo, Replace(barkod, "'", "''"), _depoID)
                Else
                    ' Eğer CARİ KART açık ise Cari fiyatı gösterilsin.
                    sql = String.Format("SELECT  WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_fiyat{1} as [C.Fiyat], WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet FROM WT_STOK LEFT OUTER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{2}%') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc ", kolonNo, cFiyat, Replace(barkod, "'", "''"), _depoID)
                End If
                dr = Factory.Nesne.FillData(sql)
            End If

        Catch ex As Exception
            ' dr stays Nothing after an error, so callers must check for it.
            Logging.GetLog.ErrorLog(ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Overload without the depot filter, group filter or grouping. It returns one row per matching
    ''' barcode, and the inner join leaves out stocks that have no barcode.
    ''' </summary>
    Public Function barkodList(ByVal barkod As String) As DataTable
        Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
        If kolonNo = "1" Then kolonNo = ""

        Dim dr As DataTable = Nothing

        Try
            dr = Factory.Nesne.FillData(String.Format("SELECT WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, " & _
                                                      "WT_STOK.stk_fiyat{0} AS Fiyat " & _
                                                     "FROM   WT_STOK INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id " & _
                                                     "WHERE (WT_BARKOD.b_barkod LIKE '{1}%')  " & _
                                                     "order by WT_STOK.stk_ad asc", kolonNo, Replace(barkod, "'", "''")))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Returns, as strings keyed by name, the fields of the stock whose barcode exactly matches,
    ''' limited to the current depot. An unknown barcode gives an empty dictionary.
    ''' </summary>
    Public Function barkodBul(ByVal barkodNo As String) As Dictionary(Of String, String)
        Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
        If kolonNo = "1" Then kolonNo = ""

        Dim cFiyat As String = ""
        If _crFiyatNo > 1 Then cFiyat = _crFiyatNo
        Dim dct As New Dictionary(Of String, String)
        Dim mkdv As Integer = 0
        Dim dvz As String = ""

        ' Columns 0 to 3 and 8 to 10 are read by position below, so adding or moving a column in
        ' this SELECT shifts them.
        Dim r As DataReader = Factory.Nesne.ReadData(String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, " & _
                                                       "WT_STOK.stk_kdv AS Kdv, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_doviz_kisa_ad as dvz,WT_STOK.stk_fiyat{1} AS cari_fiyat,WT_STOK.stk_iskonto,WT_STOK.stk_tevkifat,WT_STOK.stk_otvuygulama,WT_STOK.stk_otvtutar " & _
                                                       "FROM         WT_STOK INNER JOIN " & _
                                                       "WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id LEFT OUTER JOIN " & _
                                                       "WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id " & _
                                                       " WHERE (WT_BARKOD.b_barkod = '{2}') and (WT_STOKMIKTAR.sm_depo_id={3})  order by WT_STOK.stk_ad asc ", kolonNo, cFiyat, Replace(barkodNo, "'", "''"), _depoID))


        Try
            Dim fiyat As Decimal

            ' If a second row is returned, its first Add repeats the key kod and throws. The catch
            ' logs this, and the dictionary keeps the values from the first row.
            While r.Read
                dct.Add("kod", Cevir.Parse(Of String)(r(0)))
                dct.Add("ad", Cevir.Parse(Of String)(r(1)))
                dct.Add("kdv", Cevir.Parse(Of String)(r(3)))
                dvz = Cevir.Parse(Of String)(r("dvz"))

                ' The customer price is used only when a customer column is active and its value
                ' is positive. With _crFiyatNo = 3 and stk_fiyat3 = 12.5 the result is 12.5, while
                ' stk_fiyat3 = 0 falls back to Fiyat. And evaluates both sides, so cari_fiyat is
                ' read even when _crFiyatNo is 1.
                If _crFiyatNo > 1 And r("cari_fiyat") > 0 Then
                    fiyat = r("cari_fiyat")
                Else
                    fiyat = r("Fiyat")
                End If
                dct.Add("fiyat", fiyat)
                dct.Add("miktar", Cevir.Parse(Of String)(r(2)))
                dct.Add("iskonto", Cevir.Parse(Of String)(r("stk_iskonto")))
                dct.Add("doviz", dvz)
                ' kur holds what DovizKur returns for the row's currency code.
                dct.Add("kur", DovizKur(dvz))
                dct.Add("tevkifat", Cevir.Parse(Of String)(r(8)))
                dct.Add("otvuygulama", Cevir.Parse(Of String)(r(9)))
                dct.Add("otvtutar", Cevir.Parse(Of String)(r(10)))
            End While
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        Finally
            ' Disposing in Finally releases the reader even when an Add throws.
            If r IsNot Nothing Then r.Dispose()
        End Try

        Return dct

    End Function

    ''' <summary>
    ''' Looks up a barcode for the stock code with a parameterized query. If there are several
    ''' barcodes the last row read wins, and no match returns an empty string.
    ''' </summary>
    Public Function BarcodeFind(ByVal stokKod As String) As String

        Dim cmdText As New StringBuilder
        cmdText.Append("SELECT WT_BARKOD.b_barkod ")
        cmdText.Append("FROM         WT_BARKOD INNER JOIN ")
        cmdText.Append(" WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id ")
        cmdText.Append(" WHERE     (WT_STOK.stk_kod = @kod) ")

        ' The stock code goes in as an NVarChar(25) parameter value and is not formatted into the
        ' SQL text.
        Dim parm As New SqlCeParameter("@kod", SqlDbType.NVarChar, 25)
        parm.Value = stokKod

        Dim r As IDataReader = Factory.Nesne.ReadData(cmdText.ToString, parm)

        Dim barkod As String = ""

        While r.Read
            barkod = CStr(r(0))
        End While

        r.Close()

        Return barkod

    End Function

    ''' <summary>
    ''' Returns the unit multiplier for a barcode by joining its stock id and unit id to WT_BIRIM.
    ''' It stays 1 when no unit row matches, and the last row wins if several do.
    ''' </summary>
    Public Function BirimKatsayi(ByVal barkod As String) As Decimal

        Dim cmdText As New StringBuilder
        cmdText.Append("SELECT     WT_BIRIM.birim_katsayi ")
        cmdText.Append(" FROM         WT_BARKOD INNER JOIN ")
        cmdText.Append("                      WT_BIRIM ON WT_BARKOD.b_stk_id = WT_BIRIM.birim_stk_id AND WT_BARKOD.b_brm_id = WT_BIRIM.birim_kod ")
        cmdText.Append(" WHERE     (WT_BARKOD.b_barkod = @kod)")

        Dim parm As New SqlCeParameter("@kod", SqlDbType.NVarChar, 25)
        parm.Value = barkod

        Dim r As IDataReader = Factory.Nesne.ReadData(cmdText.ToString, parm)

        Dim katsayi As Decimal = 1

        Try
            While r.Read
                katsayi = CDec(r(0))
            End While
        Finally
            ' Closing in Finally releases the reader even if CDec fails on the value.
            r.Close()
        End Try

        Return katsayi

    End Function

    ''' <summary>
    ''' Like barkodBul but without the currency fields. By default it returns the stock only when
    ''' its quantity for the current depot is not null, and stokmiktarkontrolsuz lifts that
    ''' condition for one call.
    ''' </summary>
    Public Function barkodBulStok(ByVal barkodNo As String) As Dictionary(Of String, String)

        Dim dct As New Dictionary(Of String, String)
        Dim fiyat As Decimal
        Dim sqlBarkod As String = String.Empty

        Try

            Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
            If kolonNo = "1" Then kolonNo = ""

            Dim cFiyat As String = ""
            If _crFiyatNo > 1 Then cFiyat = _crFiyatNo

            If stokmiktarkontrolsuz = False Then
                ' sm_miktar IS NOT NULL leaves out items whose depot quantity is null, so the
                ' dictionary comes back empty for them.
                sqlBarkod = String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, " & _
                       "WT_STOK.stk_kdv AS Kdv, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} AS cari_fiyat,WT_STOK.stk_iskonto,WT_STOK.stk_tevkifat,WT_STOK.stk_otvuygulama,WT_STOK.stk_otvtutar " & _
                       "FROM WT_STOK LEFT OUTER JOIN " & _
                       "WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN " & _
                       "WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id  " & _
                       "WHERE (WT_BARKOD.b_barkod = '{2}') and (WT_STOKMIKTAR.sm_depo_id={3}) AND (WT_STOKMIKTAR.sm_miktar IS NOT NULL)  order by WT_STOK.stk_ad asc", kolonNo, cFiyat, Replace(barkodNo, "'", "''"), _depoID)
            Else
                sqlBarkod = String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, " & _
                      "WT_STOK.stk_kdv AS Kdv, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} AS cari_fiyat,WT_STOK.stk_iskonto,WT_STOK.stk_tevkifat,WT_STOK.stk_otvuygulama,WT_STOK.stk_otvtutar " & _
                      "FROM WT_STOK LEFT OUTER JOIN " & _
                      "WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN " & _
                      "WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod = '{2}') and (WT_STOKMIKTAR.sm_depo_id={3})  order by WT_STOK.stk_ad asc", kolonNo, cFiyat, Replace(barkodNo, "'", "''"), _depoID)
                ' The reset happens before the query runs, so the relaxed mode is used up even if
                ' reading then fails.
                stokmiktarkontrolsuz = False
            End If


            Dim r As DataReader = Factory.Nesne.ReadData(sqlBarkod)

            Try

                While r.Read
                    dct.Add("kod", Cevir.Parse(Of String)(r(0)))
                    dct.Add("ad", Cevir.Parse(Of String)(r(1)))
                    dct.Add("kdv", Cevir.Parse(Of String)(r(3)))


                    ' Same customer price rule as in barkodBul. fiyat is set through the indexer
                    ' instead of Add, so it would not throw on a repeated key, but the Add for kod
                    ' on a second row still does.
                    If _crFiyatNo > 1 And r("cari_fiyat") > 0 Then
                        dct("fiyat") = Cevir.Parse(Of String)(r("cari_fiyat"))
                    Else
                        dct("fiyat") = r("Fiyat")
                    End If
                    dct.Add("miktar", Cevir.Parse(Of String)(r(2)))

                    dct.Add("iskonto", Cevir.Parse(Of String)(r("stk_iskonto")))
                    dct.Add("tevkifat", Cevir.Parse(Of String)(r("stk_tevkifat")))

                    dct.Add("otvuygulama", Cevir.Parse(Of String)(r("stk_otvuygulama")))
                    dct.Add("otvtutar", Cevir.Parse(Of String)(r("stk_otvtutar")))
                End While
            Catch ex As Exception
                ' This catch logs errors from reading. The outer catch covers errors while
                ' building the query or opening the reader. In both cases the dictionary is
                ' returned as far as it was filled.
                Logging.GetLog.ErrorLog(ex)
            Finally
                If r IsNot Nothing Then r.Dispose()
            End Try

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return dct

    End Function

End Class
