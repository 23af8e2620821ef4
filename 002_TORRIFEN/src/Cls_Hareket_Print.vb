' Builds and prints a fixed-width text document (invoice, order or return) for one customer on a
' serial line printer or on a Bluebird.Printer.Printer device. The constructor first loads the
' customer, item and total data from the database, then builds the VAT summary, then reads a
' layout file that places each field at a row, column and width. yazdir turns that data into a
' list of padded text lines: header lines from UstBilgi, item lines from HareketBilgi or
' HareketBilgi2, and footer lines from AltToplamlar. Those methods share the cursor fields j, k
' and l and take items off the front of hareketDt as each one is printed. The finished list then
' goes to the printer in one block, or line by line over a serial port with a pause at each page
' break.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO.Ports
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Windows.Forms.DataGrid
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

''' <summary>
''' Meant to be used once per document: item rows are removed from hareketDt as they are printed and
''' the footer cursor l is never reset, so calling yazdir a second time on the same instance prints
''' no items and no footer.
''' </summary>
Public Class Cls_Hareket_Print

    ''' <summary>
    ''' Table selector passed to tumBilgiler: "Fatura", "Siparis" or "iade" choose the item query;
    ''' any other value leaves hareketDt empty.
    ''' </summary>
    Private tabloAdi As String = ""
    ''' <summary>
    ''' Document sequence number; used as shar_sira or sip_sira to pick the items, as char_sira to
    ''' pick the totals, and printed as the "Fatura No" field.
    ''' </summary>
    Private sira As Integer = 0
    ''' <summary>
    ''' Printer target from the layout file: "LPT5" selects the Bluebird device, and any other value
    ''' is used as a serial port name.
    ''' </summary>
    Private yaziciPortu As String = ""
    ''' <summary>
    ''' Lines per printed page from the layout file; AltToplamlar stops at this row and yazdir pads
    ''' each page up to it.
    ''' </summary>
    Private satirSayisi As Integer = -1
    ''' <summary>
    ''' Maximum item lines per page; with the item count it gives the number of pages in yazdir.
    ''' </summary>
    Private hareketSatirSayisi As Integer = -1
    ''' <summary>
    ''' Line width in characters; every layout line is space-padded to this length before it is
    ''' added to the output list.
    ''' </summary>
    Private genislik As Integer = -1
    Private path As String = ""
    ''' <summary>
    ''' Item rows in the column order the shown queries produce: 0 Kod, 1 Barkod, 2 Ad, 3 Miktar, 4
    ''' Birim, 5 Kdv, 6 İsk Tutar, 7 İsk Oran, 8 Kampanya, 9 Fiyat, 10 Tutar, plus isk1–isk5 for
    ''' invoices and orders. Every item method reads these columns by position.
    ''' </summary>
    Private hareketDt As New DataTable
    ''' <summary>
    ''' Totals row: 0 date, 1 Toplam, 2 İskonto, 3 Ara Toplam, 4 Kdv Toplam, 5 Genel Toplam, stored
    ''' as strings and parsed again when printed.
    ''' </summary>
    Private altBilgi(5) As String
    ''' <summary>
    ''' Customer fields in query order: 0 code, 1 name, 2 address, 3 phone, 4 fax, 5 tax office, 6
    ''' tax number.
    ''' </summary>
    Private cariBilgi(6) As String
    ''' <summary>
    ''' VAT summary built by kdvHesap: row 0 holds the column headings and each later row holds one
    ''' rate with a non-zero base. altSatirStr clears it after printing it once.
    ''' </summary>
    Private kdvdt As New DataTable
    ''' <summary>
    ''' Header layout: each row holds a field name or literal text, a start column, a layout row
    ''' number and a width, read from the UST BILGI section.
    ''' </summary>
    Public ustdt As New DataTable
    ''' <summary>
    ''' Item layout with the same four columns as ustdt, read from the HAREKET BILGI section.
    ''' </summary>
    Public hdt As New DataTable
    ''' <summary>
    ''' Footer layout; Satır is a String here because footer rows may use relative labels "A1",
    ''' "A2", and so on, as well as plain row numbers.
    ''' </summary>
    Public altdt As New DataTable
    Private faturaTarihi As String = ""
    Private faturaNo As Integer = 0
    Private Depo As String = ""
    Private faturaDurum As String = ""
    Private odemeTarihi As String = ""
    Private faturaBasimSaati As String = ""
    Private faturaNotu As String = ""
    Private sevkTarihi As String = ""
    Private genelToplamYazi As String = ""
    Private OdemePlan As String = ""
    ''' <summary>
    ''' Created in the constructor but opened only in yazdir when yaziciPortu is not "LPT5".
    ''' </summary>
    Private SerialPort1 As SerialPort
    Private satirSira As Integer = -1
    ''' <summary>
    ''' 0 for "Fatura", 1 for "Siparis", 2 for "iade"; set in tumBilgiler and checked in the balance
    ''' branches of altSatirStr.
    ''' </summary>
    Private faturatipi As Integer = 0
    'Blue Bird Dll
    Private BBPrint As Bluebird.Printer.Printer
    Private eski_bakiye As Decimal
    Private yeni_bakiye As Decimal


    ''' <summary>
    ''' Order matters: tumBilgiler must fill hareketDt and altBilgi before kdvHesap reads the items
    ''' and before altBilgi(0) and altBilgi(5) are used, and kdvHesap must run here, before yazdir
    ''' removes the item rows it totals. The layout file is read last, so a missing file only leaves
    ''' the layout tables empty.
    ''' </summary>
    Public Sub New(ByVal tablo As String, ByVal sra As Integer, ByVal cari As String, ByVal cariANo As Integer, ByVal pth As String)
        Me.SerialPort1 = New SerialPort
        ' Write timeout in milliseconds, so a stalled port blocks each WriteLine for close to 100
        ' seconds before it throws.
        SerialPort1.WriteTimeout = 99999
        sira = sra
        path = pth
        tabloAdi = tablo
        tumBilgiler(cari, cariANo, sira, tabloAdi)
        kdvHesap(hareketDt)
        ' altBilgi(0) is a string turned into a Date by implicit conversion; it is today's date
        ' for returns and char_tarih otherwise.
        Dim tarih As Date = altBilgi(0)
        ' Day, month and year are joined without zero padding, so single-digit days and months
        ' print as one digit; the same format is used for the payment and shipping dates.
        faturaTarihi = tarih.Day & "/" & tarih.Month & "/" & tarih.Year
        faturaNo = sira
        Depo = _depoAd
        odemeTarihi = tarih.Day & "/" & tarih.Month & "/" & tarih.Year
        faturaBasimSaati = Now.Hour & ":" & Now.Minute
        sevkTarihi = tarih.Day & "/" & tarih.Month & "/" & tarih.Year
        ustdt.Columns.Add("Alanlar", GetType(String))
        ustdt.Columns.Add("Sütun", GetType(Integer))
        ustdt.Columns.Add("Satır", GetType(Integer))
        ustdt.Columns.Add("Uzunluk", GetType(String))

        hdt.Columns.Add("Alanlar", GetType(String))
        hdt.Columns.Add("Sütun", GetType(Integer))
        hdt.Columns.Add("Satır", GetType(Integer))
        hdt.Columns.Add("Uzunluk", GetType(String))

        altdt.Columns.Add("Alanlar", GetType(String))
        altdt.Columns.Add("Sütun", GetType(Integer))
        altdt.Columns.Add("Satır", GetType(String))
        altdt.Columns.Add("Uzunluk", GetType(String))

        Dim dr(3) As String
        Dim str As String = ""

        ' Without the file, satirSayisi, hareketSatirSayisi and genislik stay -1 and the port name
        ' stays empty.
        If File.Exists(path) Then
            Using Sr As StreamReader = New StreamReader(path)
                str = Sr.ReadLine
                ' The expected file layout is a GENEL BILGI line followed by four value lines,
                ' then each section marker followed by groups of four lines (name, column, row,
                ' width). The header groups end at HAREKET BILGI, the item groups end at ALT
                ' BILGI, and the footer groups end at a blank line.
                If str = "GENEL BILGI" Then
                    yaziciPortu = Sr.ReadLine
                    ' Implicit String-to-Integer conversion, so a non-numeric line here throws and
                    ' the instance is never created.
                    satirSayisi = Sr.ReadLine
                    hareketSatirSayisi = Sr.ReadLine
                    genislik = Sr.ReadLine
                End If
                str = Sr.ReadLine
                If str = "UST BILGI" Then
                    str = Sr.ReadLine
                    Do Until str = "HAREKET BILGI"
                        dr(0) = str
                        dr(1) = Sr.ReadLine
                        dr(2) = Sr.ReadLine
                        dr(3) = Sr.ReadLine
                        ' The string array is converted to the column types on Add, so a
                        ' non-numeric column or row value in the header or item sections throws.
                        ustdt.Rows.Add(dr)
                        str = Sr.ReadLine
                    Loop
                End If
                If str = "HAREKET BILGI" Then
                    str = Sr.ReadLine
                    Do Until str = "ALT BILGI"
                        dr(0) = str
                        dr(1) = Sr.ReadLine
                        dr(2) = Sr.ReadLine
                        dr(3) = Sr.ReadLine
                        hdt.Rows.Add(dr)
                        str = Sr.ReadLine
                    Loop
                End If
                If str = "ALT BILGI" Then
                    str = Sr.ReadLine
                    ' ReadLine returns Nothing at end of file and the VB = operator treats Nothing
                    ' as equal to "", so the footer section ends either at an empty line or at the
                    ' end of the file.
                    Do Until str = ""
                        dr(0) = str
                        dr(1) = Sr.ReadLine
                        dr(2) = Sr.ReadLine
                        dr(3) = Sr.ReadLine
                        altdt.Rows.Add(dr)
                        str = Sr.ReadLine
                    Loop
                End If
                Sr.Close()
            End Using
        End If
        ' Decimal.Parse uses the current culture, so the grand total string must match its decimal
        ' separator.
        genelToplamYazi = digitToLetter(Decimal.Parse(altBilgi(5)))
        faturaNotu = ""
        OdemePlan = ""
    End Sub

    ''' <summary>
    ''' For each item, adds (Tutar − İsk Tutar) to the base of the row for that item's Kdv rate, and
    ''' for non-zero rates adds base × rate / 100 to the VAT. Example: Tutar 100, discount 10, rate
    ''' 8 gives base 90 and VAT 7.2 on the %8 row. Items whose rate is not 0, 1, 8 or 18 are not
    ''' counted.
    ''' </summary>
    Private Sub kdvHesap(ByVal dt As DataTable)
        kdvdt.Columns.Add("Oran Adı", GetType(String))
        kdvdt.Columns.Add("Oran", GetType(String))
        kdvdt.Columns.Add("Matrah", GetType(String))
        kdvdt.Columns.Add("Kdv", GetType(String))

        Dim arr(3) As String
        Dim kdv As Decimal = 0

        ' Row 0 is the heading line that altSatirStr prints above the rates; rows 1 to 4 are fixed
        ' slots that the loop below addresses by index.
        arr(0) = "Oran"
        arr(1) = ""
        arr(2) = "Matrah"
        arr(3) = "Kdv"
        kdvdt.Rows.Add(arr)

        arr(0) = "%0"
        arr(1) = 0
        arr(2) = 0
        arr(3) = 0
        kdvdt.Rows.Add(arr)

        arr(0) = "%1"
        arr(1) = 1
        arr(2) = 0
        arr(3) = 0
        kdvdt.Rows.Add(arr)

        arr(0) = "%8"
        arr(1) = 8
        arr(2) = 0
        arr(3) = 0
        kdvdt.Rows.Add(arr)

        arr(0) = "%18"
        arr(1) = 18
        arr(2) = 0
        arr(3) = 0
        kdvdt.Rows.Add(arr)

        For i As Integer = 0 To dt.Rows.Count - 1
            ' Column 5 is compared with numbers through late binding, so it must hold a value
            ' convertible to a number.
            If dt.Rows(i).Item(5) = 0 Then
                kdvdt.Rows(1).Item(2) = ((Decimal.Parse(kdvdt.Rows(1).Item(2)) + Decimal.Parse(dt.Rows(i).Item(10))) - Decimal.Parse(dt.Rows(i).Item(6)))
                kdvdt.Rows(1).Item(3) = Format(0, _maximumDigitFormat)
            ElseIf dt.Rows(i).Item(5) = 1 Then
                kdvdt.Rows(2).Item(2) = ((Decimal.Parse(kdvdt.Rows(2).Item(2)) + Decimal.Parse(dt.Rows(i).Item(10))) - Decimal.Parse(dt.Rows(i).Item(6)))
                kdv = (((Decimal.Parse(dt.Rows(i).Item(10)) - Decimal.Parse(dt.Rows(i).Item(6))) * 1) / 100)
                ' The VAT of each item is formatted with _maximumDigitFormat and the text is
                ' converted back on addition, so rounding happens per item before summing.
                kdvdt.Rows(2).Item(3) = Decimal.Parse(kdvdt.Rows(2).Item(3)) + Format(kdv, _maximumDigitFormat)
            ElseIf dt.Rows(i).Item(5) = 8 Then
                kdvdt.Rows(3).Item(2) = ((Decimal.Parse(kdvdt.Rows(3).Item(2)) + Decimal.Parse(dt.Rows(i).Item(10))) - Decimal.Parse(dt.Rows(i).Item(6)))
                kdv = (((Decimal.Parse(dt.Rows(i).Item(10)) - Decimal.Parse(dt.Rows(i).Item(6))) * 8) / 100)
                kdvdt.Rows(3).Item(3) = Decimal.Parse(kdvdt.Rows(3).Item(3)) + Format(kdv, _maximumDigitFormat)
            ElseIf dt.Rows(i).Item(5) = 18 Then
                kdvdt.Rows(4).Item(2) = ((Decimal.Parse(kdvdt.Rows(4).Item(2)) + Decimal.Parse(dt.Rows(i).Item(10))) - Decimal.Parse(dt.Rows(i).Item(6)))
                kdv = (((Decimal.Parse(dt.Rows(i).Item(10)) - Decimal.Parse(dt.Rows(i).Item(6))) * 18) / 100)
                kdvdt.Rows(4).Item(3) = Decimal.Parse(kdvdt.Rows(4).Item(3)) + Format(kdv, _maximumDigitFormat)
            End If
        Next
        ' Removes every rate row whose base text is still "0", whether it was never touched or
        ' summed to zero. j advances only when a row stays, because RemoveAt shifts the next row
        ' into index j. Row 0 is never checked.
        Dim j As Integer = 1
        Dim p As Integer
        While j < kdvdt.Rows.Count
            If kdvdt.Rows(j).Item(2).ToString = "0" Then
                kdvdt.Rows.RemoveAt(j)
            Else
                p = kdvdt.Rows(j).Item(2).ToString.Length
                If kdvdt.Rows(j).Item(2).ToString.Length < 7 Then
                End If
                p = kdvdt.Rows(j).Item(3).ToString.Length
                If kdvdt.Rows(j).Item(3).ToString.Length < 7 Then
                End If
                j += 1
            End If

        End While
    End Sub

    ''' <summary>
    ''' Shared cursors: j indexes ustdt for UstBilgi and satirStr, k indexes hdt for the item
    ''' methods, and l indexes altdt for AltToplamlar. l is never reset, so the footer is produced
    ''' only once.
    ''' </summary>
    Dim j As Integer = 0
    Dim k As Integer = 0
    Dim l As Integer = 0
    ''' <summary>
    ''' Customer address, phone and fax joined in yazdir; address fields in satirStr consume it from
    ''' the front.
    ''' </summary>
    Private adres As String = ""
    ''' <summary>
    ''' Header lines cached after the first build, so later pages reuse the same text instead of
    ''' consuming adres again.
    ''' </summary>
    Private ust_liste As New List(Of String)
    ''' <summary>
    ''' Row number that follows the cached header, returned on every call after the first.
    ''' </summary>
    Private son_i As Integer

    ''' <summary>
    ''' Walks ustdt in order and puts every field whose row equals the current row r onto one line,
    ''' placing each at its column. When the next field belongs to a later row, the line is closed
    ''' and r advances. A gap in row numbers therefore produces blank lines: fields on rows 1 and 3
    ''' give a content line, a line of genislik spaces, then a second content line. Layout rows must
    ''' be in non-decreasing row order, since r only counts up. Returns the first row after the
    ''' header.
    ''' </summary>
    Private Function UstBilgi(ByVal satir As Integer, ByVal liste As List(Of String)) As Integer
        Dim i As Integer
        Dim sutun As Integer = 0
        Dim str As String = ""
        Dim j2 As Integer = 0
        Dim kontrol As Integer
        Dim r As Integer = satir

        If ust_liste.Count <= 0 Then
            While Me.j < Me.ustdt.Rows.Count

                If Me.ustdt.Rows(Me.j).Item(2) = r Then

                    sutun = Val(Me.ustdt.Rows(Me.j).Item(1))

                    ' Appends one space per column from the current length up to sutun, so the
                    ' field starts at 0-based index sutun. Example: a line of length 5 and column
                    ' 12 gets 7 spaces. If the line is already past the column, nothing is added
                    ' and the field follows directly.
                    For kontrol = j2 To sutun - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    ' satirStr reads the width from ustdt row Me.j, so j must not advance until
                    ' after this call.
                    str = str & satirStr(Me.ustdt.Rows(Me.j).Item(0))
                    j2 = str.Length
                    j += 1
                Else

                    ' Row change: the line is padded to the full width and then passed through
                    ' characterConverter. The field at j is not consumed here; it is retried on
                    ' the next pass with r one higher.
                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    j2 = 0
                    liste.Add(characterConverter(str))

                    ust_liste.Add(characterConverter(str))
                    r += 1
                    str = ""
                End If

                ' After the last field, the open line is closed the same way, because the loop
                ' ends without another row change to flush it.
                If Me.j = Me.ustdt.Rows.Count Then

                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    liste.Add(characterConverter(str))
                    ust_liste.Add(characterConverter(str))
                    r += 1
                End If
            End While
            son_i = r
        Else
            ' Cached path: copies the stored lines into liste and returns the row saved from the
            ' first build.
            r = son_i
            For i = 0 To ust_liste.Count - 1
                liste.Add(ust_liste(i))
            Next
        End If

        Return r
    End Function
    Private stokSira As Integer = 1
    ''' <summary>
    ''' Continuous-form variant used for "LPT5": prints every remaining item with no page limit.
    ''' Each item becomes one line built from the hdt fields whose row equals r. While an hdt row
    ''' does not match, a blank line is added and r advances, so the first item is pushed down to
    ''' the layout's item row. Items are taken from the front of hareketDt and removed.
    ''' </summary>
    Private Function HareketBilgi2(ByVal rw As Integer, ByVal liste As List(Of String)) As Integer
        Dim i2 As Integer = 0
        Dim str As String = ""
        Dim j2 As Integer = 0
        Dim r As Integer
        Dim kontrol As Integer
        Dim e As Integer = 0
        r = rw
        ' k is reset for every item so that all hdt fields are applied to each item in turn.
        While hareketDt.Rows.Count > 0
            k = 0
            While k < Me.hdt.Rows.Count
                If hdt.Rows(k).Item(2) = r Then
                    i2 = Val(hdt.Rows(k).Item(1))

                    For kontrol = j2 To i2 - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    ' k is passed as the index of the hdt row, so hareketSatirStr can read that
                    ' field's width from it.
                    str = str & hareketSatirStr(hdt.Rows(k).Item(0), k)
                    k += 1
                    j2 = str.Length
                Else
                    liste.Add("")
                    r += 1
                End If
            End While

            For kontrol = j2 To genislik - 1
                str = System.String.Format("{0} ", str)
            Next

            j2 = 0
            liste.Add(characterConverter(str))

            ' Removing row 0 is what moves to the next item, because hareketSatirStr always reads
            ' row 0.
            hareketDt.Rows.RemoveAt(0)
            str = ""
            e = e + 1
        End While
        ' r is not advanced per item inside the loop, so the item count is added here. Example:
        ' item row 10 and 3 items return 12, the row of the last item line; with no items, r − 1
        ' is returned.
        r = r + e - 1

        Return r
    End Function
    ''' <summary>
    ''' Paged variant: prints at most hareketSatirSayisi items, taken and removed from the front of
    ''' hareketDt, so each call continues where the previous page stopped. Line building is the same
    ''' as in HareketBilgi2.
    ''' </summary>
    Private Function HareketBilgi(ByVal rw As Integer, ByVal liste As List(Of String)) As Integer
        Dim i2 As Integer = 0
        Dim str As String = ""
        Dim j2 As Integer = 0
        Dim r As Integer
        Dim kontrol As Integer
        Dim s As Integer
        r = rw
        s = 1
        ' Stops at the page limit or when the items run out, whichever comes first.
        While s <= Me.hareketSatirSayisi And hareketDt.Rows.Count > 0
            k = 0
            While k < Me.hdt.Rows.Count
                If hdt.Rows(k).Item(2) = r Then
                    i2 = Val(hdt.Rows(k).Item(1))

                    For kontrol = j2 To i2 - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    str = str & hareketSatirStr(hdt.Rows(k).Item(0), k)
                    k += 1
                    j2 = str.Length
                Else
                    liste.Add("")
                    r += 1
                End If
            End While

            For kontrol = j2 To genislik - 1
                str = System.String.Format("{0} ", str)
            Next

            j2 = 0
            liste.Add(characterConverter(str))
            hareketDt.Rows.RemoveAt(0)
            str = ""
            s += 1
        End While
        ' s ends one past the number of items printed, so this returns the row after the last
        ' item. Example: item row 10 and 3 items give s = 4 and return 13.
        r = r + s - 1

        Return r
    End Function
    Dim l2 As Integer = 0
    ''' <summary>
    ''' Builds the footer lines from altdt starting at the shared cursor l and stops once r reaches
    ''' satirSayisi, so a footer that does not fit is cut at the page end. It always ends with one
    ''' extra empty line. Returns the row reached.
    ''' </summary>
    Private Function AltToplamlar(ByVal rw As Integer, ByVal liste As List(Of String)) As Integer

        Dim str As String = ""
        Dim j2 As Integer = 0
        Dim r As Integer
        Dim sutun As Integer = 0
        Dim kontrol As Integer

        r = rw
        Dim z As Integer = 1
        Dim s As Integer = 1
        ' Relative mode is chosen by the first footer row alone: if its Satır contains "A", every
        ' row is matched as "A" & z; otherwise Satır is compared with the absolute row r.
        If altdt.Rows(0).Item(2).ToString.IndexOf("A") >= 0 Then
            While l < Me.altdt.Rows.Count
                If r = satirSayisi Then
                    Exit While
                End If


                ' Rows with the same label share one line. Example: labels A1, A1, A2 give one
                ' line holding two fields, then a line holding the third field.
                If Me.altdt.Rows(Me.l).Item(2) = ("A" & z) Then

                    sutun = Val(Me.altdt.Rows(Me.l).Item(1))


                    For kontrol = j2 To sutun - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    str = str & altSatirStr(Me.altdt.Rows(Me.l).Item(0), l)
                    j2 = str.Length

                    l += 1
                Else

                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next
                    ' In relative mode a new label counts as the next line and r advances with it,
                    ' so relative footers print straight after the items with no gap.
                    z += 1
                    j2 = 0
                    liste.Add(characterConverter(str))
                    r += 1
                    str = ""
                    If r = satirSayisi Then
                        Exit While
                    End If

                End If


                ' Flushes the last line after the final field. In relative mode r is not advanced
                ' for this line.
                If Me.l = Me.altdt.Rows.Count Then
                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    liste.Add(characterConverter(str))
                End If

            End While
        Else
            While l < Me.altdt.Rows.Count
                If r >= satirSayisi Then
                    Exit While
                End If


                ' The String Satır is compared with the Integer r through late binding, so
                ' absolute rows must hold numeric text. Rows missing from the sequence come out as
                ' blank lines, as in UstBilgi.
                If Me.altdt.Rows(Me.l).Item(2) = r Then

                    sutun = Val(Me.altdt.Rows(Me.l).Item(1))


                    For kontrol = j2 To sutun - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    str = str & altSatirStr(Me.altdt.Rows(Me.l).Item(0), l)
                    j2 = str.Length

                    l += 1
                Else

                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    j2 = 0
                    liste.Add(characterConverter(str))
                    r += 1
                    str = ""
                    If r = satirSayisi Then
                        Exit While
                    End If

                End If


                ' Absolute mode counts the flushed final line in r and stops at the page length.
                If Me.l = Me.altdt.Rows.Count Then
                    For kontrol = j2 To genislik - 1
                        str = System.String.Format("{0} ", str)
                    Next

                    liste.Add(characterConverter(str))
                    r += 1
                    If r = satirSayisi Then
                        Exit While
                    End If
                End If

            End While
        End If

        liste.Add("")
        Return r
    End Function

    ''' <summary>
    ''' Builds every output line into liste, then sends the list to the printer chosen by
    ''' yaziciPortu. For "LPT5" it builds one continuous document; for a serial port it builds pages
    ''' of satirSayisi lines, with the footer on the last page and an "FF" marker after each page
    ''' when there is more than one. stokSira is reset to 1 on every exit shown, so item numbering
    ''' restarts on the next call.
    ''' </summary>
    Public Sub yazdir()
        Dim liste As New List(Of String)
        Dim sb As New StringBuilder
        Dim x As Integer = 0
        Dim y As String = ""
        Dim diger As Integer = 0
        Dim j As Integer
        Dim i As Integer = 1
        Dim k As Integer = 0
        Dim saydir As Boolean = False
        ' adres must be set before UstBilgi runs, because the address fields in satirStr consume
        ' it.
        adres = cariBilgi(2) & " Tel:" & cariBilgi(3) & " Fax:" & cariBilgi(4)
        ' Number of pages, rounded up: 25 items at 10 per page give 3. The division is done as a
        ' Double before Ceiling. With no items the result is 0, and the paged branch builds no
        ' lines at all.
        Dim aralik As Integer = Math.Ceiling(hareketDt.Rows.Count / hareketSatirSayisi)
        If yaziciPortu = "LPT5" Then
            Dim z As Integer
            z = 1
            z = UstBilgi(z, liste)
            z = HareketBilgi2(z, liste)
            z = AltToplamlar(z, liste)
            ' Three trailing blank lines after the continuous document.
            For s = 1 To 3
                liste.Add("")
            Next
        Else
            For x = 1 To aralik
                j = 1
                ' This Do loop runs its body once per page; the Exit Do at the end stops any
                ' repeat.
                Do While j <= satirSayisi

                    ' Resets the header cursor each page; only the first page actually walks
                    ' ustdt, later pages get the cached ust_liste.
                    Me.j = 0

                    j = UstBilgi(j, liste)
                    j = HareketBilgi(j, liste)

                    ' The footer goes only on the last page.
                    If x = aralik Then
                        j = AltToplamlar(j, liste)
                    End If

                    ' Adds blank lines until j reaches satirSayisi − 1. Example: page length 40
                    ' and j = 30 add 9 lines and leave j at 39.
                    For s = 1 To satirSayisi - j - 1
                        j += 1
                        liste.Add("")
                    Next
                    ' The marker follows every page, including the last, whenever there is more
                    ' than one page.
                    If aralik > 1 Then
                        liste.Add("FF")
                    End If

                    Exit Do
                Loop
            Next
        End If

        Dim s1 As Integer = 0
        If yaziciPortu = "LPT5" Then
            BBPrint = New Bluebird.Printer.Printer()
            Dim sb2 As New StringBuilder
            ' All lines are joined into one text block with line breaks and printed in a single
            ' PrintText call.
            For satir As Integer = 0 To liste.Count - 1
                sb2.Append(liste(satir) & vbNewLine)
            Next
            ' On failure the user is told and nothing is printed, but stokSira is still reset.
            If BBPrint.Open(0) = False Then
                MsgBox("Printer Açılamadı")
                stokSira = 1
                Exit Sub
            End If

            ' A font is registered and selected before printing; index 1 is passed again to
            ' PrintText.
            BBPrint.RegisterFontType(1)
            BBPrint.RegisterFontFromSet(0, 1)
            BBPrint.PrintText(sb2.ToString, 1)
            Dim ret As UInt32
            ret = BBPrint.WaitUntilPrintEnd()
            ' While WaitUntilPrintEnd returns 3, the code waits one second and asks again; any
            ' other value ends the wait and the device is closed.
            While ret = 3UI
                Thread.Sleep(1000)
                ret = BBPrint.WaitUntilPrintEnd()
            End While
            BBPrint.Close()

        Else
            SerialPort1.PortName = yaziciPortu
            SerialPort1.Open()
            Try

            For satir As Integer = 0 To liste.Count - 1
                ' The port is closed during the prompt. OK reopens it and printing continues with
                ' the next line; Cancel stops all remaining lines. The marker itself is never
                ' written.
                If liste(satir) = "FF" Then
                    SerialPort1.Close()
                    Dim rst = MsgBox("Lütfen Sonraki Nüshayı Takın", MsgBoxStyle.OkCancel)
                    If rst = MsgBoxResult.Ok Then
                        SerialPort1.Open()
                    Else
                        Exit For
                    End If
                    Continue For
                End If
                ' WriteLine adds the port's NewLine after each text line.
                SerialPort1.WriteLine(liste(satir))
                ' Pacing: 100 ms after each line and an extra second after every third line.
                Thread.Sleep(100)
                s1 += 1
                If s1 = 3 Then
                    Thread.Sleep(1000)
                    s1 = 0
                End If
            Next
            Finally
                ' Runs on normal end, on Cancel and on a write error.
                SerialPort1.Close()
            End Try

        End If
        stokSira = 1
    End Sub

    ''' <summary>
    ''' Maps a header field name to its value and fits it to the width in ustdt row Me.j. Shorter
    ''' values are padded with spaces from Length up to the width inclusive, so they end one
    ''' character wider than the width: "ABC" with width 6 becomes 7 characters. Longer values are
    ''' cut to exactly the width. Unknown names are returned as they are, so the layout can carry
    ''' fixed label text.
    ''' </summary>
    Private Function satirStr(ByVal str As String) As String
        satirStr = ""
        Dim uznlk As Integer = 0
        Select Case str
            Case "Firma Kodu"
                satirStr = cariBilgi(0)
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case "Firma Ünvanı"
                satirStr = cariBilgi(1)
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            ' Address lines share adres: each line prints the first uznlk characters, then removes
            ' them from adres so the next address field continues the text. If adres fits within
            ' uznlk, it is left as it is.
            Case "Adres 1. Satır"
                satirStr = adres
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
                If uznlk >= adres.Length Then
                    Exit Select
                End If

                adres = Mid(adres, uznlk + 1)
            Case "Adres 2. Satır"
                satirStr = adres
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
                If uznlk >= adres.Length Then
                    Exit Select
                End If

                adres = Mid(adres, uznlk + 1)
            ' The third address line takes whatever remains and does not shorten adres further.
            Case "Adres 3. Satır"
                satirStr = adres
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If

            Case "Vergi Dairesi"
                satirStr = cariBilgi(5)
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case "Vergi No"
                satirStr = cariBilgi(6)
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case "Fatura Tarihi"
                satirStr = faturaTarihi
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If

            Case "Fatura No"
                satirStr = faturaNo
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case "Depo"
                satirStr = Depo
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            ' This field uses a fixed width of 6 and is never cut. faturaDurum is empty in the
            ' code shown, so the field prints as 7 spaces.
            Case "Açık/Kapalı"
                satirStr = faturaDurum
                uznlk = 6
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                End If
            Case "Ödeme Tarihi"
                satirStr = odemeTarihi
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case "Fatura Basım Saati"
                ' Uses the current time at the moment the line is built, not faturaBasimSaati, and
                ' with no zero padding.
                satirStr = Now.Hour & ":" & Now.Minute
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            ' Produces an empty string, so this field adds nothing to the line except the padding
            ' to its column.
            Case "Fatura Notu"

            Case "Sevk Tarihi"
                satirStr = sevkTarihi
                uznlk = Val(Me.ustdt.Rows(Me.j).Item(3))
                If satirStr.Length < uznlk Then
                    For i As Integer = satirStr.Length To uznlk
                        satirStr &= " "
                    Next
                Else
                    satirStr = Mid(satirStr, 1, uznlk)
                End If
            Case Else
                satirStr = str

        End Select

    End Function

    ''' <summary>
    ''' Maps an item field name to a value from the current item (hareketDt row 0) and pads or cuts
    ''' it like satirStr. uznlk comes in as the hdt row index and is then overwritten with that
    ''' row's width. Decimal columns are formatted with _maximumDigitFormat. Unknown names are
    ''' returned as they are.
    ''' </summary>
    Private Function hareketSatirStr(ByVal str As String, ByVal uznlk As Integer) As String
        hareketSatirStr = ""
        Dim uznlk2 As Integer = 0

        Select Case str
            Case "Sıra No"
                ' Running line number for the items; it goes up once per item that includes this
                ' field, and yazdir resets it after printing.
                hareketSatirStr = stokSira
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
                stokSira += 1
            Case "Stok Kodu"
                ' This case keeps the width in uznlk2, so uznlk still holds the hdt index.
                hareketSatirStr = Me.hareketDt.Rows(0).Item(0).ToString
                uznlk2 = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk2 Then
                    For i As Integer = hareketSatirStr.Length To uznlk2
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk2)
                End If
            Case "Barkodu"
                hareketSatirStr = Me.hareketDt.Rows(0).Item(1).ToString
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If

            Case "Ürün Adı"
                hareketSatirStr = Me.hareketDt.Rows(0).Item(2).ToString
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Miktar"
                hareketSatirStr = Format(Me.hareketDt.Rows(0).Item(3), _maximumDigitFormat)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Birim"
                hareketSatirStr = Me.hareketDt.Rows(0).Item(4)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Kdv"
                ' Direct assignment from the cell, so a null rate here would fail the conversion,
                ' unlike the fields that use ToString.
                hareketSatirStr = Me.hareketDt.Rows(0).Item(5)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "İskonto Tutar"
                hareketSatirStr = Format(Me.hareketDt.Rows(0).Item(6), _maximumDigitFormat)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "İskonto Oran"
                ' Always prints 0; the İsk Oran column that the query returns is not used.
                hareketSatirStr = 0
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Kampanya"
                hareketSatirStr = Me.hareketDt.Rows(0).Item(8).ToString
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Satış Fiyat"
                hareketSatirStr = Format(Me.hareketDt.Rows(0).Item(9), _maximumDigitFormat)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "Tutar"
                hareketSatirStr = Format(Me.hareketDt.Rows(0).Item(10), _maximumDigitFormat)
                uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                If hareketSatirStr.Length < uznlk Then
                    For i As Integer = hareketSatirStr.Length To uznlk
                        hareketSatirStr &= " "
                    Next
                Else
                    hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                End If
            Case "İsk1"
                ' Return queries have no isk1–isk5 columns, so these fields print as empty text
                ' when the column is missing.
                If Me.hareketDt.Columns.Contains("isk1") Then
                    hareketSatirStr = Format(Me.hareketDt.Rows(0).Item("isk1"), _maximumDigitFormat)
                    uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                    If hareketSatirStr.Length < uznlk Then
                        For i As Integer = hareketSatirStr.Length To uznlk
                            hareketSatirStr &= " "
                        Next
                    Else
                        hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                    End If
                Else
                    hareketSatirStr = ""
                End If
            Case "İsk2"
                If Me.hareketDt.Columns.Contains("isk2") Then
                    hareketSatirStr = Format(Me.hareketDt.Rows(0).Item("isk2"), _maximumDigitFormat)
                    uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                    If hareketSatirStr.Length < uznlk Then
                        For i As Integer = hareketSatirStr.Length To uznlk
                            hareketSatirStr &= " "
                        Next
                    Else
                        hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                    End If
                Else
                    hareketSatirStr = ""
                End If
            Case "İsk3"
                If Me.hareketDt.Columns.Contains("isk3") Then
                    hareketSatirStr = Format(Me.hareketDt.Rows(0).Item("isk3"), _maximumDigitFormat)
                    uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                    If hareketSatirStr.Length < uznlk Then
                        For i As Integer = hareketSatirStr.Length To uznlk
                            hareketSatirStr &= " "
                        Next
                    Else
                        hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                    End If
                Else
                    hareketSatirStr = ""
                End If
            Case "İsk4"
                If Me.hareketDt.Columns.Contains("isk4") Then
                    hareketSatirStr = Format(Me.hareketDt.Rows(0).Item("isk4"), _maximumDigitFormat)
                    uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                    If hareketSatirStr.Length < uznlk Then
                        For i As Integer = hareketSatirStr.Length To uznlk
                            hareketSatirStr &= " "
                        Next
                    Else
                        hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                    End If
                Else
                    hareketSatirStr = ""
                End If

            Case "İsk5"
                If Me.hareketDt.Columns.Contains("isk5") Then
                    hareketSatirStr = Format(Me.hareketDt.Rows(0).Item("isk5"), _maximumDigitFormat)
                    uznlk = Val(Me.hdt.Rows(uznlk).Item(3))
                    If hareketSatirStr.Length < uznlk Then
                        For i As Integer = hareketSatirStr.Length To uznlk
                            hareketSatirStr &= " "
                        Next
                    Else
                        hareketSatirStr = Mid(hareketSatirStr, 1, uznlk)
                    End If
                Else
                    hareketSatirStr = ""
                End If
            Case Else
                hareketSatirStr = str
        End Select
    End Function

    ''' <summary>
    ''' Maps a footer field name to its text. Amounts are right-aligned by adding spaces in front
    ''' from Length up to the width inclusive, then given a 13-character caption. Example: "12,50"
    ''' with width 8 gets 4 spaces, so 9 characters follow the caption. Unknown names are returned
    ''' as they are.
    ''' </summary>
    Private Function altSatirStr(ByVal str As String, ByVal uznlk As Integer) As String
        altSatirStr = ""
        Dim uznlk2 As Integer = 0
        Select Case str
            Case "Toplam"
                altSatirStr = Format(Decimal.Parse(altBilgi(1)), _maximumDigitFormat)
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If (altSatirStr.Length < uznlk) Then
                    For i As Integer = altSatirStr.Length To uznlk

                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "Toplam      :" & altSatirStr
            Case "İskonto"
                altSatirStr = Format(Decimal.Parse(altBilgi(2)), _maximumDigitFormat)
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If altSatirStr.Length < uznlk Then
                    For i As Integer = altSatirStr.Length To uznlk
                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "İskonto     :" & altSatirStr
            Case "Ara Toplam"
                altSatirStr = Format(Decimal.Parse(altBilgi(3)), _maximumDigitFormat)
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If altSatirStr.Length < uznlk Then
                    For i As Integer = altSatirStr.Length To uznlk
                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "Ara Toplam  :" & altSatirStr
            ' Builds one multi-line block from kdvdt: name padded to 4, base to 8 and VAT to 8,
            ' joined as "name base  vat", which is 23 characters when nothing overflows. Here
            ' uznlk is taken from the column value, not the width. A row shorter than that column
            ' gets exactly uznlk leading spaces. The heading row comes out first.
            Case "Kdv Toplamları"
                If kdvdt.Rows.Count > 0 Then
                    Dim str2 As String = ""
                    Dim str3 As String = ""
                    Dim str4 As String = ""
                    Dim kdvSatirlar As String = ""
                    uznlk = Val(Me.altdt.Rows(uznlk).Item(1))
                    For i As Integer = 0 To kdvdt.Rows.Count - 1
                        str4 = kdvdt.Rows(i).Item(0)
                        If str4.Length < 4 Then
                            str4 = str4 + Space(4 - str4.Length)
                        End If
                        str3 = kdvdt.Rows(i).Item(2)
                        If str3.Length < 8 Then
                            str3 = str3 + Space(8 - str3.Length)
                        End If
                        str2 = kdvdt.Rows(i).Item(3)
                        If str2.Length < 8 Then
                            str2 = str2 + Space(8 - str2.Length)
                        End If
                        altSatirStr = (str4 & " " & str3 & "  " & str2)
                        If altSatirStr.Length < uznlk Then
                            For t As Integer = 1 To uznlk
                                altSatirStr = " " & altSatirStr
                            Next
                        Else
                            altSatirStr = Mid(altSatirStr, 1, uznlk)
                        End If
                        kdvSatirlar = kdvSatirlar & altSatirStr & vbNewLine
                    Next
                    ' Clearing the table means a second "Kdv Toplamları" field in the layout
                    ' prints nothing.
                    kdvdt.Rows.Clear()
                    ' The leading line break starts the block on a fresh line. The block stays a
                    ' single entry in liste, so it counts as one row in AltToplamlar.
                    altSatirStr = vbNewLine + kdvSatirlar
                End If
            Case "Kdv Toplam"
                altSatirStr = Format(Decimal.Parse(altBilgi(4)), _maximumDigitFormat)
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If altSatirStr.Length < uznlk Then
                    For i As Integer = altSatirStr.Length To uznlk
                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "Kdv Toplam  :" & altSatirStr
            Case "Genel Toplam"
                altSatirStr = Format(Decimal.Parse(altBilgi(5)), _maximumDigitFormat)
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If altSatirStr.Length < uznlk Then
                    For i As Integer = altSatirStr.Length To uznlk
                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "Genel Toplam:" & altSatirStr
            Case "Genel Toplam (Yazı İle)"
                ' The words text is added with no padding or cutting.
                altSatirStr = genelToplamYazi
            Case "Ödeme Planı"

            Case "Eski Bakiye"
                ' Both branches format the balance the same way.
                If faturatipi = 2 Then
                    altSatirStr = Format(eski_bakiye, _maximumDigitFormat)
                Else
                    altSatirStr = Format(eski_bakiye, _maximumDigitFormat)
                End If
                uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                If altSatirStr.Length < uznlk Then
                    For i As Integer = altSatirStr.Length To uznlk
                        altSatirStr = " " & altSatirStr
                    Next
                Else
                    altSatirStr = Mid(altSatirStr, 1, uznlk)
                End If
                altSatirStr = "Eski Bakiye :" & altSatirStr
            Case "Yeni Bakiye"
                If faturatipi = 2 Then
                    altSatirStr = Format(yeni_bakiye, _maximumDigitFormat)
                    uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                    If altSatirStr.Length < uznlk Then
                        For i As Integer = altSatirStr.Length To uznlk
                            altSatirStr = " " & altSatirStr
                        Next
                    Else
                        altSatirStr = Mid(altSatirStr, 1, uznlk)
                    End If
                    altSatirStr = String.Format("Yeni Bakiye :{0}", altSatirStr)
                Else
                    altSatirStr = Format(yeni_bakiye, _maximumDigitFormat)
                    uznlk = Val(Me.altdt.Rows(uznlk).Item(3))
                    If altSatirStr.Length < uznlk Then
                        For i As Integer = altSatirStr.Length To uznlk
                            altSatirStr = " " & altSatirStr
                        Next
                    Else
                        altSatirStr = Mid(altSatirStr, 1, uznlk)
                    End If
                    altSatirStr = String.Format("Yeni Bakiye :{0}", altSatirStr)
                End If

            Case Else
                altSatirStr = str
        End Select
    End Function

    ''' <summary>
    ''' Loads the customer fields and balances, the item rows for the chosen table, and the totals
    ''' into altBilgi. It then removes deposit items and merges duplicate items. When the customer
    ''' query returns several rows, the last one read wins; when it returns none, cariBilgi keeps
    ''' Nothing entries.
    ''' </summary>
    Private Sub tumBilgiler(ByVal cr As String, ByVal no As Integer, ByVal hareketSira As Integer, ByVal ad As String)
        ' Single quotes are doubled so the code can be placed inside a quoted SQL literal; the
        ' address number is an Integer and is inserted directly.
        Dim crSql As String = Replace(cr, "'", "''")
        Dim ds As DataReader
        ds = TORRIFEN.Data.Factory.Nesne.ReadData("SELECT WT_CARI.cr_kod AS Kod, WT_CARI.cr_ad AS Ad, WT_CADRES.ca_adres AS Adres, WT_CADRES.ca_tel AS Tel, WT_CADRES.ca_fax AS Fax, WT_CARI.cr_vergi_daire AS [Vergi Dairesi], WT_CARI.cr_vergi_no AS [Vergi No],WT_CARI.cr_eski_bakiye,WT_CARI.cr_anlik_bakiye FROM WT_CARI LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id WHERE (WT_CARI.cr_kod = '" & crSql & "') AND (WT_CADRES.ca_no = " & no & ")")
        Using ds
            Do While ds.Read
                cariBilgi(0) = Cevir.Parse(Of String)(ds(0))
                cariBilgi(1) = Cevir.Parse(Of String)(ds(1))
                cariBilgi(2) = Cevir.Parse(Of String)(ds(2))
                cariBilgi(3) = Cevir.Parse(Of String)(ds(3))
                cariBilgi(4) = Cevir.Parse(Of String)(ds(4))
                cariBilgi(5) = Cevir.Parse(Of String)(ds(5))
                cariBilgi(6) = Cevir.Parse(Of String)(ds(6))
                eski_bakiye = ds(7)
                yeni_bakiye = ds(8)
            Loop
        End Using

        If ad = "Fatura" Then
            faturatipi = 0
            Dim strng As New StringBuilder
            ' MAX on the barcode together with GROUP BY on all other columns collapses items with
            ' several barcodes into one row. Only unit code 1 is joined.
            strng.Append(" SELECT     WT_STOK.stk_kod AS Kod, MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_SHAREKET.shar_stk_miktar AS Miktar,WT_BIRIM.birim_ad AS Birim, WT_SHAREKET.shar_kdv_oran AS Kdv, WT_SHAREKET.shar_isk_tutar AS [İsk Tutar],WT_SHAREKET.shar_isk_tutar / WT_SHAREKET.shar_ara_tutar AS [İsk Oran], WT_KAMPANYA.kmp_ad AS Kampanya, WT_SHAREKET.shar_fiyat AS Fiyat,WT_SHAREKET.shar_ara_tutar AS Tutar, WT_SHAREKET.shar_isk1 AS isk1, WT_SHAREKET.shar_isk2 AS isk2, WT_SHAREKET.shar_isk3 AS isk3,WT_SHAREKET.shar_isk4 AS isk4, WT_SHAREKET.shar_isk5 AS isk5 ")
            strng.Append(" FROM         WT_KAMPANYA RIGHT OUTER JOIN WT_BIRIM INNER JOIN WT_BARKOD INNER JOIN WT_SHAREKET INNER JOIN WT_STOK ON WT_SHAREKET.shar_stk_id = WT_STOK.stk_id ON WT_BARKOD.b_stk_id = WT_STOK.stk_id ON WT_BIRIM.birim_kod = WT_BARKOD.b_brm_id AND WT_BIRIM.birim_stk_id = WT_BARKOD.b_stk_id ON WT_KAMPANYA.kmp_id = WT_SHAREKET.shar_sk_id  ")
            strng.Append(" WHERE     (WT_SHAREKET.shar_sira = {0}) AND (WT_BIRIM.birim_kod = 1) ")
            strng.Append(" GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_SHAREKET.shar_stk_miktar, WT_BIRIM.birim_ad, WT_SHAREKET.shar_kdv_oran, WT_SHAREKET.shar_isk_tutar,WT_SHAREKET.shar_isk_tutar / WT_SHAREKET.shar_ara_tutar, WT_KAMPANYA.kmp_ad, WT_SHAREKET.shar_fiyat, WT_SHAREKET.shar_ara_tutar,WT_SHAREKET.shar_isk1, WT_SHAREKET.shar_isk2, WT_SHAREKET.shar_isk3, WT_SHAREKET.shar_isk4, WT_SHAREKET.shar_isk5 ")
            hareketDt = TORRIFEN.Data.Factory.Nesne.FillData(String.Format(strng.ToString, hareketSira))
        ElseIf ad = "Siparis" Then
            faturatipi = 1
            Dim sbr As New StringBuilder
            sbr.Append(" SELECT     WT_STOK.stk_kod AS Kod, MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_SIPARIS.sip_stk_miktar AS Miktar, WT_BIRIM.birim_ad AS Birim,  ")
            sbr.Append("                       WT_SIPARIS.sip_kdv_oran AS Kdv, WT_SIPARIS.sip_isk_tutar AS [İsk Tutar], WT_SIPARIS.sip_isk_tutar / WT_SIPARIS.sip_ara_tutar AS [İsk Oran],  ")
            sbr.Append("                       WT_KAMPANYA.kmp_ad AS Kampanya, WT_SIPARIS.sip_fiyat AS Fiyat, WT_SIPARIS.sip_ara_tutar AS Tutar, WT_SIPARIS.sip_isk1 AS isk1,  ")
            sbr.Append("                       WT_SIPARIS.sip_isk2 AS isk2, WT_SIPARIS.sip_isk3 AS isk3, WT_SIPARIS.sip_isk4 AS isk4, WT_SIPARIS.sip_isk5 AS isk5 ")
            sbr.Append(" FROM         WT_KAMPANYA RIGHT OUTER JOIN ")
            sbr.Append("                       WT_SIPARIS INNER JOIN ")
            sbr.Append("                       WT_BARKOD INNER JOIN ")
            sbr.Append("                       WT_BIRIM ON WT_BARKOD.b_brm_id = WT_BIRIM.birim_kod AND WT_BARKOD.b_stk_id = WT_BIRIM.birim_stk_id INNER JOIN ")
            sbr.Append("                       WT_STOK ON WT_BARKOD.b_stk_id = WT_STOK.stk_id ON WT_SIPARIS.sip_stk_id = WT_STOK.stk_id ON WT_KAMPANYA.kmp_id = WT_SIPARIS.sip_sk_id ")
            sbr.Append(" WHERE     (WT_SIPARIS.sip_sira = {0}) AND (WT_BIRIM.birim_kod = 1) ")
            sbr.Append(" GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_SIPARIS.sip_stk_miktar, WT_BIRIM.birim_ad, WT_SIPARIS.sip_kdv_oran, WT_SIPARIS.sip_isk_tutar,  ")
            sbr.Append("                       WT_SIPARIS.sip_isk_tutar / WT_SIPARIS.sip_ara_tutar, WT_KAMPANYA.kmp_ad, WT_SIPARIS.sip_fiyat, WT_SIPARIS.sip_ara_tutar, WT_SIPARIS.sip_isk1,  ")
            sbr.Append("                       WT_SIPARIS.sip_isk2, WT_SIPARIS.sip_isk3, WT_SIPARIS.sip_isk4, WT_SIPARIS.sip_isk5 ")
            hareketDt = TORRIFEN.Data.Factory.Nesne.FillData(String.Format(sbr.ToString, hareketSira))
        ElseIf ad = "iade" Then
            faturatipi = 2
            Dim sbr3 As New StringBuilder
            ' Returns are selected by customer code rather than by sequence number. Discount is
            ' constant 0 and Tutar is quantity × price. There are no isk columns, but the first 11
            ' columns keep the same positions as the other queries.
            sbr3.Append(" SELECT     WT_STOK.stk_kod AS Kod, MAX(WT_BARKOD.b_barkod) AS Barkod, WT_STOK.stk_ad AS Ad, WT_IADE.iade_miktar AS Miktar, WT_BIRIM.birim_ad AS Birim, WT_STOK.stk_kdv AS Kdv, 0 AS [İsk Tutar], 0 AS [İsk Oran], ' ' AS Kampanya, WT_IADE.iade_fiyat AS Fiyat, WT_IADE.iade_miktar * WT_IADE.iade_fiyat AS Tutar ")
            sbr3.Append(" FROM         WT_STOK INNER JOIN WT_IADE ON WT_STOK.stk_id = WT_IADE.iade_stk_id INNER JOIN WT_CARI ON WT_IADE.iade_cid = WT_CARI.cr_id INNER JOIN WT_BARKOD INNER JOIN WT_BIRIM ON WT_BARKOD.b_brm_id = WT_BIRIM.birim_kod AND WT_BARKOD.b_stk_id = WT_BIRIM.birim_stk_id ON WT_STOK.stk_id = WT_BARKOD.b_stk_id ")
            sbr3.Append(" WHERE     (WT_CARI.cr_kod = '{0}') AND (WT_BIRIM.birim_kod = 1) ")
            sbr3.Append(" GROUP BY WT_STOK.stk_kod, WT_STOK.stk_ad, WT_IADE.iade_miktar, WT_BIRIM.birim_ad, WT_STOK.stk_kdv, WT_IADE.iade_fiyat,WT_IADE.iade_miktar * WT_IADE.iade_fiyat ")
            hareketDt = TORRIFEN.Data.Factory.Nesne.FillData(String.Format(sbr3.ToString, crSql))
        End If

        If ad = "iade" Then
            ' The return totals are the sum of quantity × price with zero discount and zero VAT,
            ' so Toplam, Ara Toplam and Genel Toplam all get the same value. The date is today's.
            Dim des = TORRIFEN.Data.Factory.Nesne.ReadData(String.Format("SELECT     SUM(WT_IADE.iade_miktar * WT_IADE.iade_fiyat) AS Toplam  FROM   WT_IADE INNER JOIN  WT_CARI ON WT_IADE.iade_cid = WT_CARI.cr_id WHERE     (WT_CARI.cr_kod = '{0}') ", crSql))
            Using des
                Do While des.Read
                    altBilgi(0) = New Date(Now.Year, Now.Month, Now.Day)
                    altBilgi(1) = des(0)
                    altBilgi(2) = 0
                    altBilgi(3) = des(0)
                    altBilgi(4) = 0
                    altBilgi(5) = des(0)
                Loop
            End Using
        Else
            Dim dr2 As DataReader
            ' Ara Toplam is computed in SQL as the gross amount minus the discount. If several
            ' rows match, the last row read wins.
            dr2 = TORRIFEN.Data.Factory.Nesne.ReadData(String.Format("SELECT char_tarih AS Tarih, char_ara_tutar AS Toplam, char_iskonto_tutar AS İskonto, char_ara_tutar - char_iskonto_tutar AS [Ara Toplam], char_kdv_tutar AS [Kdv Toplam], char_meblag AS [Genel Toplam] FROM  WT_CHAREKET WHERE (char_sira= {0})", hareketSira))
            Using dr2
                Do While dr2.Read
                    altBilgi(0) = dr2(0)
                    altBilgi(1) = dr2(1)
                    altBilgi(2) = dr2(2)
                    altBilgi(3) = dr2(3)
                    altBilgi(4) = dr2(4)
                    altBilgi(5) = dr2(5)
                Loop
            End Using
        End If

        Dim i As Integer = 0
        Dim j As Integer = 1
        Dim e As Integer = 0
        ' Removes deposit items at the front first, so row 0 is a normal item before it serves as
        ' the first merge target.
        While hareketDt.Rows.Count > 0 AndAlso depozitoId(hareketDt.Rows(0).Item(0).ToString) <> 0
            hareketDt.Rows.RemoveAt(0)
        End While
        ' For each row i, scans the rows after it. Rows that match i merge into it, deposit rows
        ' are removed, and other rows are kept. Only j moves on when a row is kept, because
        ' RemoveAt shifts the next row into index j. Since the first pass visits every row after
        ' row 0, every deposit row is removed.
        While i < hareketDt.Rows.Count
            While j > i And j < hareketDt.Rows.Count
                ' Rows match on every column except quantity (3), discount amount (6) and Tutar
                ' (10), compared as text.
                If hareketDt.Rows(j).Item(0).ToString = hareketDt.Rows(i).Item(0).ToString And hareketDt.Rows(j).Item(1).ToString = hareketDt.Rows(i).Item(1).ToString And hareketDt.Rows(j).Item(2).ToString = hareketDt.Rows(i).Item(2).ToString And hareketDt.Rows(j).Item(4).ToString = hareketDt.Rows(i).Item(4).ToString And hareketDt.Rows(j).Item(5).ToString = hareketDt.Rows(i).Item(5).ToString And hareketDt.Rows(j).Item(7).ToString = hareketDt.Rows(i).Item(7).ToString And hareketDt.Rows(j).Item(8).ToString = hareketDt.Rows(i).Item(8).ToString And hareketDt.Rows(j).Item(9).ToString = hareketDt.Rows(i).Item(9).ToString Then
                    ' The three summed columns use late-bound +=. Example: the same item with
                    ' quantity 2 and Tutar 20, and quantity 3 and Tutar 30, becomes one row with
                    ' quantity 5 and Tutar 50.
                    hareketDt.Rows(i).Item(3) += hareketDt.Rows(j).Item(3)
                    hareketDt.Rows(i).Item(6) += hareketDt.Rows(j).Item(6)
                    hareketDt.Rows(i).Item(10) += hareketDt.Rows(j).Item(10)
                    hareketDt.Rows.RemoveAt(j)
                Else
                    ' One database query per examined row, so large item lists make a query for
                    ' each row.
                    e = depozitoId(hareketDt.Rows(j).Item(0).ToString)
                    If e = 0 Then
                        j += 1
                    Else
                        hareketDt.Rows.RemoveAt(j)
                    End If
                    e = 0
                End If
            End While
            i += 1
            j = i + 1
        End While
    End Sub

    ''' <summary>
    ''' The deposit item id of stock code kod in WT_STOKDEPOZITO, or 0 when it is no deposit item.
    ''' </summary>
    Private Function depozitoId(ByVal kod As String) As Integer
        ' The quote-doubled code goes into a SQL literal, and ExecScalar(Of Integer) turns the
        ' single value into the Integer result.
        Return TORRIFEN.Data.Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  WT_STOKDEPOZITO.sd_dp_stk_id FROM WT_STOKDEPOZITO INNER JOIN  WT_STOK ON WT_STOKDEPOZITO.sd_dp_stk_id = WT_STOK.stk_id WHERE (WT_STOK.stk_kod = '{0}')", Replace(kod, "'", "''")))
    End Function

    ''' <summary>
    ''' Replaces each listed Turkish letter with its plain ASCII letter, one character for one, so
    ''' the line keeps its length. Apostrophes are deleted, so a line containing them ends up
    ''' shorter than genislik.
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
    ''' Writes an amount as words in upper case. It handles the digits from hundreds of millions
    ''' down to ones, then two decimal places as kuruş. The flags decide when MILYON, BIN and TL are
    ''' written even though the digit for that group is zero. Example: 1250.75 gives "BIN IKI YUZ
    ''' ELLI  TL YETMIS BES KR".
    ''' </summary>
    Private Function digitToLetter(ByVal fiyat As Decimal) As String
        digitToLetter = ""
        Dim yuzMilyonays As Decimal = 0, yuzMilyonOnys As Decimal = 0, milyonays As Decimal = 0
        Dim yuzays As Decimal = 0, yuzOnys As Decimal = 0, onben As Decimal = 0, sonraki As Decimal = 0
        Dim gecici As Decimal = 0
        Dim i As Integer
        Dim flag1 As Integer = 0
        Dim flag2 As Integer = 0
        Dim flag3 As Integer = 0
        Dim flag4 As Integer = 0

        ' Each step takes the current top digit with Floor, then Mod removes it; the same method
        ' is used for every place below.
        yuzMilyonays = Math.Floor(fiyat / 100000000)
        If yuzMilyonays > 1 Then
            digitToLetter = digitConverter1(yuzMilyonays) & " YUZ "
            flag1 = 1
        ElseIf yuzMilyonays = 1 Then
            digitToLetter = "YUZ "
            flag1 = 1
        End If

        fiyat = fiyat Mod 100000000
        yuzMilyonOnys = Math.Floor(fiyat / 10000000)
        If yuzMilyonOnys >= 1 Then
            digitToLetter &= digitConverter2(yuzMilyonOnys) & " "
            flag1 = 1
        End If

        fiyat = fiyat Mod 10000000
        milyonays = Math.Floor(fiyat / 1000000)
        If milyonays >= 1 Then
            digitToLetter &= digitConverter1(milyonays) & " MILYON "
        ElseIf flag1 = 1 Then
            digitToLetter &= "MILYON "
        End If

        fiyat = fiyat Mod 1000000
        yuzays = Math.Floor(fiyat / 100000)
        If yuzays > 1 Then
            digitToLetter &= digitConverter1(yuzays) & " YUZ "
            flag2 = 1
        ElseIf yuzays = 1 Then
            digitToLetter &= " YUZ "
            flag2 = 1
        End If

        fiyat = fiyat Mod 100000
        yuzOnys = Math.Floor(fiyat / 10000)
        If yuzOnys >= 1 Then
            digitToLetter &= digitConverter2(yuzOnys) & " "
            flag2 = 1
        End If

        fiyat = fiyat Mod 10000
        onben = Math.Floor(fiyat / 1000)
        ' When flag2 is set, this branch runs even if the thousands digit is 0; digitConverter1(0)
        ' returns "", so only " BIN " is added. A lone 1 thousand goes to the ElseIf branch and
        ' writes just "BIN".
        If onben > 1 Or flag2 = 1 Then
            digitToLetter &= digitConverter1(onben) & " BIN "
        ElseIf flag2 = 1 Or onben = 1 Then
            flag2 = 1
            digitToLetter &= "BIN "
        End If

        fiyat = fiyat Mod 1000
        yuzays = Math.Floor(fiyat / 100)
        If yuzays > 1 Then
            digitToLetter &= digitConverter1(yuzays) & " YUZ "
            flag3 = 1
        ElseIf yuzays = 1 Then
            digitToLetter &= " YUZ "
            flag3 = 1
        End If

        fiyat = fiyat Mod 100
        yuzOnys = Math.Floor(fiyat / 10)
        If yuzOnys >= 1 Then
            digitToLetter &= digitConverter2(yuzOnys) & " "
            flag3 = 1
        End If

        ' TL is written after the ones digit, or after any higher group, so an amount below 1 gets
        ' no TL.
        fiyat = fiyat Mod 10
        sonraki = Math.Floor(fiyat)
        If sonraki >= 1 Then
            digitToLetter &= digitConverter1(sonraki) & " TL "
        ElseIf flag3 = 1 Or flag2 = 1 Or flag1 = 1 Then
            digitToLetter &= " TL "
        End If

        ' From here fiyat is only the fraction: 0.75 gives a tenths digit of 7 and then 7.5 − 7 =
        ' 0.5, which gives the hundredths digit 5.
        fiyat = fiyat - Math.Floor(fiyat)
        gecici = Math.Floor(fiyat / 0.1D)
        If gecici >= 1 Then
            digitToLetter &= digitConverter2(gecici) & " "
            flag4 = 1
        End If

        fiyat = fiyat / 0.1D
        i = Math.Floor(fiyat)
        fiyat -= i
        ' This value is not floored; it is converted to Integer when passed to digitConverter1, so
        ' the conversion's rounding applies if there are more than two decimals.
        gecici = fiyat / 0.1D
        If gecici >= 1 Then
            digitToLetter &= digitConverter1(gecici) & " " & "KR"
        ElseIf flag4 = 1 Then
            digitToLetter &= " " & "KR"
        End If

        Return digitToLetter
    End Function
    ''' <summary>
    ''' Word for a ones digit 1–9; any other value, including 0, returns "".
    ''' </summary>
    Private Function digitConverter1(ByVal digit As Integer) As String
        digitConverter1 = ""

        Select Case digit
            Case 1
                digitConverter1 = "BIR"
            Case 2
                digitConverter1 = "IKI"
            Case 3
                digitConverter1 = "UC"
            Case 4
                digitConverter1 = "DORT"
            Case 5
                digitConverter1 = "BES"
            Case 6
                digitConverter1 = "ALTI"
            Case 7
                digitConverter1 = "YEDI"
            Case 8
                digitConverter1 = "SEKIZ"
            Case 9
                digitConverter1 = "DOKUZ"
        End Select
    End Function

    ''' <summary>
    ''' Word for a tens digit 1–9 (10 to 90); any other value returns "".
    ''' </summary>
    Private Function digitConverter2(ByVal digit As Integer) As String
        digitConverter2 = ""
        Select Case digit
            Case 1
                digitConverter2 = "ON"
            Case 2
                digitConverter2 = "YIRMI"
            Case 3
                digitConverter2 = "OTUZ"
            Case 4
                digitConverter2 = "KIRK"
            Case 5
                digitConverter2 = "ELLI"
            Case 6
                digitConverter2 = "ALTMIS"
            Case 7
                digitConverter2 = "YETMIS"
            Case 8
                digitConverter2 = "SEKSEN"
            Case 9
                digitConverter2 = "DOKSAN"
        End Select
    End Function


End Class
