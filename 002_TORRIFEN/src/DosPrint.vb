Imports System.IO
Imports System.Globalization
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

''' <summary>
''' Prints an invoice, order or return on a DOS layout made by the back office's designer
''' (frmDosDizayn). The .HED file holds 11 "label:value" lines whose values start at character 22:
''' type, font, font size, .DES path, printer port, page rows, line rows per page, line start row,
''' fixed totals flag, totals column and merge-lines flag. Each .DES line is
''' "type;field;column;row;length;merge;footer": BTN is a header field, STN a line field, MS1/MS2
''' free text. Rows count from 1, columns from 0.
''' </summary>
Public Class DosPrint

    ''' <summary>
    ''' The order list passes Siparis.
    ''' </summary>
    Public Enum YazdirmaTipleri
        Siparis = 0
        Fatura = 1
        iade = 2
    End Enum

    Public Property PlasiyerKodu As String = ""
    Public Property PlasiyerAdi As String = ""
    Public Property DepoKodu As String = ""
    Public Property DepoAdi As String = ""
    Public Property CariAdresi As String = ""
    ''' <summary>
    ''' When set, printed instead of the document's stored series and number.
    ''' </summary>
    Public Property EvrakSeri As String = ""
    Public Property EvrakSira As Integer

    Private Class Alan
        Public Tip, Ad, Metin As String
        Public Kolon, Satir, Uzunluk As Integer
        Public Alt As Boolean
    End Class

    Private alanlar As New List(Of Alan)
    Private tip As YazdirmaTipleri
    Private cari, baslik As DataRow
    Private hareket As DataTable

    Public Sub Yazdir(ByVal dizayn As String, ByVal sira As Integer, ByVal cariKod As String, ByVal adresNo As Integer, ByVal tip As YazdirmaTipleri)
        Try
            Dim hed As String() = File.ReadAllLines(dizayn).Select(Function(s) Mid(s, 22)).ToArray
            ' The .DES path is the one on the designing PC; a copy beside the .HED is used otherwise.
            Dim des As String = hed(3)
            If Not File.Exists(des) Then des = Path.ChangeExtension(dizayn, ".DES")
            alanlar.Clear()
            For Each s As String In File.ReadAllLines(des)
                Dim a As String() = s.Split(";"c)
                If a.Length < 7 Then Continue For
                alanlar.Add(New Alan With {.Tip = Mid(a(0), 1, 3), .Ad = Anahtar(a(1)), .Metin = a(1), .Kolon = CInt(Val(a(2))), _
                                           .Satir = CInt(Val(a(3))), .Uzunluk = CInt(Val(a(4))), .Alt = a(6).Trim = "True"})
            Next
            Me.tip = tip
            VeriOku(sira, cariKod, adresNo, hed.Length > 10 AndAlso hed(10).Trim = "True")

            Dim yazici As New Printing
            yazici.Port = hed(4).Trim
            yazici.PrintLines(Sayfalar(CInt(Val(hed(5))), CInt(Val(hed(6))), CInt(Val(hed(7))), hed(8).Trim = "True"))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the document as printed, which the invoice list checks before it lets the user leave.
    ''' </summary>
    Public Sub YazdirildiCheck(ByVal sira As Integer)
        Try
            Factory.Nesne.ExecQuery("UPDATE WT_CHAREKET SET char_yazdirildi = 1 WHERE char_sira = @sira", Prm.Get("@sira", sira, SqlDbType.Int))
        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    Private Sub VeriOku(ByVal sira As Integer, ByVal cariKod As String, ByVal adresNo As Integer, ByVal birlestir As Boolean)
        cari = IlkSatir(Factory.Nesne.FillData("SELECT c.cr_kod, c.cr_ad, c.cr_vergi_daire, c.cr_vergi_no, c.cr_eski_bakiye, c.cr_anlik_bakiye, a.ca_adres, a.ca_tel, a.ca_fax FROM WT_CARI c LEFT OUTER JOIN WT_CADRES a ON a.ca_id = c.cr_id AND a.ca_no = @no WHERE c.cr_kod = @kod", _
                                               Prm.Get("@kod", cariKod, SqlDbType.NVarChar), Prm.Get("@no", adresNo, SqlDbType.Int)))

        ' Invoice lines are in WT_SHAREKET and order lines in WT_SIPARIS, both under WT_CHAREKET's
        ' char_sira. A return has no header row: its document is every return line of the
        ' customer with the chosen line's series and number, and its totals are the lines' sums.
        Dim p As String = If(tip = YazdirmaTipleri.Fatura, "shar_", "sip_")
        Dim tablo As String = String.Format("{0} h INNER JOIN WT_STOK s ON s.stk_id = h.{1}stk_id", If(tip = YazdirmaTipleri.Fatura, "WT_SHAREKET", "WT_SIPARIS"), p)
        Dim kosul As String = String.Format("h.{0}sira = @sira", p)
        Dim kolonlar As String = String.Format("h.{0}stk_miktar, h.{0}fiyat, h.{0}kdv_oran, h.{0}isk1, h.{0}isk2, h.{0}isk3, h.{0}isk4, h.{0}isk5, h.{0}ara_tutar, h.{0}isk_tutar, h.{0}kdv_tutar, h.{0}tutar", p)
        If tip = YazdirmaTipleri.iade Then
            p = "iade_"
            tablo = "WT_IADE b INNER JOIN WT_IADE h ON h.iade_cid = b.iade_cid AND h.iade_evrak_seri = b.iade_evrak_seri AND h.iade_evrak_sira = b.iade_evrak_sira INNER JOIN WT_STOK s ON s.stk_id = h.iade_stk_id"
            kosul = "b.iade_sira = @sira"
            kolonlar = "h.iade_miktar, h.iade_fiyat, s.stk_kdv, h.iade_isk1, h.iade_isk2, h.iade_isk3, h.iade_isk4, h.iade_isk5, h.iade_miktar * h.iade_fiyat, h.iade_miktar * (h.iade_fiyat - h.iade_netfiyat), " & _
                       "h.iade_miktar * h.iade_netfiyat * s.stk_kdv / 100.0, h.iade_miktar * h.iade_netfiyat * (100 + s.stk_kdv) / 100.0"
            baslik = IlkSatir(Factory.Nesne.FillData("SELECT iade_belge_tarihi AS tarih, iade_evrak_seri AS seri, iade_evrak_sira AS evrsira, '' AS belgeno, '' AS aciklama, 0 AS tevkifat, 0 AS otv FROM WT_IADE WHERE iade_sira = @sira", Prm.Get("@sira", sira, SqlDbType.Int)))
        Else
            baslik = IlkSatir(Factory.Nesne.FillData("SELECT char_tarih AS tarih, char_evr_seri AS seri, char_evr_sira AS evrsira, char_belgeno AS belgeno, char_aciklama AS aciklama, char_ara_tutar AS ara, char_iskonto_tutar AS isk, " & _
                                                     "char_kdv_tutar AS kdv, char_meblag AS meblag, char_tevkifat AS tevkifat, char_otv AS otv FROM WT_CHAREKET WHERE char_sira = @sira", Prm.Get("@sira", sira, SqlDbType.Int)))
        End If
        kolonlar = String.Format("s.stk_kod, s.stk_ad, br.birim_ad, s.stk_kategori, s.special1, s.special2, s.special3, s.special4, s.special5, {0}, h.{1}id", kolonlar, p)
        hareket = Factory.Nesne.FillData(String.Format("SELECT {0}, MAX(bk.b_barkod) FROM {1} LEFT OUTER JOIN WT_BIRIM br ON br.birim_stk_id = s.stk_id AND br.birim_kod = 1 " & _
                                                       "LEFT OUTER JOIN WT_BARKOD bk ON bk.b_stk_id = s.stk_id WHERE {2} GROUP BY {0} ORDER BY h.{3}id", kolonlar, tablo, kosul, p), Prm.Get("@sira", sira, SqlDbType.Int))
        Dim adlar As String() = {"kod", "ad", "birim", "kategori", "ozel1", "ozel2", "ozel3", "ozel4", "ozel5", "miktar", "fiyat", "kdv", "isk1", "isk2", "isk3", "isk4", "isk5", "brut", "isk", "kdvtutar", "tutar", "id", "barkod"}
        For i As Integer = 0 To hareket.Columns.Count - 1
            hareket.Columns(i).ColumnName = adlar(i)
        Next

        ' "Satır Birleştir": lines of one product at the same price, VAT and discounts print as one.
        If birlestir Then
            Dim ilk As New Dictionary(Of String, DataRow)
            For Each r As DataRow In hareket.Select()
                Dim anahtar As String = String.Join("|", {r("kod"), r("fiyat"), r("kdv"), r("isk1"), r("isk2"), r("isk3"), r("isk4"), r("isk5")})
                If ilk.ContainsKey(anahtar) Then
                    For Each k As String In {"miktar", "brut", "isk", "kdvtutar", "tutar"}
                        ilk(anahtar)(k) = Sayi(ilk(anahtar)(k)) + Sayi(r(k))
                    Next
                    hareket.Rows.Remove(r)
                Else
                    ilk.Add(anahtar, r)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Header fields print on every page, footer-flagged ones on the last page only: at their own
    ''' rows when the totals are fixed, otherwise straight after the last line. Each page is padded
    ''' to its row count.
    ''' </summary>
    Private Function Sayfalar(ByVal sayfaSatir As Integer, ByVal hareketSatir As Integer, ByVal hareketBas As Integer, ByVal altSabit As Boolean) As List(Of String)
        Dim liste As New List(Of String)
        If hareketSatir < 1 Then hareketSatir = Math.Max(hareket.Rows.Count, 1)
        Dim sayfaSayisi As Integer = Math.Max(1, CInt(Math.Ceiling(hareket.Rows.Count / hareketSatir)))
        For s As Integer = 0 To sayfaSayisi - 1
            Dim sayfa As New List(Of String)
            Dim adet As Integer = Math.Min(hareketSatir, hareket.Rows.Count - s * hareketSatir)
            For Each a As Alan In alanlar
                If a.Tip = "STN" OrElse a.Tip = "MS2" Then
                    For i As Integer = 0 To adet - 1
                        Yaz(sayfa, a.Satir + i, a, If(a.Tip = "STN", AltDeger(a, hareket.Rows(s * hareketSatir + i)), a.Metin))
                    Next
                ElseIf a.Tip = "BTN" OrElse a.Tip = "MS1" Then
                    If a.Alt AndAlso s < sayfaSayisi - 1 Then Continue For
                    Dim satir As Integer = a.Satir
                    If a.Alt AndAlso Not altSabit Then satir += hareketBas + adet - alanlar.Where(Function(x) x.Alt).Min(Function(x) x.Satir)
                    Yaz(sayfa, satir, a, If(a.Tip = "BTN", UstDeger(a), a.Metin))
                End If
            Next
            While sayfa.Count < sayfaSatir
                sayfa.Add("")
            End While
            liste.AddRange(sayfa.Select(Function(x) TORRIFEN.Strings.ConvertTurkisCharacter(x).TrimEnd))
        Next
        Return liste
    End Function

    ''' <summary>
    ''' Writes the value over the field's columns, cut or padded to its length; a value of several
    ''' parts (the VAT breakdown) takes one row each.
    ''' </summary>
    Private Sub Yaz(ByVal sayfa As List(Of String), ByVal satir As Integer, ByVal a As Alan, ByVal deger As Object)
        Dim parcalar As String() = Metne(deger, a.Uzunluk).Split(ControlChars.Lf)
        For k As Integer = 0 To parcalar.Length - 1
            Dim r As Integer = Math.Max(satir + k, 1) - 1
            While sayfa.Count <= r
                sayfa.Add("")
            End While
            Dim parca As String = parcalar(k)
            If a.Uzunluk > 0 Then parca = Mid(parca, 1, a.Uzunluk).PadRight(a.Uzunluk)
            Dim eski As String = sayfa(r).PadRight(a.Kolon + parca.Length)
            sayfa(r) = eski.Substring(0, a.Kolon) & parca & eski.Substring(a.Kolon + parca.Length)
        Next
    End Sub

    ''' <summary>
    ''' Amounts are formatted with the program's digits and right-aligned.
    ''' </summary>
    Private Function Metne(ByVal deger As Object, ByVal uzunluk As Integer) As String
        If TypeOf deger Is Decimal OrElse TypeOf deger Is Double Then Return Format(deger, _maximumDigitFormat).PadLeft(uzunluk)
        If TypeOf deger Is Date Then Return Format(deger, "dd.MM.yyyy")
        Return Cevir.Parse(Of String)(deger)
    End Function

    ''' <summary>
    ''' Field names are stored upper-cased in the designer's culture; "FİRMA" and "FIRMA" both
    ''' become "FIRMA".
    ''' </summary>
    Private Shared Function Anahtar(ByVal ad As String) As String
        Return TORRIFEN.Strings.ConvertTurkisCharacter(ad.Trim.ToUpper(New CultureInfo("tr-TR")))
    End Function

    Private Shared Function IlkSatir(ByVal dt As DataTable) As DataRow
        Return If(dt.Rows.Count > 0, dt.Rows(0), dt.NewRow)
    End Function

    Private Shared Function Sayi(ByVal deger As Object) As Decimal
        Return Cevir.Parse(Of Decimal)(deger)
    End Function

    Private Function Topla(ByVal kolon As String) As Decimal
        Return hareket.Rows.Cast(Of DataRow).Sum(Function(r) Sayi(r(kolon)))
    End Function

    ''' <summary>
    ''' A WT_CHAREKET total, or for a return the sum of its lines' column.
    ''' </summary>
    Private Function Toplam(ByVal ad As String, ByVal kolon As String) As Decimal
        If tip = YazdirmaTipleri.iade Then Return Topla(kolon)
        Return Sayi(baslik(ad))
    End Function

    ''' <summary>
    ''' "… 2.SATIR" continues the text where the design's lower-numbered rows of that field end.
    ''' </summary>
    Private Function Devam(ByVal metin As Object, ByVal a As Alan) As String
        Dim kok As String = a.Ad.Substring(0, a.Ad.Length - 7)
        Dim bas As Integer = alanlar.Where(Function(x) x.Ad.StartsWith(kok, StringComparison.Ordinal) AndAlso Val(x.Ad.Substring(kok.Length)) < Val(a.Ad.Substring(kok.Length))).Sum(Function(x) x.Uzunluk)
        Return Mid(Cevir.Parse(Of String)(metin), bas + 1)
    End Function

    ''' <summary>
    ''' The designer's UST list. Fields with no data on the handheld print empty.
    ''' </summary>
    Private Function UstDeger(ByVal a As Alan) As Object
        Select Case a.Ad
            Case "FIRMA KODU" : Return cari("cr_kod")
            Case "FIRMA UNVANI 1.SATIR", "FIRMA UNVANI 2.SATIR", "FIRMA UNVANI 3.SATIR" : Return Devam(cari("cr_ad"), a)
            Case "FATURA SEVK ADRESI 1.SATIR", "FATURA SEVK ADRESI 2.SATIR", "FATURA SEVK ADRESI 3.SATIR", "FATURA SEVK ADRESI 4.SATIR"
                Return Devam(If(CariAdresi <> "", CariAdresi, cari("ca_adres")), a)
            Case "VERGI DAIRESI" : Return cari("cr_vergi_daire")
            Case "VERGI NUMARASI" : Return cari("cr_vergi_no")
            Case "TEL1" : Return cari("ca_tel")
            Case "FAX" : Return cari("ca_fax")
            Case "ESKI BAKIYE" : Return Sayi(cari("cr_eski_bakiye"))
            Case "YENI BAKIYE" : Return Sayi(cari("cr_anlik_bakiye"))
            Case "EVRAK SERI NO" : Return If(EvrakSeri <> "", EvrakSeri, baslik("seri"))
            Case "EVRAK SIRA NO" : Return If(EvrakSira <> 0, EvrakSira, baslik("evrsira"))
            Case "SIPARIS SERI NO" : If tip = YazdirmaTipleri.Siparis Then Return If(EvrakSeri <> "", EvrakSeri, baslik("seri"))
            Case "SIPARIS SIRA NO" : If tip = YazdirmaTipleri.Siparis Then Return If(EvrakSira <> 0, EvrakSira, baslik("evrsira"))
            Case "SIPARIS TARIH" : If tip = YazdirmaTipleri.Siparis Then Return baslik("tarih")
            Case "BELGE NO" : Return baslik("belgeno")
            Case "BELGE TARIHI", "OLUSTURULMA TARIHI", "SEVK TARIHI", "FATURA TARIHI" : Return baslik("tarih")
            Case "FATURA ACIKLAMALARI" : Return baslik("aciklama")
            Case "DEPO KODU" : Return DepoKodu
            Case "DEPO ADI" : Return DepoAdi
            Case "BURUT TUTAR", "TL BURUT TOPLAM" : Return Toplam("ara", "brut")
            Case "ISKONTO TOPLAM" : Return Toplam("isk", "isk")
            Case "ARA TOPLAM" : Return Toplam("ara", "brut") - Toplam("isk", "isk")
            Case "KDV TOPLAM" : Return Toplam("kdv", "kdvtutar")
            Case "FATURA GENEL TOPLAM" : Return Toplam("meblag", "tutar")
            Case "YAZI ILE TUTAR" : Return TORRIFEN.Strings.SayiyiYaziyaCevir(CDbl(Toplam("meblag", "tutar")), "TL", "KR")
            Case "OTV TOPLAM" : Return Sayi(baslik("otv"))
            Case "TEVKIFAT" : Return Sayi(baslik("tevkifat"))
            Case "TOPLAM SATIR SAYISI" : Return hareket.Rows.Count
            Case "TOPLAM URUN MIKTARI" : Return Topla("miktar")
            Case "TOPLAM URUN CESIDI" : Return hareket.Rows.Cast(Of DataRow).Select(Function(r) r("kod")).Distinct.Count
            Case "KDV TANIM", "KDV ORAN", "KDV MATRAH", "KDV TUTAR"
                ' One row per VAT rate of the lines, from the field's row down.
                Dim parcalar As New List(Of String)
                For Each g In hareket.Rows.Cast(Of DataRow).GroupBy(Function(r) Sayi(r("kdv")))
                    Select Case a.Ad
                        Case "KDV TANIM" : parcalar.Add("KDV %" & g.Key.ToString("0.##"))
                        Case "KDV ORAN" : parcalar.Add(Metne(g.Key, a.Uzunluk))
                        Case "KDV MATRAH" : parcalar.Add(Metne(g.Sum(Function(r) Sayi(r("brut")) - Sayi(r("isk"))), a.Uzunluk))
                        Case Else : parcalar.Add(Metne(g.Sum(Function(r) Sayi(r("kdvtutar"))), a.Uzunluk))
                    End Select
                Next
                Return String.Join(ControlChars.Lf, parcalar)
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' The designer's ALT list, for one document line.
    ''' </summary>
    Private Function AltDeger(ByVal a As Alan, ByVal r As DataRow) As Object
        If a.Ad Like "#.ISKONTO ORANI" AndAlso Val(a.Ad) <= 5 Then Return r("isk" & CInt(Val(a.Ad)))
        If a.Ad Like "OZEL ALAN #" Then Return r("ozel" & a.Ad.Substring(10))
        Select Case a.Ad
            Case "STOK KODU" : Return r("kod")
            Case "STOK ADI" : Return r("ad")
            Case "BARKOD" : Return r("barkod")
            Case "SATICI KODU" : Return PlasiyerKodu
            Case "SATICI ADI" : Return PlasiyerAdi
            Case "1.BIRIM ADI" : Return r("birim")
            Case "1.BIRIME GORE MIKTAR" : Return Sayi(r("miktar"))
            Case "FIYAT", "TL BURUT BIRIM FIYAT" : Return Sayi(r("fiyat"))
            Case "VERGI ORANI" : Return Sayi(r("kdv"))
            Case "BURUT TOPLAM", "TL BURUT TOPLAM" : Return Sayi(r("brut"))
            Case "YTL OLARAK TUTAR" : Return Sayi(r("brut")) - Sayi(r("isk"))
            Case "TL NET BIRIM FIYAT" : If Sayi(r("miktar")) <> 0 Then Return (Sayi(r("brut")) - Sayi(r("isk"))) / Sayi(r("miktar"))
            Case "KATEGORI KODU" : Return r("kategori")
        End Select
        Return ""
    End Function

End Class
