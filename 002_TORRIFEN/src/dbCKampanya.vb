' Lists the campaigns assigned to a customer account, found by its code, through the
' WT_CARIKAMPANYA link table. Returns Nothing if the query fails.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class DbCKampanya
    Public Function cKampanyaList(ByVal ckod As String) As DataTable
        Dim dt As DataTable = Nothing
        Try
            ' Because of the LEFT JOINs, an account with no campaigns still returns one row whose
            ' campaign columns are empty.
            dt = Factory.Nesne.FillData((String.Format("SELECT  WT_KAMPANYA.kmp_ad, WT_KAMPANYA.kmp_id, WT_KAMPANYA.kmp_cesit, WT_KAMPANYA.kmp_limit, WT_KAMPANYA.kmp_yuzde_indirim, WT_KAMPANYA.kmp_tutar_indirim, WT_KAMPANYA.kmp_adet, WT_KAMPANYA.kmp_promosyon_adet  FROM  WT_CARI LEFT OUTER JOIN  WT_CARIKAMPANYA ON WT_CARI.cr_id = WT_CARIKAMPANYA.ck_cr_id LEFT OUTER JOIN WT_KAMPANYA ON WT_CARIKAMPANYA.ck_kmp_id = WT_KAMPANYA.kmp_id  WHERE (WT_CARI.cr_kod = '{0}')", Replace(ckod, "'", "''"))))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return dt
    End Function
End Class
