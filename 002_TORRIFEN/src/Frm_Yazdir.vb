' Builds a fixed-width text printout of a customer document and sends it line by line to a printer
' on a serial port. Design must run first. It loads the customer, line-item and totals rows
' through tumBilgiler, reads the printer settings and field placement rows from a settings file,
' and sorts those rows by row and then column. yazdir then walks the sorted yazimPlan, pads each
' output line with spaces up to each field's column, and takes the field text from satirStr. The
' class field j is shared by yazdir and satirStr, so satirStr reads the length of the placement
' row being printed. digitToLetter spells the grand total in words.
Imports System.IO
Imports TORRIFEN.Functions
Imports TORRIFEN.Data

''' <summary>
''' Design fills the fields below from the database and the settings file, and yazdir only reads
''' them, so the two must run in that order.
''' </summary>
Public Class Frm_Yazdir
    Dim tabloAdi As String = ""
    Dim sira As Integer = 0
    ''' <summary>
    ''' The printer port, line count, line-item line count and line width come from blocks 1 to 4 of
    ''' the settings file. If the file is missing they keep these defaults, and a satirSayisi of -1
    ''' makes yazdir's line loop run zero times.
    ''' </summary>
    Dim yaziciPortu As String = ""
    Dim satirSayisi As Integer = -1
    Dim hareketSatirSayisi As Integer = -1
    Dim genislik As Integer = -1
    Dim path As String = ""
    Dim cariDt As New DataTable
    Dim hareketDt As New DataTable
    Dim altDt As New DataTable
    Dim yazimPlan As New DataTable
    Dim altYazimPlan As New DataTable
    Dim faturaTarihi As String = ""
    Dim faturaNo As Integer = 0
    Dim Depo As String = ""
    Dim faturaDurum As String = ""
    Dim odemeTarihi As String = ""
    Dim faturaBasimSaati As String = ""
    Dim faturaNotu As String = ""
    Dim sevkTarihi As String = ""
    Dim genelToplamYazi As String = ""
    Dim OdemePlan As String = ""
    Dim eskiBak As Decimal = 0
    Dim yeniBak As Decimal = 0
    Dim satirSira As Integer = -1
    ''' <summary>
    ''' j is the index of the next yazimPlan row to print. yazdir resets it and advances it, and
    ''' satirStr reads the Uzunluk of row j.
    ''' </summary>
    Dim j As Integer = 0
    Dim adres As String = ""

    ''' <summary>
    ''' tablo picks the line-item query ("Fatura" or "Siparis"). sra is the sequence number used to
    ''' fetch line items and totals, and it is also printed as Fatura No. cari and cariANo pick the
    ''' customer and its address number. pth is the settings file.
    ''' </summary>
    Public Sub Design(ByVal tablo As String, ByVal sra As Integer, ByVal cari As String, ByVal cariANo As Integer, ByVal pth As String)
        sira = sra
        path = pth
        tabloAdi = tablo


        tumBilgiler(cari, cariANo, sira, tabloAdi)

        ' Needs at least one totals row for sra. Dates are written day/month/year without zero
        ' padding, so day 5 of month 3 gives "5/3/" followed by the year.
        Dim tarih As Date = altDt.Rows(0).Item(0)
        Me.faturaTarihi = tarih.Date.Day & "/" & tarih.Date.Month & "/" & tarih.Date.Year
        Me.faturaNo = sira
        Me.Depo = _depoAd

        Me.odemeTarihi = tarih.Date.Day & "/" & tarih.Date.Month & "/" & tarih.Date.Year
        ' Hour and minute are not padded, so 9:05 is stored as "9:5".
        Me.faturaBasimSaati = Now.Hour & ":" & Now.Minute
        Me.sevkTarihi = tarih.Date.Day & "/" & tarih.Date.Month & "/" & tarih.Date.Year

        Me.eskiBak = _cariEski
        Me.yeniBak = _cariYeni
        Dim altPlanDt As New DataTable
        Dim planDt As New DataTable

        ' These Columns.Add calls would hit duplicate names on yazimPlan if Design ran a second
        ' time on the same form. Design is therefore meant to run once per instance.
        yazimPlan.Columns.Add("Alanlar", GetType(String))
        yazimPlan.Columns.Add("Sütun", GetType(Integer))
        yazimPlan.Columns.Add("Satır", GetType(Integer))
        yazimPlan.Columns.Add("Uzunluk", GetType(String))

        altYazimPlan.Columns.Add("Alanlar", GetType(String))
        altYazimPlan.Columns.Add("Sütun", GetType(String))
        altYazimPlan.Columns.Add("Satır", GetType(String))
        altYazimPlan.Columns.Add("Uzunluk", GetType(String))

        planDt.Columns.Add("Alanlar", GetType(String))
        planDt.Columns.Add("Sütun", GetType(Integer))
        planDt.Columns.Add("Satır", GetType(Integer))
        planDt.Columns.Add("Uzunluk", GetType(String))

        altPlanDt.Columns.Add("Alanlar", GetType(String))
        altPlanDt.Columns.Add("Sütun", GetType(String))
        altPlanDt.Columns.Add("Satır", GetType(String))
        altPlanDt.Columns.Add("Uzunluk", GetType(String))


        Dim dtRow(3) As String, sorguStr As String = ""
        ' If the file is missing, both plan tables stay empty and the printer settings keep their
        ' defaults.
        If File.Exists(path) Then
            Dim sReader As New StreamReader(path)
            Try
            ' The file is read as 41 blocks of four lines. In blocks 1 to 4 only the second line
            ' matters. From block 32 on, each block is a footer placement row (field, column, row,
            ' length). Every other block is a body placement row.
            For i As Integer = 1 To 41
                Select Case i
                    Case 1
                        sReader.ReadLine()
                        yaziciPortu = sReader.ReadLine
                        sReader.ReadLine()
                        sReader.ReadLine()
                    Case 2
                        sReader.ReadLine()
                        ' The line text is converted implicitly to Integer, so a non-numeric line
                        ' throws here. The Finally block still closes the reader.
                        satirSayisi = sReader.ReadLine
                        sReader.ReadLine()
                        sReader.ReadLine()
                    Case 3
                        sReader.ReadLine()
                        hareketSatirSayisi = sReader.ReadLine
                        sReader.ReadLine()
                        sReader.ReadLine()
                    Case 4
                        sReader.ReadLine()
                        genislik = sReader.ReadLine
                        sReader.ReadLine()
                        sReader.ReadLine()
                    Case 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42
                        dtRow(0) = sReader.ReadLine()
                        dtRow(1) = sReader.ReadLine()
                        dtRow(2) = sReader.ReadLine()
                        dtRow(3) = sReader.ReadLine()
                        ' A footer row is kept when name, column and row are present, even if its
                        ' length line is empty.
                        If dtRow(0) <> "" And dtRow(1) <> "" And dtRow(2) <> "" Then
                            altPlanDt.Rows.Add(dtRow)
                        End If
                    Case Else
                        dtRow(0) = sReader.ReadLine()
                        dtRow(1) = sReader.ReadLine()
                        dtRow(2) = sReader.ReadLine()
                        dtRow(3) = sReader.ReadLine()
                        ' A body row is kept only when all four lines are present. Block 14 also
                        ' supplies faturaDurum from its column line.
                        If dtRow(0) <> "" And dtRow(1) <> "" And dtRow(2) <> "" And dtRow(3) <> "" Then
                            If i = 14 Then
                                Me.faturaDurum = dtRow(1)
                            End If
                            planDt.Rows.Add(dtRow)
                        End If
                End Select

            Next
            Finally
            sReader.Close()
            End Try
        End If


        ' Item 5 is the Genel Toplam column of the totals query. A database null there cannot
        ' convert to Decimal and throws.
        Me.genelToplamYazi = digitToLetter(altDt.Rows(0).Item(5))
        Dim view, view2 As DataView
        view = New DataView(altPlanDt)
        view2 = New DataView(planDt)

        ' Satır and Sütun are Integer in planDt, so this sort is numeric. In altPlanDt they are
        ' String, so that view sorts as text, for example "10" before "9".
        view2.Sort = "Satır, Sütun"
        view.Sort = "Satır, Sütun"

        ' ToTable replaces the schemas set up at the start of Design with the sorted copies.
        ' yazdir depends on this row-then-column order.
        altYazimPlan = view.ToTable()
        yazimPlan = view2.ToTable()

        faturaNotu = ""
        OdemePlan = ""
    End Sub
    ''' <summary>
    ''' Needs Design to have run. Writes satirSayisi lines to the serial port, each padded to
    ''' genislik characters.
    ''' </summary>
    Public Sub yazdir()
        Dim sayac As Integer = 0
        Dim text As String = ""
        Dim k As Integer = 0

        ' The address string built next joins the Adres, Tel and Fax columns with spaces. The
        ' address cases in satirStr use it up piece by piece, so it is rebuilt on each call.
        k = 0
        'cari lineler
        adres = String.Format("{0} {1} {2}", cariDt.Rows(0).Item(2), cariDt.Rows(0).Item(3), cariDt.Rows(0).Item(4))
        SerialPort1.PortName = yaziciPortu
        MsgBox(yaziciPortu)
        ' The port name comes from the settings file. The port stays open until every line has
        ' been written.
        SerialPort1.Open()
        Dim i, ii, l As Integer
        ' Resetting j makes each call start again from the first placement row.
        j = 0
        For i = 1 To satirSayisi
            text = ""
            ' With no placement rows this loop never runs, so no line at all is written, not even
            ' blank ones.
            Do While yazimPlan.Rows.Count > 0
                ' Rows are sorted by row and then column, so every field of line i is consumed in
                ' column order. A row whose Satır never equals the current i (for example 0, or
                ' above satirSayisi) stops j there, and that row and all rows after it are left
                ' out.
                If j < yazimPlan.Rows.Count AndAlso yazimPlan.Rows(j).Item(2) = i Then
                    sayac = Val(yazimPlan.Rows(j).Item(1))
                    ' Adds sayac - k spaces, so a field starts at character index sayac when k
                    ' equals the text length. Every line starts with k = 0.
                    For ii = k To sayac - 1
                        text = String.Format("{0} ", text)
                    Next
                    ' j is advanced only after satirStr returns, because satirStr reads the field
                    ' length from row j.
                    text = text & satirStr(yazimPlan.Rows(j).Item(0))
                    j = j + 1
                    ' If the next field's column is less than k, the space loop adds nothing and
                    ' the field is appended directly, shifting it right.
                    k = text.Length

                Else

                    ' Pads the finished line to the configured width. Example: with genislik 10
                    ' and a single field "AB" at column 3, the line is 3 spaces, then "AB", then 5
                    ' spaces.
                    For l = k To genislik - 1
                        text = String.Format("{0} ", text)
                    Next
                    k = 0
                    SerialPort1.WriteLine(text)
                    Exit Do
                End If
            Loop


        Next
        SerialPort1.Close()

    End Sub
    ''' <summary>
    ''' Picks the source value by the field name in Alanlar and fits it to the length of placement
    ''' row j.
    ''' </summary>
    Private Function satirStr(ByVal str As String) As String
        ' A field name that matches no case returns an empty string, which adds nothing to the
        ' line in yazdir.
        Dim sonuc As String = ""
        Dim length As Integer = 0
        Dim i As Integer
        Select Case str
            Case "Firma Kodu"
                sonuc = cariDt.Rows(0).Item(0).ToString
                length = Val(yazimPlan.Rows(j).Item(3))
                ' Padding runs from sonuc.Length to length - 1, so a short value ends up
                ' length characters, and a long one is cut to exactly length. Example: "AB"
                ' with length 5 becomes 5 characters.
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next

                Else
                    sonuc = Mid(sonuc, 1, length)
                End If


            Case "Firma Ünvanı"
                sonuc = cariDt.Rows(0).Item(1).ToString
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If
            ' Each address case takes the first length characters of adres and removes them, so
            ' the next address line continues from there. Example: "ABCDEFG" with length 3 prints
            ' "ABC" and leaves "DEFG".
            Case "Adres 1. Satır"

                sonuc = adres
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next

                Else
                    sonuc = Mid(sonuc, 1, length)

                End If
                ' When the length covers the whole remaining text, adres becomes empty, and any
                ' later address line prints as spaces only.
                If length >= adres.Length Then
                    adres = ""
                Else
                    adres = Mid(adres, length + 1)
                End If
            Case "Adres 2. Satır"

                sonuc = adres
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next

                Else
                    sonuc = Mid(sonuc, 1, length)
                End If

                If length >= adres.Length Then
                    adres = ""
                Else
                    adres = Mid(adres, length + 1)
                End If
            ' The third address line prints what is left. It clears adres only when that remainder
            ' was cut.
            Case "Adres 3. Satır"
                sonuc = adres
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                    adres = ""
                End If
            Case "Vergi Dairesi"
                sonuc = cariDt.Rows(0).Item(5).ToString
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If
            Case "Vergi No"
                sonuc = cariDt.Rows(0).Item(6).ToString
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If
            Case "Fatura Tarihi"
                sonuc = faturaTarihi
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If

            Case "Fatura No"
                ' The Integer sequence number is converted to its text implicitly before padding.
                sonuc = sira
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If
            Case "Depo"
                sonuc = _depoAd
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If

            Case "Açık/Kapalı"
                sonuc = faturaDurum
                ' This field ignores the configured length. It is padded to 6 characters and a
                ' longer value is not cut.
                length = 6
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                End If

            Case "Ödeme Tarihi"
                ' This uses the raw Tarih value converted to text, not the day/month/year string
                ' that Design stores in odemeTarihi.
                sonuc = altDt.Rows(0).Item(0)
                length = Val(yazimPlan.Rows(j).Item(3))
                If sonuc.Length < length Then
                    For i = sonuc.Length To length - 1
                        sonuc = String.Format("{0} ", sonuc)
                    Next
                Else
                    sonuc = Mid(sonuc, 1, length)
                End If
            Case "Fatura Basım Saati"
            Case "Fatura Notu"
            Case "Sevk Tarihi"
            Case "Sıra No"
            Case "Stok Kodu"
            Case "Barkodu"
            Case "Ürün Adı"
            Case "Miktar"
            Case "Birim"
            Case "Kdv"
            Case "İskonto Tutar"
            Case "İskonto Oran"
            Case "Kampanya"
            Case "Satış Fiyat"
            Case "Tutar"
            Case "Toplam"
            Case "İskonto"
            Case "Ara Toplam"
            Case "Kdv Toplamları"
            Case "Kdv Toplam"
            Case "Genel Toplam"
            Case "Genel Toplam (Yazı İle)"
            Case "Ödeme Planı"
            Case "Eski Bakiye"
            Case "Yeni Bakiye"
        End Select
        Return sonuc
    End Function
    ''' <summary>
    ''' Fills cariDt with the customer and address row, hareketDt with line items for the sequence
    ''' number, and altDt with the totals. Design depends on altDt afterwards.
    ''' </summary>
    Private Sub tumBilgiler(ByVal cr As String, ByVal no As Integer, ByVal hareketSira As Integer, ByVal ad As String)

        ' Only the customer query is guarded. On failure the error is logged and rethrown.
        Try

            ' Single quotes in the customer code are doubled so the value stays inside its SQL
            ' string literal. The address number is an Integer and is formatted directly.
            cariDt = Factory.Nesne.FillData(String.Format("SELECT WT_CARI.cr_kod AS Kod, WT_CARI.cr_ad AS Ad, WT_CADRES.ca_adres AS Adres, WT_CADRES.ca_tel AS Tel, WT_CADRES.ca_fax AS Fax, WT_CARI.cr_vergi_daire AS [Vergi Dairesi], WT_CARI.cr_vergi_no AS [Vergi No] FROM WT_CARI LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id WHERE (WT_CARI.cr_kod = '{0}') AND (WT_CADRES.ca_no = {1})", Replace(cr, "'", "''"), no))

        Catch ex As Exception
            Logging.GetLog.ErrorLog(ex)
            Throw
        End Try

        ' Only "Fatura" and "Siparis" load line items. Any other value leaves hareketDt as it was.
        If ad = "Fatura" Then
            hareketDt = Factory.Nesne.FillData(String.Format("SELECT  WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_SHAREKET.shar_stk_miktar AS Miktar, WT_BIRIM.birim_ad AS Birim, WT_SHAREKET.shar_kdv_oran AS Kdv, WT_SHAREKET.shar_isk_tutar AS [İsk Tutar],  WT_SHAREKET.shar_isk_tutar / WT_SHAREKET.shar_ara_tutar AS [İsk Oran], WT_KAMPANYA.kmp_ad AS Kampanya, WT_SHAREKET.shar_fiyat AS Fiyat, WT_SHAREKET.shar_ara_tutar AS Tutar  FROM WT_BARKOD LEFT OUTER JOIN WT_BIRIM ON WT_BARKOD.b_brm_id = WT_BIRIM.birim_id RIGHT OUTER JOIN WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id RIGHT OUTER JOIN   WT_KAMPANYA RIGHT OUTER JOIN WT_SHAREKET ON WT_KAMPANYA.kmp_id = WT_SHAREKET.shar_sk_id ON WT_STOK.stk_id = WT_SHAREKET.shar_stk_id  WHERE (WT_SHAREKET.shar_sira = {0})", hareketSira))
        ElseIf ad = "Siparis" Then
            hareketDt = Factory.Nesne.FillData(String.Format("SELECT WT_STOK.stk_kod AS Kod, WT_BARKOD.b_barkod AS Barkod, WT_STOK.stk_ad AS Ad, WT_SIPARIS.sip_stk_miktar AS Miktar, WT_BIRIM.birim_ad AS Birim, WT_SIPARIS.sip_kdv_oran AS Kdv, WT_SIPARIS.sip_isk_tutar AS [İsk Tutar],  WT_SIPARIS.sip_isk_tutar / WT_SIPARIS.sip_ara_tutar AS [İsk Oran], WT_KAMPANYA.kmp_ad AS Kampanya, WT_SIPARIS.sip_fiyat AS Fiyat, WT_SIPARIS.sip_ara_tutar AS Tutar  FROM WT_SIPARIS LEFT OUTER JOIN WT_KAMPANYA ON WT_SIPARIS.sip_sk_id = WT_KAMPANYA.kmp_id LEFT OUTER JOIN WT_STOK ON WT_SIPARIS.sip_stk_id = WT_STOK.stk_id LEFT OUTER JOIN  WT_BARKOD LEFT OUTER JOIN WT_BIRIM ON WT_BARKOD.b_brm_id = WT_BIRIM.birim_id ON WT_STOK.stk_id = WT_BARKOD.b_stk_id  WHERE (WT_SIPARIS.sip_sira = {0})", hareketSira))

        End If


        ' Ara Toplam is computed as subtotal minus discount. Column 5, Genel Toplam, feeds
        ' digitToLetter in Design.
        altDt = Factory.Nesne.FillData(String.Format("SELECT char_tarih AS Tarih, char_ara_tutar AS Toplam, char_iskonto_tutar AS İskonto, char_ara_tutar - char_iskonto_tutar AS [Ara Toplam], char_kdv_tutar AS [Kdv Toplam], char_meblag AS [Genel Toplam]  FROM  WT_CHAREKET WHERE (char_sira= {0})", hareketSira))


    End Sub
    ''' <summary>
    ''' Replaces the Turkish-specific letters with plain ASCII letters and removes single quotes.
    ''' Replace compares case-sensitively here, so the upper and lower forms are listed separately.
    ''' </summary>
    Private Function characterConverter(ByVal line As String) As String
        line = Replace(line, "İ", "I")
        line = Replace(line, "ı", "i")
        line = Replace(line, "Ö", "O")
        line = Replace(line, "ö", "o")
        line = Replace(line, "Ğ", "G")
        line = Replace(line, "ğ", "g")
        line = Replace(line, "'", "")
        line = Replace(line, "Ü", "U")
        line = Replace(line, "ü", "u")
        line = Replace(line, "Ş", "S")
        line = Replace(line, "ş", "s")
        line = Replace(line, "ç", "c")
        line = Replace(line, "Ç", "C")

        Return line
    End Function
    ''' <summary>
    ''' Spells an amount in uppercase ASCII number words. It works digit by digit from the
    ''' hundred-millions place down: it takes Floor(fiyat / 10^n) and then keeps fiyat Mod 10^n.
    ''' Example: 123.45 gives " YUZ YIRMI UC TL KIRK BES KR".
    ''' </summary>
    Private Function digitToLetter(ByVal fiyat As Decimal) As String
        Dim sonuc As String = ""
        Dim hane As Decimal = 0
        ' yuzMi, binMi and tam record that some digit was written in the millions group, the
        ' thousands group or the last three integer digits. They decide whether "MILYON", "BIN" or
        ' "TL" still appears when the group's own digit is zero.
        Dim yuzMi As Integer = 0
        Dim binMi As Integer = 0
        Dim kurus As Integer = 0
        Dim tam As Integer = 0
        ' A hundreds digit of 1 is written as "YUZ" alone, without "BIR". The same rule holds for
        ' the hundred-thousands and hundreds places.
        hane = Math.Floor(fiyat / 100000000)
        If hane > 1 Then
            sonuc = digitConverter1(hane) & " " & "YUZ" & " "
            yuzMi = 1
        ElseIf hane = 1 Then
            sonuc = "YUZ" & " "
            yuzMi = 1
        End If

        fiyat = fiyat Mod 100000000
        hane = Math.Floor(fiyat / 10000000)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter2(hane) & " "
            yuzMi = 1
        End If

        fiyat = fiyat Mod 10000000
        hane = Math.Floor(fiyat / 1000000)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter1(hane) & " " & "MILYON" & " "

        ElseIf yuzMi = 1 Then
            ' Example: 10,000,000 writes "ON ", sets yuzMi, and then gets "MILYON" even though its
            ' millions digit is 0. The result ends as "ON MILYON  TL ".
            sonuc = sonuc & "MILYON" & " "
        End If

        fiyat = fiyat Mod 1000000

        hane = Math.Floor(fiyat / 100000)
        If hane > 1 Then
            sonuc = sonuc & digitConverter1(hane) & " " & "YUZ" & " "
            binMi = 1
        ElseIf hane = 1 Then
            sonuc = sonuc & " " & "YUZ" & " "
            binMi = 1
        End If

        fiyat = fiyat Mod 100000
        hane = Math.Floor(fiyat / 10000)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter2(hane) & " "
            binMi = 1
        End If

        fiyat = fiyat Mod 10000

        hane = Math.Floor(fiyat / 1000)
        ' When only the ten-thousands or hundred-thousands digit is set, digitConverter1(0)
        ' returns an empty string, so 20,000 produces "YIRMI  BIN ".
        If hane > 1 Or binMi = 1 Then
            sonuc = sonuc & digitConverter1(hane) & " " & "BIN" & " "
        ElseIf binMi = 1 Or hane = 1 Then
            binMi = 1
            sonuc = sonuc & "BIN" & " "
        End If
        fiyat = fiyat Mod 1000

        hane = Math.Floor(fiyat / 100)
        If hane > 1 Then
            sonuc = sonuc & digitConverter1(hane) & " " & "YUZ" & " "
            tam = 1
        ElseIf hane = 1 Then
            sonuc = sonuc & " " & "YUZ" & " "
            tam = 1
        End If

        fiyat = fiyat Mod 100
        hane = Math.Floor(fiyat / 10)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter2(hane) & " "
            tam = 1
        End If
        fiyat = fiyat Mod 10

        hane = Math.Floor(fiyat)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter1(hane) & " TL "
        ElseIf tam = 1 Or binMi = 1 Or yuzMi = 1 Then
            sonuc = sonuc & " " & "TL" & " "
        End If
        fiyat = fiyat - Math.Floor(fiyat)
        ' 0.1D keeps the division in Decimal, so this gives the first decimal digit exactly.
        hane = Math.Floor(fiyat / 0.1D)
        If hane >= 1 Then
            sonuc = sonuc & digitConverter2(hane) & " "
            kurus = 1
        End If
        ' Moves the fraction left by one digit and drops the whole part, so the second decimal
        ' digit becomes the new first digit. For .45 the remainder 4.5 leaves 0.5, and dividing by
        ' 0.1 gives 5.
        fiyat = fiyat / 0.1D
        Dim birmi As Integer = Math.Floor(fiyat)
        fiyat = fiyat - birmi
        hane = fiyat / 0.1D
        If hane >= 1 Then
            sonuc = sonuc & digitConverter1(hane) & " KR"

        ElseIf kurus = 1 Then
            sonuc = sonuc & " KR"
        End If

        Return sonuc
    End Function
    ''' <summary>
    ''' Returns the word for a single digit 1 to 9. Any other value, including 0, gives an empty
    ''' string.
    ''' </summary>
    Private Function digitConverter1(ByVal digit As Integer) As String
        Dim sonuc As String = ""
        Select Case digit
            Case 1
                sonuc = "BIR"
            Case 2
                sonuc = "IKI"
            Case 3
                sonuc = "UC"
            Case 4
                sonuc = "DORT"
            Case 5
                sonuc = "BES"
            Case 6
                sonuc = "ALTI"
            Case 7
                sonuc = "YEDI"
            Case 8
                sonuc = "SEKIZ"
            Case 9
                sonuc = "DOKUZ"
        End Select
        Return sonuc
    End Function
    ''' <summary>
    ''' Returns the tens word for a digit 1 to 9 (10 to 90). Any other value gives an empty string.
    ''' </summary>
    Private Function digitConverter2(ByVal digit As Integer) As String
        Dim sonuc As String = ""
        Select Case digit
            Case 1
                sonuc = "ON"
            Case 2
                sonuc = "YIRMI"
            Case 3
                sonuc = "OTUZ"
            Case 4
                sonuc = "KIRK"
            Case 5
                sonuc = "ELLI"
            Case 6
                sonuc = "ALTMIS"
            Case 7
                sonuc = "YETMIS"
            Case 8
                sonuc = "SEKSEN"
            Case 9
                sonuc = "DOKSAN"
        End Select
        Return sonuc
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


    End Sub
End Class
