' Records km readings into WT_KM and reads back the largest one.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports System.Data.SqlServerCe
Public Class DbKm
    Public Sub dbKm()

    End Sub
    ''' <summary>
    ''' Resolves the seller code and customer code to their ids, stamps the current local time as a
    ''' parameter and inserts one reading. InvariantCulture keeps km's decimal separator a '.' in
    ''' the SQL text, for example 125.5.
    ''' </summary>
    Public Sub kmEkle(ByVal sKod As String, ByVal cariKod As String, ByVal adresNo As Integer, ByVal km As Decimal, ByVal statu As Integer)
        Try
            Dim cid, sid As Integer
            sid = 0
            cid = 0
            cid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  cr_id FROM  WT_CARI WHERE (cr_kod = @kod)", Prm.Get("@kod", If(cariKod, String.Empty), SqlDbType.NVarChar))
            sid = Factory.Nesne.ExecScalar(Of Integer)("SELECT  s_id FROM WT_SATICI WHERE (s_kod = @kod)", Prm.Get("@kod", If(sKod, String.Empty), SqlDbType.NVarChar))
            Dim prmTarih As New SqlCeParameter("@tarih", SqlDbType.DateTime)
            prmTarih.Value = Now
            Factory.Nesne.ExecQuery(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO WT_KM(km_s_id, km_cr_id,km_cr_aid, km_saat, km, km_statu) VALUES ('{0}','{1}',{2},@tarih,'{3}','{4}')", sid, cid, adresNo, km, statu), prmTarih)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the largest km in any row, or 0 when the query fails.
    ''' </summary>
    Public Function alinanYol() As Decimal
        Dim km As Decimal = 0
        Try
            km = Factory.Nesne.ExecScalar(Of Decimal)("SELECT  MAX(km) FROM WT_KM")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return km
    End Function
End Class
