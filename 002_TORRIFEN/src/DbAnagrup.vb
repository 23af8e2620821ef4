' Builds SQL SELECT text for stock lookups by main group code (anagrup), runs it through
' Factory.Nesne.FillData and returns the resulting DataTable. Both list methods pick the price
' column the same way: they append the Fiyat_Kolon_No setting to stk_fiyat. Each text input is put
' into the query with its single quotes doubled.
Imports System.Data.SqlServerCe
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class DbAnagrup

    ''' <summary>
    ''' Lists barcode, name and price for stocks whose group code and name both start with the given
    ''' texts, sorted by name. The WHERE on anagrup_kod drops stocks that have no group. The right
    ''' outer join keeps stocks without a barcode, with a null Barkod.
    ''' </summary>
    Public Function stokAnaGrupList(ByVal anaGrup As String, ByVal ad As String) As DataTable
        Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
        ' A setting of "1" maps to the bare stk_fiyat column. Any other value, e.g. "2", selects
        ' stk_fiyat2.
        If kolonNo = "1" Then kolonNo = ""
        Return Factory.Nesne.FillData(String.Format("SELECT  WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOK.stk_fiyat{0} AS Fiyat " & _
                                 " FROM   WT_BARKOD RIGHT OUTER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id LEFT OUTER JOIN " & _
                                " WT_ANAGRUP ON WT_STOK.stk_anagrup_id = WT_ANAGRUP.anagrup_id " & _
                                "WHERE (WT_ANAGRUP.anagrup_kod LIKE '{1}%') AND (WT_STOK.stk_ad LIKE '{2}%')  order by WT_STOK.stk_ad asc", kolonNo, Replace(anaGrup, "'", "''"), Replace(ad, "'", "''")))
    End Function

    ''' <summary>
    ''' Unlike stokAnaGrupList, the group code has no trailing %, so it must match the whole code
    ''' unless the caller passes wildcards. The barcode is still a prefix match.
    ''' </summary>
    Public Function barkodAnaGrupList(ByVal anaGrup As String, ByVal brkd As String) As DataTable
        Dim kolonNo As String = Config.GetConfig.GetValue(CParams.Fiyat_Kolon_No, "1")
        If kolonNo = "1" Then kolonNo = ""
        Return Factory.Nesne.FillData(String.Format("SELECT WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_STOK.stk_fiyat{0} AS Fiyat " & _
            " FROM WT_BARKOD RIGHT OUTER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id LEFT OUTER JOIN " & _
            " WT_ANAGRUP ON WT_STOK.stk_anagrup_id = WT_ANAGRUP.anagrup_id " & _
            "WHERE (WT_ANAGRUP.anagrup_kod LIKE '{1}') AND (WT_BARKOD.b_barkod LIKE '{2}%')  order by WT_STOK.stk_ad asc", kolonNo, Replace(anaGrup, "'", "''"), Replace(brkd, "'", "''")))
    End Function

    ''' <summary>
    ''' Has no ORDER BY, so the database decides the row order.
    ''' </summary>
    Public Function AnaGrupList() As DataTable
        Return Factory.Nesne.FillData("SELECT anagrup_kod AS Kod, anagrup_ad AS Ad " & _
                                      "FROM  WT_ANAGRUP ")
    End Function

End Class
