''' <summary>
''' Reads and writes per-depot stock quantities in the WT_STOKMIKTAR table, joining WT_STOK and
''' WT_BARKOD so that callers work with stock codes, barcodes and names instead of numeric ids. Most
''' methods take the depot from the shared _depoID value; stokMiktarSil instead looks the depot up
''' from the code it is given. The listing methods choose their price columns from the cFiyatNo
''' config value and from _crFiyatNo, and they add a customer price column depending on _cariKod.
''' Each method catches its own exceptions and sends them to the error log, so callers get Nothing,
''' -1 or no change instead of an exception.
''' </summary>
Public Class DbStokmiktar
    Public Function stokMiktarList() As DataTable
        Try
            Dim dt As DataTable
            ' The inner join with WT_BARKOD gives one row per barcode, so a stock item with two
            ' barcodes appears twice. On any error the catch logs it and the function returns
            ' Nothing.
            dt = Data.Factory.Nesne.FillData(String.Format(" SELECT WT_STOK.stk_kod AS Kodu, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar  FROM  WT_STOKMIKTAR INNER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id where (WT_STOKMIKTAR.sm_depo_id={0})", _depoID))
            Return dt
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Function stokMiktarListeB(ByVal brkd As String, ByVal anaKod As String) As DataTable
        ' The price column name is built by appending this number to stk_fiyat. Price list 1 maps
        ' to the bare stk_fiyat column, so "1" becomes an empty suffix, while for example "3"
        ' selects stk_fiyat3.
        Dim fiyatNo As String = TORRIFEN.Functions.Config.GetConfig.GetValue(TORRIFEN.Functions.CParams.cFiyatNo, "1")
        If fiyatNo = "1" Then
            fiyatNo = ""
        End If
        Dim cariFiyatNo As String = ""
        ' The customer price suffix is added only for price lists above 1. Otherwise it stays
        ' empty and [C.Fiyat] reads the plain stk_fiyat column.
        If _crFiyatNo > 1 Then
            cariFiyatNo = _crFiyatNo
        End If
        Dim dt As DataTable = Nothing
        Try
            Dim sql As String = String.Empty
            If anaKod <> "" Then
                Dim anaID As Integer = 0
                ' The group code is resolved to its id first, and single quotes are doubled so the
                ' code can sit inside a SQL string literal.
                anaID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT anagrup_id FROM WT_ANAGRUP WHERE (anagrup_kod = '{0}')", Replace(anaKod, "'", "''")))
                ' With no current customer (_cariKod empty) the query has no [C.Fiyat] column.
                ' Callers must therefore not assume that column exists.
                If _cariKod = String.Empty Then
                    ' The barcode is matched as a prefix. For example, brkd "869" becomes LIKE
                    ' '869%', and an empty brkd matches every barcode. Rows with a NULL quantity
                    ' are excluded.
                    sql = String.Format("SELECT  WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat , WT_STOK.stk_kdv AS Kdv FROM  WT_STOKMIKTAR INNER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{1}%') AND (WT_STOK.stk_anagrup_id = '{2}') AND (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOKMIKTAR.sm_depo_id={3})", _
                         fiyatNo, Replace(brkd, "'", "''"), anaID, _depoID)
                Else
                    sql = String.Format("SELECT  WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat , WT_STOK.stk_fiyat{1} AS [C.Fiyat] , WT_STOK.stk_kdv AS Kdv FROM  WT_STOKMIKTAR INNER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{2}%') AND (WT_STOK.stk_anagrup_id = '{3}') AND (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOKMIKTAR.sm_depo_id={4})", _
        fiyatNo, cariFiyatNo, Replace(brkd, "'", "''"), anaID, _depoID)
                End If
                dt = Data.Factory.Nesne.FillData(sql)
            Else
                ' In this branch there is no group filter; otherwise it mirrors the group branch
                ' above, with the same column choice driven by _cariKod.
                sql = String.Empty
                If _cariKod = String.Empty Then
                    sql = String.Format(" SELECT  WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat , WT_STOK.stk_kdv AS Kdv FROM  WT_STOKMIKTAR INNER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{1}%') AND (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOKMIKTAR.sm_depo_id={2})", fiyatNo, Replace(brkd, "'", "''"), _depoID)
                Else
                    sql = String.Format(" SELECT  WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat ,WT_STOK.stk_fiyat{1} AS [C.Fiyat], WT_STOK.stk_kdv AS Kdv FROM  WT_STOKMIKTAR INNER JOIN  WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN  WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_BARKOD.b_barkod LIKE '{2}%') AND (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOKMIKTAR.sm_depo_id={3})", fiyatNo, cariFiyatNo, Replace(brkd, "'", "''"), _depoID)
                End If
                dt = Data.Factory.Nesne.FillData(sql)
            End If

        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
        ' dt stays Nothing if building or running either query throws.
        Return dt
    End Function

    ''' <summary>
    ''' Works like stokMiktarListeB but matches on a stock name prefix. Unlike that function, it
    ''' always returns the [C.Fiyat] column, whether or not a customer is set.
    ''' </summary>
    Function stokMiktarListeS(ByVal sAd As String, ByVal anakod As String) As DataTable
        Dim fiyatNo As String = TORRIFEN.Functions.Config.GetConfig.GetValue(TORRIFEN.Functions.CParams.cFiyatNo, "1")
        If fiyatNo = "1" Then
            fiyatNo = ""
        End If
        Dim cariFiyatNo As String = ""
        If _crFiyatNo > 1 Then
            cariFiyatNo = _crFiyatNo
        End If
        Dim dt As DataTable = Nothing
        Try
            If anakod = "" Then
                dt = Data.Factory.Nesne.FillData(String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat, WT_STOK.stk_fiyat{1} AS [C.Fiyat], WT_STOK.stk_kdv AS Kdv FROM         WT_STOKMIKTAR INNER JOIN WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOK.stk_ad LIKE '{2}%') AND (WT_STOKMIKTAR.sm_depo_id={3})", fiyatNo, cariFiyatNo, Replace(sAd, "'", "''"), _depoID))
            Else
                Dim anaID As Integer = 0
                ' The group id is compared as a quoted literal in the query below, in the same way
                ' as in stokMiktarListeB.
                anaID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT anagrup_id FROM WT_ANAGRUP WHERE (anagrup_kod = '{0}')", Replace(anakod, "'", "''")))
                dt = Data.Factory.Nesne.FillData(String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOKMIKTAR.sm_miktar AS Miktar, WT_STOK.stk_fiyat{0} AS Fiyat,WT_STOK.stk_fiyat{1} AS [C.Fiyat], WT_STOK.stk_kdv AS Kdv FROM         WT_STOKMIKTAR INNER JOIN WT_STOK ON WT_STOKMIKTAR.sm_stok_id = WT_STOK.stk_id INNER JOIN WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id WHERE (WT_STOKMIKTAR.sm_miktar IS NOT NULL) AND (WT_STOK.stk_ad LIKE '{2}%') AND (WT_STOK.stk_anagrup_id ='{3}') AND (WT_STOKMIKTAR.sm_depo_id={4})", fiyatNo, cariFiyatNo, Replace(sAd, "'", "''"), anaID, _depoID))
            End If
            
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Returns the quantity of the stock code in the _depoID depot. The dKod argument does not take
    ''' part in the lookup.
    ''' </summary>
    Function isStokMiktar(ByVal stokKod As String, ByVal dKod As String) As Decimal
        ' -1 is what the caller gets back when a lookup throws, because the catch only logs the
        ' error.
        Dim miktar As Decimal = -1
        Try
            Dim stokID As Integer = 0
            ' A two-step lookup: the stock code is first resolved to stk_id, and that id is then
            ' used to read sm_miktar for the current depot.
            stokID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(stokKod, "'", "''")))
            miktar = Data.Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE (sm_stok_id = '{0}') AND (sm_depo_id = '{1}')", stokID, _depoID))
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
        Return miktar
    End Function
    ''' <summary>
    ''' Overwrites the quantity with miktar rather than adding to it. If no WT_STOKMIKTAR row exists
    ''' for the stock and _depoID, the UPDATE matches nothing and nothing is stored. The dkod
    ''' argument is not used.
    ''' </summary>
    Sub stokMiktarGuncelle(ByVal skod As String, ByVal dkod As String, ByVal miktar As Decimal)
        Try
            Dim stokID As Integer = 0
            stokID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(skod, "'", "''")))
            ' The UPDATE uses typed SqlCe parameters; the quantity is sent as Money.
            Dim p1 As New SqlServerCe.SqlCeParameter("@stokid", SqlDbType.Int)
            p1.Value = stokID
            Dim p2 As New SqlServerCe.SqlCeParameter("@depoid", SqlDbType.Int)
            p2.Value = _depoID
            Dim p3 As New SqlServerCe.SqlCeParameter("@miktar", SqlDbType.Money)
            p3.Value = miktar
            Data.Factory.Nesne.ExecQuery("UPDATE WT_STOKMIKTAR SET sm_miktar = @miktar WHERE (sm_stok_id = @stokid) AND (sm_depo_id = @depoid)", p1, p2, p3)
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the quantity whether or not a row already exists, by deleting and then re-inserting. It
    ''' always targets _depoID, and the dkod argument is not used.
    ''' </summary>
    Sub stokmiktarEkle(ByVal skod As String, ByVal dkod As String, ByVal miktar As Decimal)
        Try
            Dim stokID As Integer = 0
            stokID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(skod, "'", "''")))
            Dim p1 As New SqlServerCe.SqlCeParameter("@stokid", SqlDbType.Int)
            p1.Value = stokID
            Dim p2 As New SqlServerCe.SqlCeParameter("@depoid", SqlDbType.Int)
            p2.Value = _depoID
            Dim p3 As New SqlServerCe.SqlCeParameter("@miktar", SqlDbType.Money)
            p3.Value = miktar
            ' Deleting first means the insert below leaves a single row for this stock and depot
            ' pair instead of adding a duplicate. Only p1 and p2 are needed here because the
            ' delete does not touch @miktar.
            Data.Factory.Nesne.ExecQuery("DELETE FROM WT_STOKMIKTAR WHERE sm_depo_id =@depoid AND sm_stok_id=@stokid", p1, p2)
            Data.Factory.Nesne.ExecQuery("INSERT INTO WT_STOKMIKTAR (sm_depo_id, sm_stok_id, sm_miktar) VALUES (@depoid,@stokid,@miktar)", p1, p2, p3)
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds miktar to the stored quantity in _depoID, so a negative value decreases stock. It
    ''' creates the row when none exists.
    ''' </summary>
    Sub MiktarGuncelle(ByVal skod As String, ByVal miktar As Decimal)
        Try
            Dim p1 As New SqlServerCe.SqlCeParameter("@stokkod", SqlDbType.NVarChar)
            p1.Value = skod
            Dim p2 As New SqlServerCe.SqlCeParameter("@depoid", SqlDbType.Int)
            p2.Value = _depoID
            ' A single join reads both the current quantity and the stock id for this code and
            ' depot, so an existing row can be updated without a second lookup.
            Dim dt As DataTable = Data.Factory.Nesne.FillData("SELECT WT_STOKMIKTAR.sm_miktar,WT_STOKMIKTAR.sm_stok_id FROM WT_STOK INNER JOIN WT_STOKMIKTAR ON WT_STOK.stk_id = WT_STOKMIKTAR.sm_stok_id WHERE     (WT_STOKMIKTAR.sm_depo_id = @depoid) AND (WT_STOK.stk_kod = @stokkod)", p1, p2)
            If dt.Rows.Count > 0 Then
                Dim stokID As Integer = dt.Rows(0)("sm_stok_id")
                Dim miktar2 As Decimal = 0
                ' A NULL quantity is treated as 0. For example, a stored 5 plus miktar 3 writes 8,
                ' while a NULL plus 3 writes 3.
                If Not IsDBNull(dt.Rows(0)("sm_miktar")) Then
                    miktar2 = dt.Rows(0)("sm_miktar")
                End If
                Dim p3 As New SqlServerCe.SqlCeParameter("@miktar", SqlDbType.Money)
                p3.Value = miktar2 + miktar
                Dim p4 As New SqlServerCe.SqlCeParameter("@stokid", SqlDbType.Int)
                p4.Value = stokID
                ' The parameters are passed in a different order than they appear in the SQL. They
                ' are bound by name, so p2 (@depoid) is reused from the select above.
                Data.Factory.Nesne.ExecQuery("UPDATE WT_STOKMIKTAR SET sm_miktar = @miktar WHERE (sm_stok_id = @stokid) AND (sm_depo_id = @depoid)", p3, p4, p2)
            Else
                Dim stokID As Integer = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(skod, "'", "''")))
                Dim p3 As New SqlServerCe.SqlCeParameter("@stokid", SqlDbType.Int)
                p3.Value = stokID
                Dim p4 As New SqlServerCe.SqlCeParameter("@miktar", SqlDbType.Money)
                p4.Value = miktar
                Data.Factory.Nesne.ExecQuery("INSERT INTO WT_STOKMIKTAR (sm_depo_id, sm_stok_id, sm_miktar) VALUES (@depoid,@stokid,@miktar)", p2, p3, p4)
            End If
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other methods, this one resolves the depot from depoKod instead of using _depoID.
    ''' It zeroes the quantity rather than deleting the row, so the row stays in place for later
    ''' updates.
    ''' </summary>
    Sub stokMiktarSil(ByVal skod As String, ByVal depoKod As String)
        Try
            Dim stokID As Integer = 0
            Dim depoID As Integer = 0
            stokID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = '{0}')", Replace(skod, "'", "''")))
            ' The depot code gets the same quote doubling as the stock code before it is placed
            ' into the lookup query.
            depoID = Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  depo_id FROM  WT_DEPO WHERE (depo_kod = '{0}')", Replace(depoKod, "'", "''")))
            Dim p1 As New SqlServerCe.SqlCeParameter("@stokid", SqlDbType.Int)
            p1.Value = stokID
            Dim p2 As New SqlServerCe.SqlCeParameter("@depoid", SqlDbType.Int)
            p2.Value = depoID
            ' If no row matches the two ids, the UPDATE changes nothing and no error is raised.
            Data.Factory.Nesne.ExecQuery("UPDATE WT_STOKMIKTAR SET sm_miktar =0 WHERE sm_depo_id=@depoid AND sm_stok_id = @stokid", p1, p2)
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    
End Class
