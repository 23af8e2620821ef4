' Builds report tables from the local database covering sales lines, per-customer sales totals,
' returns, collections and route customers' balances. Each method runs one fixed SELECT with no
' parameters through Factory.Nesne.FillData. It returns the DataTable, or Nothing after logging an
' error.
Imports Bluebird.Printer
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.Data.SqlServerCe
Public Class DbRapor

#Region "Dataset Oluşturma"

    ''' <summary>
    ''' Selects lines with shar_cins 2 and shar_tip 1. The inner joins drop items that have no
    ''' barcode, and MAX folds several barcodes into one. The right join to WT_KAMPANYA keeps lines
    ''' without a campaign, leaving its name empty. Since the GROUP BY covers every other column,
    ''' lines identical in all of them appear as one row.
    ''' </summary>
    Public Function rapor1() As DataTable
        Dim t As DataTable = Nothing
        Try
            Dim q As New Text.StringBuilder
            q.Append(" SELECT     MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS [Stok Adı], WT_SHAREKET.shar_stk_miktar AS Miktar, WT_SHAREKET.shar_fiyat AS Fiyat,  ")
            q.Append("                       WT_SHAREKET.shar_kdv_oran AS Kdv, WT_KAMPANYA.kmp_ad AS Kampanya, WT_SHAREKET.shar_ara_tutar AS [Ara Tutar],  ")
            q.Append("                       WT_SHAREKET.shar_kdv_tutar AS [Kdv Tutar], WT_SHAREKET.shar_isk_tutar AS [İsk Tutar], WT_SHAREKET.shar_tutar AS Tutar ")
            q.Append(" FROM         WT_KAMPANYA RIGHT OUTER JOIN ")
            q.Append("                       WT_STOK INNER JOIN ")
            q.Append("                       WT_BARKOD ON WT_STOK.stk_id = WT_BARKOD.b_stk_id INNER JOIN ")
            q.Append("                       WT_SHAREKET ON WT_STOK.stk_id = WT_SHAREKET.shar_stk_id ON WT_KAMPANYA.kmp_id = WT_SHAREKET.shar_sk_id ")
            q.Append(" WHERE     (WT_SHAREKET.shar_cins = 2) AND (WT_SHAREKET.shar_tip = 1) ")
            q.Append(" GROUP BY WT_STOK.stk_ad, WT_SHAREKET.shar_stk_miktar, WT_SHAREKET.shar_fiyat, WT_SHAREKET.shar_kdv_oran, WT_KAMPANYA.kmp_ad,  ")
            q.Append("                       WT_SHAREKET.shar_ara_tutar, WT_SHAREKET.shar_kdv_tutar, WT_SHAREKET.shar_isk_tutar, WT_SHAREKET.shar_tutar ")
            t = Factory.Nesne.FillData(q.ToString)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function
    ''' <summary>
    ''' Sums the amounts of WT_CHAREKET rows with char_cins 2 and char_tip 1 per customer code, name
    ''' and campaign, so one customer with two campaigns gives two rows. Movements with no matching
    ''' customer or campaign are kept and grouped under empty values.
    ''' </summary>
    Public Function rapor2() As DataTable
        Dim t As DataTable = Nothing
        Dim sql As New Text.StringBuilder
        sql.Append("SELECT  WT_CARI.cr_kod AS [Cari Kodu], WT_CARI.cr_ad AS [Cari Adı], WT_KAMPANYA.kmp_ad AS [Kampanya Adı], ")
        sql.Append(" sum(WT_CHAREKET.char_ara_tutar) AS [Ara Tutar], sum(WT_CHAREKET.char_kdv_tutar) AS [Kdv Tutar], sum(WT_CHAREKET.char_iskonto_tutar) AS [İskonto Tutar], sum(WT_CHAREKET.char_meblag) AS Meblağ ")
        sql.Append(" FROM WT_CARI RIGHT OUTER JOIN WT_CHAREKET ON WT_CARI.cr_id = WT_CHAREKET.char_cr_id LEFT OUTER JOIN WT_KAMPANYA ON WT_CHAREKET.char_ck_id = WT_KAMPANYA.kmp_id ")
        sql.Append(" WHERE (WT_CHAREKET.char_cins = 2) AND (WT_CHAREKET.char_tip = 1)")
        sql.Append(" group by WT_CARI.cr_kod , WT_CARI.cr_ad , WT_KAMPANYA.kmp_ad ")
        Try
            t = Factory.Nesne.FillData(sql.ToString)

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function
    ''' <summary>
    ''' Lists every return row with its customer and stock, across all customers. The outer joins
    ''' keep returns whose stock or customer is missing.
    ''' </summary>
    Public Function rapor3() As DataTable
        Dim t As DataTable = Nothing
        Try
            t = Factory.Nesne.FillData("SELECT WT_CARI.cr_kod AS Kod, WT_CARI.cr_ad AS Cari, WT_IADE.iade_cesit AS Tip, WT_STOK.stk_ad AS Stok, WT_IADE.iade_miktar AS Miktar FROM  WT_STOK RIGHT OUTER JOIN WT_IADE ON WT_STOK.stk_id = WT_IADE.iade_stk_id LEFT OUTER JOIN WT_CARI ON WT_IADE.iade_cid = WT_CARI.cr_id")
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function

    ''' <summary>
    ''' Matches collections to WT_CHAREKET by sira. WT_TAHSILAT is on the kept side of the right
    ''' join, but the char_cins = 3 filter still drops collections with no matching movement. Rows
    ''' are sorted by customer code, descending.
    ''' </summary>
    Public Function rapor4() As DataTable
        Dim t As DataTable = Nothing
        Dim sql As New Text.StringBuilder
        sql.Append("SELECT WT_CARI.cr_kod AS Kod, WT_TAHSILAT.tah_cesit AS Çeşit, WT_CARI.cr_ad AS Ad, WT_TAHSILAT.tah_tutar AS Tutar ")
        sql.Append(" FROM  WT_CHAREKET LEFT OUTER JOIN  WT_CARI ON WT_CHAREKET.char_cr_id = WT_CARI.cr_id RIGHT OUTER JOIN ")
        sql.Append(" WT_TAHSILAT ON WT_CHAREKET.char_sira = WT_TAHSILAT.tah_sira WHERE (WT_CHAREKET.char_cins = 3) ORDER BY WT_CARI.cr_kod DESC ")
        Try
            t = Factory.Nesne.FillData(sql.ToString)
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function
    ''' <summary>
    ''' Shows balances of customers found in WT_ROUTE. Grouping on all three columns lists a
    ''' customer once even if the route holds them several times, and the columns keep their raw
    ''' names.
    ''' </summary>
    Public Function rapor5() As DataTable
        Dim t As DataTable = Nothing
        Try
            t = Factory.Nesne.FillData("SELECT WT_CARI.cr_ad, WT_CARI.cr_eski_bakiye, WT_CARI.cr_anlik_bakiye" & _
                                 " FROM  WT_CARI RIGHT OUTER JOIN " & _
                                 " WT_ROUTE ON WT_CARI.cr_id = WT_ROUTE.c_id GROUP BY WT_CARI.cr_ad, WT_CARI.cr_eski_bakiye, WT_CARI.cr_anlik_bakiye")

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
        Return t
    End Function

#End Region
   
End Class
