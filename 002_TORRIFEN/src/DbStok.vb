' Builds product search queries over WT_STOK joined with barcode, depot quantity and group tables,
' and returns the rows as DataTables through Factory.Nesne.FillData. The price column comes from
' the SInCariFiyatNo setting. When a customer is selected in MdlMain._cariKod, a second customer
' price column is taken from MdlMain._crFiyatNo, and MdlMain._depoID limits quantities to one
' depot. Text inputs pass through SqlText before being quoted, and query failures are logged with
' Nothing returned, so callers must check for Nothing.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Public Class DbStok
    ''' <summary>
    ''' Doubles single quotes so the text cannot end the quoted SQL literal early, e.g. D'Or becomes
    ''' D''Or; Nothing stays Nothing.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Searches products whose name starts with ad, optionally within the group whose code is
    ''' anaKod. Each row has the code, greatest barcode, name, depot quantity, price, stk_kdv and
    ''' stk_fiyat10 as Maliyet, ordered by name.
    ''' </summary>
    Public Function stokList(ByVal ad As String, ByVal anaKod As String) As DataTable
        Dim result As DataTable = Nothing
        Try
            ' A setting of 1 maps to an empty suffix so the column is stk_fiyat; a setting of 5
            ' would give stk_fiyat5.
            Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
            If fiyat = "1" Then
                fiyat = ""
            End If
            ' Customer price suffix: a _crFiyatNo of 0 or 1 leaves it empty, so [C.Fiyat] reads
            ' stk_fiyat, while 4 makes it read stk_fiyat4.
            Dim crFiyatNo As String = ""
            If MdlMain._crFiyatNo > 1 Then
                crFiyatNo = CStr(MdlMain._crFiyatNo)
            End If
            Dim sql As String = String.Empty
            ' A Nothing anaKod compares equal to an empty string in Visual Basic, so it also takes
            ' the ungrouped branch.
            If anaKod <> "" Then
                Dim anaId As Integer = 0
                ' Resolves the group code to its id first, because WT_STOK is filtered on
                ' stk_anagrup_id; the returned id is then placed in quotes in the filter.
                anaId = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT anagrup_id FROM WT_ANAGRUP WHERE (anagrup_kod = '{0}')", SqlText(anaKod)))
                ' With no selected customer, and a Nothing _cariKod counts as empty here too, the
                ' query has no [C.Fiyat] column, so code reading the result must allow for either
                ' column set.
                If MdlMain._cariKod = String.Empty Then
                    ' MAX over WT_BARKOD with the GROUP BY gives one row per distinct product
                    ' code, name, quantity and price combination, showing the highest barcode when
                    ' a product has several. The inner join leaves out products without any
                    ' barcode, and the LIKE pattern matches by prefix, so ad "KAL" matches names
                    ' beginning with KAL.
                    sql = String.Format("SELECT WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM  WT_STOKMIKTAR RIGHT OUTER JOIN   WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN" & _
                                        "  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id " & _
                                        " WHERE (WT_STOK.stk_anagrup_id = '{1}') AND (WT_STOK.stk_ad LIKE '{2}%') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, anaId, SqlText(ad), MdlMain._depoID)
                Else
                    ' Customer variant: adds stk_fiyat{1} as [C.Fiyat], which must also appear in
                    ' the GROUP BY because it is not aggregated.
                    sql = String.Format("SELECT WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} as [C.Fiyat],WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM         WT_STOK LEFT OUTER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                        " WHERE (WT_STOK.stk_anagrup_id = '{2}') AND (WT_STOK.stk_ad LIKE '{3}%') and (WT_STOKMIKTAR.sm_depo_id={4}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, crFiyatNo, anaId, SqlText(ad), MdlMain._depoID)
                End If
            Else
                ' The ungrouped branches repeat the same two query shapes without the
                ' stk_anagrup_id filter, so their placeholder numbers shift down by one.
                If MdlMain._cariKod = String.Empty Then
                    sql = String.Format("SELECT   WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM  WT_STOKMIKTAR RIGHT OUTER JOIN   WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN" & _
                                            "  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                            " WHERE (WT_STOK.stk_ad LIKE '{1}%') and (WT_STOKMIKTAR.sm_depo_id={2}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, SqlText(ad), MdlMain._depoID)
                Else
                    sql = String.Format("SELECT     WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} as [C.Fiyat], " & _
                                         " WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                         " FROM         WT_STOK LEFT OUTER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN" & _
                                            " WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                            " WHERE (WT_STOK.stk_ad LIKE '{2}%') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, crFiyatNo, SqlText(ad), MdlMain._depoID)
                End If
            End If
            result = Factory.Nesne.FillData(sql)

        Catch ex As Exception
            ' The exception is logged and swallowed, and result stays Nothing because FillData
            ' never assigned it.
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Stok kodu bulur
    ''' </summary>
    Public Function stokList2(ByVal kod As String, ByVal anaKod As String) As DataTable
        ' Same four-branch search as stokList(ad, anaKod), but the prefix match is on stk_kod
        ' instead of the name; the result is still sorted by name.
        Dim result As DataTable = Nothing
        Try
            Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
            If fiyat = "1" Then
                fiyat = ""
            End If
            Dim crFiyatNo As String = ""
            If MdlMain._crFiyatNo > 1 Then
                crFiyatNo = CStr(MdlMain._crFiyatNo)
            End If
            Dim sql As String = String.Empty
            If anaKod <> "" Then
                Dim anaId As Integer = 0
                anaId = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT anagrup_id FROM WT_ANAGRUP WHERE (anagrup_kod = '{0}')", SqlText(anaKod)))
                If MdlMain._cariKod = String.Empty Then
                    sql = String.Format("SELECT WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM  WT_STOKMIKTAR RIGHT OUTER JOIN   WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN" & _
                                        "  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id " & _
                                        " WHERE (WT_STOK.stk_anagrup_id = '{1}') AND (WT_STOK.stk_kod LIKE '{2}%') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, anaId, SqlText(kod), MdlMain._depoID)
                Else
                    ' Here {0} and {1} are both price suffixes, so with the setting at 1 and
                    ' _crFiyatNo at 1, Fiyat and [C.Fiyat] both read stk_fiyat; with the setting
                    ' at 2 and _crFiyatNo at 3 they read stk_fiyat2 and stk_fiyat3.
                    sql = String.Format("SELECT WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} as [C.Fiyat],WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM         WT_STOK LEFT OUTER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                        " WHERE (WT_STOK.stk_anagrup_id = '{2}') AND (WT_STOK.stk_kod LIKE '{3}%') and (WT_STOKMIKTAR.sm_depo_id={4}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, crFiyatNo, anaId, SqlText(kod), MdlMain._depoID)
                End If
            Else
                If MdlMain._cariKod = String.Empty Then
                    sql = String.Format("SELECT   WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM  WT_STOKMIKTAR RIGHT OUTER JOIN   WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN" & _
                                            "  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                            " WHERE (WT_STOK.stk_kod LIKE '{1}%') and (WT_STOKMIKTAR.sm_depo_id={2}) GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_STOKMIKTAR.sm_miktar, WT_STOK.stk_fiyat{0}, WT_STOK.stk_kdv,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, SqlText(kod), MdlMain._depoID)
                Else
                    ' The code prefix comes after the price suffixes in the argument list, so it
                    ' is placeholder {2} here but {3} in the grouped customer branch.
                    sql = String.Format("SELECT     WT_STOK.stk_kod AS [Stok Kodu], MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} as [C.Fiyat], " & _
                                        " WT_STOK.stk_kdv AS Kdv,WT_STOK.stk_fiyat10 as Maliyet" & _
                                        " FROM         WT_STOK LEFT OUTER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id INNER JOIN" & _
                                            " WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id" & _
                                            " WHERE (WT_STOK.stk_kod LIKE '{2}%') and (WT_STOKMIKTAR.sm_depo_id={3}) GROUP BY WT_STOK.stk_kod,WT_STOK.stk_ad,WT_STOK.stk_fiyat{0}, WT_STOK.stk_fiyat{1},WT_STOK.stk_kdv,WT_STOKMIKTAR.sm_miktar,WT_STOK.stk_fiyat10 order by WT_STOK.stk_ad asc", fiyat, crFiyatNo, SqlText(kod), MdlMain._depoID)
                End If
            End If
            result = Factory.Nesne.FillData(sql)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Tüm stok barkod ve fiyats döndürür.
    ''' </summary>
    Public Function stokList(ByVal ad As String) As DataTable
        ' The setting is read outside the Try, so an exception from the configuration lookup
        ' reaches the caller instead of being logged.
        Dim fiyat As String = Config.GetConfig.GetValue(CParams.SInCariFiyatNo, "1")
        If fiyat = "1" Then
            fiyat = ""
        End If
        Dim result As DataTable = Nothing
        Try
            ' Unlike the other searches there is no depot filter or grouping: the left join
            ' returns one row per barcode, and a product with no barcode still appears once with a
            ' null Barcode.
            result = Factory.Nesne.FillData(String.Format("SELECT  WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOK.stk_fiyat{0} AS Fiyat " & _
                                                           " FROM    WT_STOK LEFT OUTER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id " & _
                                                           " WHERE (WT_STOK.stk_ad LIKE '{1}%') " & _
                                                           " order by WT_STOK.stk_ad asc ", fiyat, SqlText(ad)))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return result
    End Function


End Class
