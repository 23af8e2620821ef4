''' <summary>
''' Shows a set of daily reports in one grid. Each picture-box click gets one result table from a
''' new DbRapor, reshapes it (merging duplicate rows, adding subtotal and total rows, or spreading
''' payment types into columns), binds it to C1FlexGrid1, then selects the second tab page and
''' renames it after the report. All handlers share that grid and tab page, so each click replaces
''' whatever the previous one showed. Exceptions are passed to the logging helper rather than shown,
''' and the menu item closes the form.
''' </summary>
Public Class FrmRaporAnaSayfa

    ''' <summary>
    ''' Builds the stock-based sales report from rapor1. Duplicate lines are merged first, then
    ''' three blank separator rows and a total row are appended. Columns 0, 1, 3, 4 and 5 form the
    ''' merge key, and columns 2 and 6 to 9 are the summed amounts.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Try
            Dim dbrapor As DbRapor
            Dim tblstokrpr, barkodtable As DataTable
            Dim barkod As DbBarkod
            Dim nextrowint, satirint As Integer
            Dim carikod, carikod2, stokKod, stokkod2 As String
            Dim toplamMiktarDec, toplamKdvDec, ToplamTutarDec, toplamMaliyetDEc As Decimal
            Dim ToplamTutar As String
            Dim toplamMiktar As String
            Dim toplamKdv As String
            Dim toplammaliyet As String
            Dim satir() As String
            Dim satirStr() As String
            Try
                dbrapor = New DbRapor
                tblstokrpr = New DataTable
                barkod = New DbBarkod

                tblstokrpr = dbrapor.rapor1             'row0 kod,row1 ad,row2 miktar,row3 tip,row4 kdvtutar row5 indirim row6 tutar
                satirint = 0
                While satirint < tblstokrpr.Rows.Count - 1

                    satirint = satirint + 1
                End While
                'stokları eşitlenenlerin miktarlarını birleştirip eşitlenenler silinir. 
                satirint = 0
                nextrowint = 1
                ' Each row is compared with every row after it. When a match is found, its amounts
                ' are folded into the earlier row and the later row is deleted. Example: rows
                ' A(qty 2), B, A(qty 3) become A(qty 5), B.
                While satirint < tblstokrpr.Rows.Count
                    While nextrowint < tblstokrpr.Rows.Count

                        If tblstokrpr.Rows(satirint).Item(0).ToString = tblstokrpr.Rows(nextrowint).Item(0).ToString And tblstokrpr.Rows(satirint).Item(1).ToString = tblstokrpr.Rows(nextrowint).Item(1).ToString And _
                        tblstokrpr.Rows(satirint).Item(3).ToString = tblstokrpr.Rows(nextrowint).Item(3).ToString And tblstokrpr.Rows(satirint).Item(4).ToString = tblstokrpr.Rows(nextrowint).Item(4).ToString And _
                        tblstokrpr.Rows(satirint).Item(5).ToString = tblstokrpr.Rows(nextrowint).Item(5).ToString _
                        Then
                            ' Items are Object, so += is resolved at run time on the stored
                            ' values.
                            tblstokrpr.Rows(satirint).Item(2) += tblstokrpr.Rows(nextrowint).Item(2)
                            tblstokrpr.Rows(satirint).Item(6) += tblstokrpr.Rows(nextrowint).Item(6)
                            tblstokrpr.Rows(satirint).Item(7) += tblstokrpr.Rows(nextrowint).Item(7)
                            tblstokrpr.Rows(satirint).Item(8) += tblstokrpr.Rows(nextrowint).Item(8)
                            tblstokrpr.Rows(satirint).Item(9) += tblstokrpr.Rows(nextrowint).Item(9)
                            ' nextrowint is not advanced after a removal because the next row
                            ' moves down into the same index, so it is compared next.
                            tblstokrpr.Rows.RemoveAt(nextrowint)
                        Else
                            nextrowint += 1
                        End If
                    End While

                    satirint += 1
                    ' The inner scan restarts just after the new outer row. Rows before it were
                    ' already compared with every other row.
                    nextrowint = satirint + 1

                End While
                'toplam satırı eklenir      'row0 kod,row1 ad,row2 miktar,row3 tip,row4 kdvtutar row5 indirim row6 tutar row7 alis maliyeti row8 topmaliyet row 9 topkar
                ReDim satir(9)

                tblstokrpr.Rows.Add(satir)
                tblstokrpr.Rows.Add(satir)
                tblstokrpr.Rows.Add(satir)
                satir(0) = "Toplam   :"
                toplamMiktarDec = 0
                toplamKdvDec = 0
                ToplamTutarDec = 0
                toplamMaliyetDEc = 0

                ' The upper bound Count - 4 leaves out the three blank rows added just above, so
                ' only real report rows are summed.
                For satirint = 0 To tblstokrpr.Rows.Count - 4
                    ' Val turns each cell into a number, and a blank cell counts as 0.
                    toplamMiktarDec += Val(tblstokrpr.Rows(satirint).Item(6))
                    toplamKdvDec += Val(tblstokrpr.Rows(satirint).Item(7))
                    ToplamTutarDec += Val(tblstokrpr.Rows(satirint).Item(8))
                    toplamMaliyetDEc += Val(tblstokrpr.Rows(satirint).Item(9))
                Next

                ' The decimal sums are stored as text in the String array. The grid shows them in
                ' columns 6 to 9 of the final row.
                satir(6) = toplamMiktarDec
                satir(7) = toplamKdvDec
                satir(8) = ToplamTutarDec
                satir(9) = toplamMaliyetDEc
                tblstokrpr.Rows.Add(satir)
                C1FlexGrid1.DataSource = tblstokrpr

                ' Every report is shown on the second tab page, whose caption is replaced to name
                ' the current report.
                TabControl1.SelectedIndex = 1
                TabControl1.TabPages.Item(1).Text = "Stok Bazlı Günlük Satış Raporu"
            Catch ex As Exception
                ' Errors are only logged. The Finally block below still resets the cursor.
                TORRIFEN.Functions.Logging.GetLog.ErrorLog(ex)
            End Try
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Binds rapor2 straight to the grid with no reshaping. The caption lines need at least seven
    ''' columns, and column 0 is hidden.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim dal As New DbRapor

            C1FlexGrid1.DataSource = dal.rapor2
            C1FlexGrid1.Cols(0).Visible = False
            C1FlexGrid1.Cols(1).Caption = "Ad"
            C1FlexGrid1.Cols(2).Caption = "Kampanya"
            C1FlexGrid1.Cols(3).Caption = "Ara Tutar"
            C1FlexGrid1.Cols(4).Caption = "Kdv Tutar"
            C1FlexGrid1.Cols(5).Caption = "İskonto Tutar"
            C1FlexGrid1.Cols(6).Caption = "Tutar"
            TabControl1.SelectedIndex = 1
            TabControl1.TabPages.Item(1).Text = "Cari Bazlı Günlük Satış Raporu"

        Catch ex As Exception
            TORRIFEN.Functions.Logging.GetLog.ErrorLog(ex)
        Finally

            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds the return report from rapor3, grouped by column 0. Each group lists detail rows,
    ''' then a subtotal row, and a grand total row comes at the end. Grouping only works if rows
    ''' with the same code are adjacent.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Dim dltbl As New DataTable
        Dim grdtbl As New DataTable
        Try
            Dim dbrapor As DbRapor
            Dim satirStr() As String
            Dim satir() As String
            Dim barkodtable As DataTable
            Dim barkod As DbBarkod
            Dim nextrowint, satirint As Integer
            Dim carikod, carikod2, stokKod, stokkod2 As String
            Dim Tutar, toplamTutar As Decimal
            Dim carikd As String
            Dim stokad As String
            Try
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                dbrapor = New DbRapor


                grdtbl.Columns.Add("Kod", GetType(System.String))
                grdtbl.Columns.Add("Tip", GetType(System.String))
                grdtbl.Columns.Add("Stok", GetType(System.String))
                grdtbl.Columns.Add("Miktar", GetType(System.Decimal))

                ' rapor3 columns used: 0 is the group code, 1 is the label shown on the subtotal,
                ' 2 and 3 are copied to the detail row, and 4 is the quantity.
                dltbl = dbrapor.rapor3
                C1FlexGrid1.DataSource = Nothing

                ' satirStr is the reusable template for subtotal and total rows. Its entry 0 stays
                ' empty, and the label sits in the "Stok" column.
                ReDim satirStr(3)

                satirStr(2) = "Toplam Miktar  :"
                ReDim satir(3)
                ' The first group is seeded from row 0, so an empty result throws here. The error
                ' is logged, and Finally still binds the table with only its columns.
                carikd = dltbl.Rows(0).Item(0)
                stokad = dltbl.Rows(0).Item(1)
                toplamTutar = 0
                Tutar = 0
                For satirint = 0 To dltbl.Rows.Count - 1
                    ' A row with the current code is added as a detail row and its quantity joins
                    ' the group total.
                    If carikd = dltbl.Rows(satirint).Item(0) Then
                        toplamTutar += Val(dltbl.Rows(satirint).Item(4))
                        satir(0) = dltbl.Rows(satirint).Item(0)
                        satir(1) = dltbl.Rows(satirint).Item(2)
                        satir(2) = dltbl.Rows(satirint).Item(3)
                        satir(3) = dltbl.Rows(satirint).Item(4)
                        grdtbl.Rows.Add(satir)
                    Else
                        ' On a code change, the finished group's subtotal is written and the next
                        ' group is seeded from this row. satirint is then decreased so the loop
                        ' handles the same row again as the new group's first detail. Example:
                        ' codes X, X, Y give X, X, subtotal X, Y.
                        satirStr(1) = stokad
                        satirStr(3) = toplamTutar
                        Tutar += toplamTutar
                        grdtbl.Rows.Add(satirStr)
                        carikd = dltbl.Rows(satirint).Item(0)
                        stokad = dltbl.Rows(satirint).Item(1)
                        toplamTutar = 0
                        satirint -= 1
                    End If
                Next
                ' The last group never meets a code change inside the loop, so its subtotal and
                ' its share of the grand total are added here.
                Tutar += toplamTutar
                satirStr(1) = stokad
                satirStr(3) = toplamTutar
                grdtbl.Rows.Add(satirStr)

                ' The same template is reused for the grand total. Column 1 is cleared so the last
                ' group's label does not carry over.
                satirStr(1) = ""
                satirStr(2) = "Genel Toplam Miktar    :"
                satirStr(3) = Tutar
                grdtbl.Rows.Add(satirStr)

            Catch ex As Exception
                TORRIFEN.Functions.Logging.GetLog.ErrorLog(ex)
            End Try
        Finally
            ' In Finally, the grid is bound and titled even when building the table failed,
            ' showing whatever rows were added so far.
            C1FlexGrid1.DataSource = grdtbl

            C1FlexGrid1.Cols(0).Visible = False
            TabControl1.SelectedIndex = 1
            TabControl1.TabPages.Item(1).Text = "Stok İade Raporu"
            Windows.Forms.Cursor.Current = Cursors.Default

        End Try


    End Sub

    ''' <summary>
    ''' Builds the collections report from rapor4. Consecutive rows with the same code in column 0
    ''' become one row, with column 3 amounts spread into a column by the payment type in column 1
    ''' and summed into "Toplam".
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Dim dt, gurlitbl As DataTable
        Dim satir() As String
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim dbrapor As New DbRapor
            dt = New DataTable
            gurlitbl = New DataTable

            dt = dbrapor.rapor4
            gurlitbl.Columns.Add("Ad", GetType(System.String))
            gurlitbl.Columns.Add("Nakit", GetType(System.Decimal))
            gurlitbl.Columns.Add("Kredi Kartı", GetType(System.Decimal))
            gurlitbl.Columns.Add("Çek", GetType(System.Decimal))
            gurlitbl.Columns.Add("Havale", GetType(System.Decimal))
            gurlitbl.Columns.Add("Senet", GetType(System.Decimal))
            gurlitbl.Columns.Add("Toplam", GetType(System.Decimal))

            ' Entries 1 to 5 match the Nakit, Kredi Kartı, Çek, Havale and Senet columns. Entry 6
            ' is the running total, and it also counts types outside these five.
            ReDim satir(6)
            Dim adStr, cariKodu As String
            If dt.Rows.Count > 0 Then
                ' Mid keeps at most the first 30 characters of the name in column 2.
                adStr = Mid(dt.Rows(0).Item(2), 1, 30)
                cariKodu = dt.Rows(0).Item(0)
                satir(0) = adStr
                For i As Integer = 0 To dt.Rows.Count - 1
                    If cariKodu = dt.Rows(i).Item(0) Then

                        ' Same customer: the amount is added to its type's slot. A type not listed
                        ' still reaches the total on the next line.
                        Select Case dt.Rows(i).Item(1)
                            Case "Nakit"
                                satir(1) = satir(1) + dt.Rows(i).Item(3)

                            Case "Kredi Kartı"
                                satir(2) = satir(2) + dt.Rows(i).Item(3)
                            Case "Çek"
                                satir(3) = satir(3) + dt.Rows(i).Item(3)
                            Case "Havale"
                                satir(4) = satir(4) + dt.Rows(i).Item(3)

                            Case "Senet"
                                satir(5) = satir(5) + dt.Rows(i).Item(3)

                        End Select
                        satir(6) = satir(6) + dt.Rows(i).Item(3)

                        ' The row is written at the last input row, because no later code change
                        ' will write it.
                        If i = dt.Rows.Count - 1 Then
                            gurlitbl.Rows.Add(satir)

                        End If
                    Else
                        ' Code change: the previous customer's row is written first, then a fresh
                        ' array starts the new one. Example: codes C1, C1, C2 write C1 at the
                        ' third row, and C2 right after because it is also the last row.
                        gurlitbl.Rows.Add(satir)
                        ReDim satir(6)
                        adStr = Mid(dt.Rows(i).Item(2), 1, 30)
                        cariKodu = dt.Rows(i).Item(0)
                        satir(0) = adStr
                        Select Case dt.Rows(i).Item(1)

                            Case "Nakit"
                                satir(1) = dt.Rows(i).Item(3)
                            Case "Kredi Kartı"
                                satir(2) = dt.Rows(i).Item(3)
                            Case "Çek"
                                satir(3) = dt.Rows(i).Item(3)
                            Case "Havale"
                                satir(4) = dt.Rows(i).Item(3)

                            Case "Senet"
                                satir(5) = dt.Rows(i).Item(3)
                        End Select
                        ' After ReDim, entry 6 is empty again, so this restarts the total with
                        ' this row's amount.
                        satir(6) = satir(6) + dt.Rows(i).Item(3)

                        If i = dt.Rows.Count - 1 Then
                            gurlitbl.Rows.Add(satir)

                        End If
                    End If
                Next

            End If
            ' An empty rapor4 result skips the loop and shows only the column headers.
            C1FlexGrid1.DataSource = gurlitbl
            TabControl1.SelectedIndex = 1
            TabControl1.TabPages.Item(1).Text = "Günlük Tahsilat Raporu"
            Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex As Exception
            TORRIFEN.Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the customer balance report from rapor5. Column 0 is the name, and columns 1 and 2
    ''' are the old and current balances.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim dbrapor As New DbRapor
            Dim yeniBakiyeDec, eskibakiyedec, anlikbakiyedec As Decimal
            Dim tbl, tbl2 As New DataTable
            Dim satir() As String
            tbl = dbrapor.rapor5
            tbl2.Columns.Add("Cari Adı", GetType(System.String))
            tbl2.Columns.Add("Eski Bakiye", GetType(System.Decimal))
            tbl2.Columns.Add("Anlık Bakiye", GetType(System.Decimal))
            tbl2.Columns.Add("Yeni Bakiye", GetType(System.Decimal))
            ReDim satir(3)

            yeniBakiyeDec = 0
            For i As Integer = 0 To tbl.Rows.Count - 1
                ' Rows with no customer name are skipped. A missing balance counts as 0. The current
                ' balance already holds the old one (cariBakiyeGuncelle), so it is the new balance;
                ' while it is 0 (nothing since Veri Alma) the old one is, as RiskLimitKontrol reads them.
                If tbl.Rows(i).Item(0) IsNot System.DBNull.Value Then
                    If tbl.Rows(i).Item(1) IsNot System.DBNull.Value Then
                        eskibakiyedec = tbl.Rows(i).Item(1)
                    Else
                        eskibakiyedec = 0
                    End If
                    If tbl.Rows(i).Item(2) IsNot System.DBNull.Value Then
                        anlikbakiyedec = tbl.Rows(i).Item(2)
                    Else
                        anlikbakiyedec = 0
                    End If
                    ' Example: old 150 and current 0 give 150. Old 150 and current 200 give 200.
                    yeniBakiyeDec = If(anlikbakiyedec = 0, eskibakiyedec, anlikbakiyedec)
                    ' The values pass through the String array and are converted back to Decimal
                    ' by the typed columns when the row is added.
                    satir(0) = tbl.Rows(i).Item(0)
                    satir(1) = eskibakiyedec
                    satir(2) = anlikbakiyedec
                    satir(3) = yeniBakiyeDec
                    tbl2.Rows.Add(satir)
                End If
            Next
            C1FlexGrid1.DataSource = tbl2
            TabControl1.SelectedIndex = 1
            TabControl1.TabPages.Item(1).Text = "Cari Bakiye Raporu"
        Catch ex As Exception
            TORRIFEN.Functions.Logging.GetLog.ErrorLog(ex)
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Closes only this report form.
    ''' </summary>
    Private Sub aMenu_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aMenu.Click
        Me.Close()
    End Sub
End Class
