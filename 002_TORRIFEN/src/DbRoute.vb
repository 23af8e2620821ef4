' Reads and updates route rows in a SQL Server CE database by building SQL text and passing it to
' TORRIFEN.Data.Factory.Nesne, which fills a DataTable, returns an SqlCeResultSet or a scalar, or
' runs a command. Each query joins WT_ROUTE with WT_CARI and WT_CADRES under display-ready column
' aliases. Every method catches and logs its own exceptions, returning Nothing or simply
' returning, so callers must check for Nothing.
Imports TORRIFEN.Functions

Public Class DbRoute
    Public Sub routeDelete()

    End Sub
    ''' <summary>
    ''' Returns the route rows for week hafta on today's weekday, or Nothing if the query throws.
    ''' </summary>
    Public Function routeListe(ByVal hafta As Integer) As DataTable

        Dim dataTable As DataTable = Nothing
        ' With Monday as first day, DatePart gives 1 for Monday through 7 for Sunday, so on a
        ' Wednesday only rows with c_gun=3 match.
        Dim gun As Integer = DatePart(DateInterval.Weekday, Now, FirstDayOfWeek.Monday)

        Try
            ' Inner joins drop a route row unless its c_id matches a WT_CARI row and its ca_id
            ' matches a WT_CADRES ca_no of that same WT_CARI row.
            dataTable = TORRIFEN.Data.Factory.Nesne.FillData( _
            String.Format("SELECT  WT_ROUTE.r_id AS Sıra, WT_CARI.cr_kod AS Kod, WT_CARI.cr_ad AS Ad, WT_CARI.cr_eski_bakiye AS [Eski Bakiye], WT_CADRES.ca_adres AS Adres, WT_CADRES.ca_tel AS Telefon, WT_ROUTE.c_statu AS Durum,WT_CADRES.ca_no as [Adres No] FROM            WT_ROUTE INNER JOIN WT_CARI ON WT_ROUTE.c_id = WT_CARI.cr_id INNER JOIN WT_CADRES ON WT_ROUTE.ca_id = WT_CADRES.ca_no AND WT_CARI.cr_id = WT_CADRES.ca_id  WHERE WT_ROUTE.c_gun={0} and WT_ROUTE.c_hafta={1}", gun, hafta))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try

        Return dataTable

    End Function

    ''' <summary>
    ''' Right outer joins keep every WT_ROUTE row even without a matching WT_CARI or WT_CADRES row,
    ''' leaving those columns null; several addresses yield one row each.
    ''' </summary>
    Public Function tumRouteListe() As SqlServerCe.SqlCeResultSet

        Try
            Return TORRIFEN.Data.Factory.Nesne.ReadResultset( _
            "SELECT  WT_ROUTE.r_id AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], WT_ROUTE.c_yeni_bakiye AS [YENİ BAKİYE], WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO],WT_CARI.cr_isk2 AS [2. İSKONTO], WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], WT_CARI.cr_isk5 AS [5. İSKONTO], WT_ROUTE.c_statu AS DURUM, WT_CADRES.ca_no AS [ADRES NO],WT_CADRES.ca_not,WT_CARI.cr_fiyatno,WT_CARI.cr_isk_kod,WT_CARI.cr_risk_limiti " & _
            " FROM WT_CADRES RIGHT OUTER JOIN " & _
            " WT_CARI ON WT_CADRES.ca_id = WT_CARI.cr_id RIGHT OUTER JOIN " & _
            " WT_ROUTE ON WT_CARI.cr_id = WT_ROUTE.c_id ")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    Public Function tumRouteListe(ByVal cari_kodu As String, ByVal rutDisi As Boolean) As SqlServerCe.SqlCeResultSet
        Application.DoEvents()
        Try
            Dim sql As String
            ' This branch reads WT_CARI directly, putting constant 0 in SIRA, YENİ BAKİYE and
            ' DURUM so the columns line up with the route query; doubling single quotes keeps a
            ' code like A'B inside the literal.
            If rutDisi Then
                sql = String.Format(" SELECT  0 AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], 0 AS [YENİ BAKİYE], WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO],WT_CARI.cr_isk2 AS [2. İSKONTO], WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], WT_CARI.cr_isk5 AS [5. İSKONTO], 0 AS DURUM, WT_CADRES.ca_no AS [ADRES NO],WT_CADRES.ca_not,WT_CARI.cr_fiyatno,WT_CARI.cr_isk_kod,WT_CARI.cr_risk_limiti " & _
                " FROM         WT_CARI LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id where WT_CARI.cr_kod='{0}'", Replace(cari_kodu, "'", "''"))
            Else
                ' The inner join limits results to codes present in WT_ROUTE, while the left join
                ' keeps rows with no address.
                sql = String.Format(" SELECT  WT_ROUTE.r_id AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], WT_ROUTE.c_yeni_bakiye AS [YENİ BAKİYE], WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO],WT_CARI.cr_isk2 AS [2. İSKONTO], WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], WT_CARI.cr_isk5 AS [5. İSKONTO], WT_ROUTE.c_statu AS DURUM, WT_CADRES.ca_no AS [ADRES NO],WT_CADRES.ca_not,WT_CARI.cr_fiyatno,WT_CARI.cr_isk_kod,WT_CARI.cr_risk_limiti " & _
                 " FROM         WT_ROUTE INNER JOIN  WT_CARI ON WT_ROUTE.c_id = WT_CARI.cr_id LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id where WT_CARI.cr_kod='{0}'", Replace(cari_kodu, "'", "''"))
            End If

            Return TORRIFEN.Data.Factory.Nesne.ReadResultset(sql)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up the WT_CARI id for ckod, then writes it and status st onto route row rt; the update
    ''' is skipped if the lookup throws.
    ''' </summary>
    Public Sub statuUpdate(ByVal rt As Integer, ByVal ckod As String, ByVal st As Integer) 'cari statu alana göre

        Try
            Dim cid As Integer
            cid = TORRIFEN.Data.Factory.Nesne.ExecScalar(Of Integer)( _
            String.Format("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = '{0}')", Replace(ckod, "'", "''")))
            TORRIFEN.Data.Factory.Nesne.ExecQuery(String.Format("UPDATE WT_ROUTE SET c_id = '{0}', c_statu = {1} WHERE  (r_id = {2})", _
            cid, st, rt))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
End Class
