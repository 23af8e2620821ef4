' Keeps the return rows in WT_IADE of the local SQL Server CE database and keeps the depot's
' WT_STOKMIKTAR quantities in step with them. Callers take a next number from maxSira and pass it
' to hareketEkle, which inserts or rewrites the row with that iade_sira. hareketSil removes a row
' and hareketListe lists one customer's rows. Depot and address come from MdlMain._depoID and
' MdlMain._cariAdresNo. Every method catches its own exceptions, logs them and returns normally.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.Data.SqlServerCe
Public Class DbIade
    ''' <summary>
    ''' Returns the next iade_sira as the largest stored value plus one, so a max of 7 gives 8. A
    ''' result of 0 or -1 gives 1, and so does a failed query, which leaves r at 0.
    ''' </summary>
    Public Function maxSira() As Integer
        Dim r As Integer = 0
        Try
            r = Factory.Nesne.ExecScalar(Of Integer)("SELECT MAX(iade_sira) FROM WT_IADE")

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        If r = 0 Then
            r = 1
        ElseIf r = -1 Then
            r = 1
        Else
            r = r + 1
        End If
        Return r
    End Function
    ''' <summary>
    ''' Same rule as the overload above, but iade_evrak_sira is numbered separately within each
    ''' document series. If series "A" has a max of 4, this returns 5 whatever the other series
    ''' hold.
    ''' </summary>
    Public Function maxSira(ByVal seri As String) As Integer
        Dim r As Integer = 0
        Try
            Dim prm As New SqlCeParameter("@seri", SqlDbType.NVarChar)
            prm.Value = seri
            r = Factory.Nesne.ExecScalar(Of Integer)("SELECT MAX(iade_evrak_sira) FROM WT_IADE where iade_evrak_seri=@seri", prm)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        If r = 0 Then
            r = 1
        ElseIf r = -1 Then
            r = 1
        Else
            r = r + 1
        End If
        Return r
    End Function
    ''' <summary>
    ''' Inserts the return row for sira if none exists, and otherwise rewrites it. The customer and
    ''' stock ids are looked up before the branch, so both paths store the ids found for the current
    ''' ckod and skod. A Nothing code is searched as an empty string.
    ''' </summary>
    Public Sub hareketEkle(ByVal sira As Integer, ByVal cesit As String, ByVal skod As String, ByVal miktar As Decimal, _
                           ByVal fiyat As String, ByVal ckod As String, ByVal evrak_seri As String, ByVal evrak_sira As Integer, ByVal evrak_tarihi As DateTime, ByVal isk1 As Decimal, ByVal isk2 As Decimal, ByVal isk3 As Decimal, ByVal isk4 As Decimal, ByVal isk5 As Decimal, ByVal netfiyat As Decimal)
        Try
            Dim iid As Integer = 0
            iid = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT iade_id FROM WT_IADE WHERE (iade_sira = {0})", sira))
            Dim cid, sid As Integer
            cid = 0
            sid = 0
            cid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @kod)", Prm.Get("@kod", If(ckod, String.Empty), SqlDbType.NVarChar))
            sid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  stk_id FROM  WT_STOK WHERE (stk_kod = @kod)", Prm.Get("@kod", If(skod, String.Empty), SqlDbType.NVarChar))
            ' An iid of 0 means no row carries this sira, so a full row is inserted, including
            ' prices, discounts and document fields.
            If iid = 0 Then

                Dim prms As New ParameterCollection
                prms.AddItem(Prm.Get("@fiyat", Decimal.Parse(fiyat), SqlDbType.Money))
                prms.AddItem(Prm.Get("@miktar", miktar, SqlDbType.Money))
                prms.AddItem(Prm.Get("@seri", evrak_seri, SqlDbType.NVarChar))
                prms.AddItem(Prm.Get("@sira", evrak_sira, SqlDbType.Int))
                prms.AddItem(Prm.Get("@tarih", evrak_tarihi, SqlDbType.DateTime))
                prms.AddItem(Prm.Get("@isk1", Decimal.Parse(isk1), SqlDbType.Money))
                prms.AddItem(Prm.Get("@isk2", Decimal.Parse(isk2), SqlDbType.Money))
                prms.AddItem(Prm.Get("@isk3", Decimal.Parse(isk3), SqlDbType.Money))
                prms.AddItem(Prm.Get("@isk4", Decimal.Parse(isk4), SqlDbType.Money))
                prms.AddItem(Prm.Get("@isk5", Decimal.Parse(isk5), SqlDbType.Money))
                prms.AddItem(Prm.Get("@netfiyat", Decimal.Parse(netfiyat), SqlDbType.Money))
                prms.AddItem(Prm.Get("@cesit", If(cesit, String.Empty), SqlDbType.NVarChar))

                ' sira, both ids and the address number are written into the SQL text. Every other
                ' value goes through the parameters built above.
                Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_IADE (iade_sira, iade_cesit, iade_stk_id, iade_miktar, iade_fiyat, iade_cid,iade_evrak_seri,iade_evrak_sira,iade_belge_tarihi,iade_adres_no,iade_isk1,iade_isk2,iade_isk3,iade_isk4,iade_isk5,iade_netfiyat) VALUES ({0}, @cesit, '{1}',@miktar,@fiyat, '{2}',@seri,@sira,@tarih,{3},@isk1,@isk2,@isk3,@isk4,@isk5,@netfiyat)", sira, sid, cid, MdlMain._cariAdresNo), prms.ToArray)

            Else
                Dim skod1 As String = ""
                Dim siid As Integer = 0
                Dim miktar1 As Decimal = 0
                ' If several rows share the sira, the last one read wins. Its stock id and
                ' quantity drive the stock correction below.
                Using r As DataReader = Factory.Nesne.ReadData(String.Format("SELECT iade_cesit, iade_stk_id, iade_miktar FROM WT_IADE WHERE (iade_sira = {0})", sira))

                    Try
                        While (r.Read())
                            skod1 = Cevir.Parse(Of String)(r(0))
                            siid = Cevir.Parse(Of Integer)(r(1))
                            miktar1 = Cevir.Parse(Of String)(r(2))
                        End While

                    Catch ex As Exception
                        Logging.GetLog.ErrorLog(ex)
                    End Try
                End Using
                ' The old quantity leaves the van's stock; the caller then adds the new one.
                Factory.Nesne.ExecQuery("UPDATE WT_STOKMIKTAR SET sm_miktar = sm_miktar - @eski WHERE sm_stok_id = @stok AND sm_depo_id = @depo", Prm.Get("@eski", miktar1, SqlDbType.Money), Prm.Get("@stok", siid, SqlDbType.Int), Prm.Get("@depo", MdlMain._depoID, SqlDbType.Int))

                Dim prmMiktar As New SqlCeParameter("@miktar", SqlDbType.Money)
                prmMiktar.Value = miktar
                Dim prmCesit As New SqlCeParameter("@cesit", SqlDbType.NVarChar)
                prmCesit.Value = If(cesit, String.Empty)
                ' Only the type, stock id, customer id and quantity are rewritten. Prices,
                ' discounts, document series, number and date keep their inserted values.
                Factory.Nesne.ExecQuery(String.Format("UPDATE WT_IADE SET iade_cesit = @cesit, iade_stk_id = '{0}', iade_cid = '{1}', iade_miktar = @miktar WHERE (iade_sira = {2})", sid, cid, sira), New SqlCeParameter() {prmMiktar, prmCesit})
            End If
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the return row numbered sira and takes its quantity back out of the depot stock. A
    ''' non-numeric sira fails in Integer.Parse and is only logged, so nothing is deleted.
    ''' </summary>
    Public Sub hareketSil(ByVal sira As String)
        Try
            Dim siraNo As Integer = Integer.Parse(sira)
            Dim _cesit As String = String.Empty
            Dim _stkId As Integer = 0
            Dim miktar As Decimal = 0
            Using r As DataReader = Factory.Nesne.ReadData(String.Format("SELECT iade_cesit, iade_stk_id, iade_miktar FROM WT_IADE WHERE (iade_sira = {0} )", siraNo))
                Try
                    While (r.Read())
                        _cesit = Cevir.Parse(Of String)(r(0))
                        _stkId = Cevir.Parse(Of Integer)(r(1))
                        miktar = Cevir.Parse(Of Decimal)(r(2))
                    End While
                Catch ex As Exception
                    Logging.GetLog.ErrorLog(ex)
                End Try
            End Using
            Dim stokikiktar As Decimal = 0
            stokikiktar = Factory.Nesne.ExecScalar(Of Decimal)(String.Format("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE (sm_stok_id = '{0}') AND (sm_depo_id = '{1}')", _stkId, MdlMain._depoID))

            ' Equal quantities remove the stock row. A smaller return leaves the difference, so a
            ' stock of 10 minus a return of 3 stores 7. A return larger than the stock leaves the
            ' stock row untouched.
            If miktar = stokikiktar Then
                Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_STOKMIKTAR WHERE sm_depo_id= '{0}' AND  sm_stok_id = '{1}'", MdlMain._depoID, _stkId))
            ElseIf miktar < stokikiktar Then
                ' InvariantCulture keeps the decimal separator as '.' inside the SQL text whatever
                ' the device culture, so 7.5 is written rather than 7,5.
                Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "UPDATE WT_STOKMIKTAR SET sm_miktar = '{0}' WHERE     (sm_stok_id = '{1}') AND (sm_depo_id = '{2}')", stokikiktar - miktar, _stkId, MdlMain._depoID))
            End If
            Factory.Nesne.ExecQuery(String.Format("DELETE FROM WT_IADE WHERE (iade_sira = {0})", siraNo))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists one customer's returns by customer code. The right outer joins keep returns whose
    ''' stock is missing, leaving name and barcode empty. MAX with GROUP BY folds several barcodes
    ''' of one item into a single row. Returns Nothing if any step fails.
    ''' </summary>
    Public Function hareketListe(ByVal cKod As String) As DataTable
        Dim table As DataTable = Nothing
        Try
            Dim cid As Integer = 0

            cid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @kod)", Prm.Get("@kod", If(cKod, String.Empty), SqlDbType.NVarChar))

            table = Factory.Nesne.FillData(String.Format("SELECT     WT_IADE.iade_sira AS Sıra, WT_IADE.iade_cesit AS Çeşit, MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_IADE.iade_miktar AS Miktar,WT_STOK.stk_kod as [Stok Kodu] FROM WT_BARKOD RIGHT OUTER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id RIGHT OUTER JOIN WT_IADE ON WT_STOK.stk_id = WT_IADE.iade_stk_id WHERE     (WT_IADE.iade_cid = {0}) GROUP BY WT_IADE.iade_sira, WT_IADE.iade_cesit, WT_STOK.stk_ad, WT_IADE.iade_miktar,WT_STOK.stk_kod", cid))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return table
    End Function
End Class
