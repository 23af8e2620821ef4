' Shows one order's lines in a grid and recalculates each line's discount, VAT and total when a
' customer campaign is picked from the kampanya combo. The form's Load handler reads the
' customer's campaigns into cdt and, for an existing order, binds the grid and fills the totals
' boxes from the stored header. cariGuncelle spreads the chosen campaign over the lines, writes
' each line back through DbSiparis.hareketGuncelle, sums the grid into the text boxes and then
' updates the order header through DbCHareket. The other handlers open FrmSiparis to add or edit a
' line, delete a line, or save, and each of them closes this form. The yeni flag decides whether
' closing reopens FrmSiparisListe.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data
Imports System.ComponentModel

Public Class FrmSiparisAna

    ''' <summary>
    ''' Campaign rows for the current customer, filled in Load; cariGuncelle reads row SelectedIndex
    ''' - 1, so the combo must hold "Kampanya Yok" followed by exactly one entry per row, in row
    ''' order.
    ''' </summary>
    Dim cdt As DataTable
    ''' <summary>
    ''' Set to True by any handler that opens FrmSiparis before closing, so the Closing handler does
    ''' not also open the order list.
    ''' </summary>
    Dim yeni As Boolean = False
    ''' <summary>
    ''' Order number. The caller sets it before Show; Load replaces 0 with the highest existing
    ''' number, and every database call here is keyed by it.
    ''' </summary>
    Public sira As Integer = 0
    ''' <summary>
    ''' Opens the line entry form for the same order, then closes this one.
    ''' </summary>
    Private Sub btn_ekle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ekle.Click
        Cursor.Current = Cursors.WaitCursor
        ' yeni must be set before Me.Close, because the Closing handler reads it to choose between
        ' the list form and no follow-up form.
        yeni = True
        Dim frm As New FrmSiparis
        frm.sira = sira
        frm.Show()
        Cursor.Current = Cursors.Default
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles every way the form closes. Unless a handler has already opened FrmSiparis, closing
    ''' returns the user to FrmSiparisListe.
    ''' </summary>
    Private Sub FrmSiparisAna_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        If yeni = False Then
            Cursor.Current = Cursors.WaitCursor
            Dim frm As New FrmSiparisListe()
            frm.Show()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Recomputes campaign discounts for all grid lines, stores each line, refreshes the totals
    ''' boxes and updates the order header. It is called after a delete and on save, because
    ''' proportional campaign shares depend on the whole order total and go stale when lines change.
    ''' </summary>
    Public Sub cariGuncelle()
        ' Runs only when there is at least one data row and the grid has the 13 columns bound from
        ' siparisListe. Otherwise the totals boxes are cleared and the combo returns to "Kampanya
        ' Yok". If the first row has no value in column 8, nothing is changed at all.
        If C1FlexGrid1.Rows.Count > 1 And C1FlexGrid1.Cols.Count = 13 Then
            If Not C1FlexGrid1.Item(1, 8) Is Nothing Then
                Dim tr As String = Functions.Cevir.DateToString(Now)
                Dim toplam As Decimal
                Dim toplam_ As Decimal
                ' toplam sums column 8 over all rows, and toplam_ sums each row's stock discount
                ' amount, so toplam - toplam_ is the order's net before any campaign. Example:
                ' rows of 200 at 10 percent and 300 at 0 percent give toplam 500, toplam_ 20 and a
                ' net of 480.
                toplam_ = 0
                toplam = 0
                Dim sipariste_listele As New DbSiparis
                Dim _iskonto As Decimal = 0

                'burada sipariste listelendi artik yeni stopglar da eklenmistir
                'bunlarin fiyatlarinida hesaba katacak sekilde kisim ekledim
                For r As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                    'burda eski uygulamadaki gibi toplamda kabul etmiyorum eger doluysa ve urun silinmisse fiyati yoktur
                    'o yuzden cdt'de o degili alma gereksinimi duymuyorum
                    toplam = toplam + CDec(C1FlexGrid1.Item(r, 8))
                    ' Unlike the per-campaign loops below, this reads the stock discount for every
                    ' row whether or not column 10 is zero.
                    _iskonto = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(r, 1)))
                    toplam_ = toplam_ + ((CDec(C1FlexGrid1.Item(r, 8)) * _iskonto) / 100)
                Next

                ' These working values are shared by all campaign cases. Each case overwrites them
                ' for each line it processes.
                Dim iskontoOrani, miktar, kampanyaPayi, satirToplami As Decimal
                Dim limitrate, exactprice, iskontoTutar, kdvTutar, iskontoust As Decimal
                iskontoOrani = 0
                kampanyaPayi = 0
                iskontoust = 0
                iskontoTutar = 0
                kdvTutar = 0
                satirToplami = 0
                exactprice = 0
                'iskontoyu satırlara sırayla atacak.
                Dim tur As Integer = 0
                ' Combo index 0 is "Kampanya Yok", so kar is -1 when no campaign is chosen and no
                ' line is recalculated. The grid's existing values are then summed as they stand.
                Dim kar As Integer = kampanya.SelectedIndex - 1
                Dim satir As Integer = 0
                If kar >= 0 Then
                    ' Column 2 of the campaign row selects the calculation, and column 1 is kept
                    ' in satir for the header update at the end. Columns 3, 4 and 5 hold the limit
                    ' and values whose meaning depends on the case.
                    tur = cdt.Rows.Item(kar)(2)
                    satir = cdt.Rows.Item(kar)(1)
                    ' A type that has no matching case leaves every line untouched. The totals
                    ' below still run.
                    Select Case tur
                        Case 1
                            ' Type 1 is a flat campaign percent from column 4, applied to each
                            ' line's price after the stock discount.
                            miktar = Val(cdt.Rows.Item(kar)(4))
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                ' Lines with a zero price are skipped: they are not stored and
                                ' keep their grid values.
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        ' The stock discount is fetched only when the line already
                                        ' carries a discount in column 10. A line with zero there
                                        ' is treated as having no stock discount and gets only the
                                        ' campaign.
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    iskontoOrani = miktar
                                    ' iskontoTutar is the line's whole discount: the campaign percent
                                    ' on the price after stock discount, plus the stock discount
                                    ' itself. Example: price 200, stock discount 10, campaign 5,
                                    ' VAT 18 gives exactprice 180 and iskontoTutar 9 + 20 = 29. VAT is
                                    ' then (200 - 29) * 18 / 100 = 30.78, and the line total is
                                    ' 171 + 30.78 = 201.78.
                                    iskontoTutar = ((exactprice * miktar) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    ' Format returns a string that is converted back to Decimal,
                                    ' so each value is rounded to _maximumDigitFormat on its own.
                                    ' satirToplami was worked out from unrounded values, so the
                                    ' rounded parts need not add up exactly.
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    ' The line is stored first and the grid is updated after. The
                                    ' totals loop further down reads columns 9 and 10 from the
                                    ' grid, so these grid writes decide the order totals.
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                ' Reset for each row so one line's stock discount never carries
                                ' into the next line, which may skip the lookup.
                                iskontoust = 0
                            Next
                            Exit Select
                        Case 3
                            ' Type 3 takes a fixed amount from column 5 and shares it out over the
                            ' lines (see the worked example below).
                            miktar = Val(cdt.Rows.Item(kar)(5))
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    ' The campaign amount is split across lines in proportion to
                                    ' each line's net price, then turned back into a percent of
                                    ' that line. Example: net order 1000, line net 250, amount 50
                                    ' gives a share of 12.5, which is 5 percent. When the net
                                    ' order total or the line's net price is zero, the line gets no
                                    ' campaign share.
                                    If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                        kampanyaPayi = (exactprice / (toplam - toplam_)) * miktar 'hangi tutarlık urun için yapılır bu işlem bu satırın yeni oranını versin
                                        iskontoOrani = (kampanyaPayi / exactprice) * 100 'yeni oranı parasal karşılığını versin
                                    Else
                                        iskontoOrani = 0
                                    End If
                                    iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                iskontoust = 0
                            Next
                            Exit Select
                        Case 4
                            Dim limit, urunleri As Decimal
                            ' Type 4 is type 1 with a threshold: the percent from column 4 applies
                            ' only when the net before campaign is at least the limit in column 3.
                            ' Below it, no line is recalculated.
                            limit = Val(cdt.Rows.Item(kar)(3))
                            If limit <= (toplam - toplam_) Then
                                urunleri = Val(cdt.Rows.Item(kar)(4))
                                For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                    If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                        If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                            iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                            iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                        End If
                                        exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                        iskontoOrani = urunleri
                                        iskontoTutar = ((exactprice * urunleri) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                        kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                        satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                        iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                        kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                        iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                        satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                        sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                        C1FlexGrid1.Item(t, 9) = kdvTutar
                                        C1FlexGrid1.Item(t, 10) = iskontoTutar
                                        C1FlexGrid1.Item(t, 11) = satirToplami
                                    End If
                                    iskontoust = 0
                                Next
                            End If
                            Exit Select
                        Case 5
                            Dim limit, urunleri As Decimal
                            ' Type 5 is type 3 with the same threshold: the amount from column 5
                            ' is shared out only when the net reaches the limit in column 3.
                            limit = Val(cdt.Rows.Item(kar)(3))
                            If limit <= (toplam - toplam_) Then
                                urunleri = Val(cdt.Rows.Item(kar)(5))

                                For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                    If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                        If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                            iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                            iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                        End If
                                        exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                        If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                            kampanyaPayi = (exactprice / (toplam - toplam_)) * urunleri
                                            iskontoOrani = (kampanyaPayi / exactprice) * 100
                                        Else
                                            iskontoOrani = 0
                                        End If
                                        iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                        kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                        satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                        iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                        kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                        iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                        satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                        sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                        C1FlexGrid1.Item(t, 9) = kdvTutar
                                        C1FlexGrid1.Item(t, 10) = iskontoTutar
                                        C1FlexGrid1.Item(t, 11) = satirToplami
                                    End If
                                    iskontoust = 0
                                Next
                            End If
                            Exit Select
                        Case 13
                            Dim iskontoyuzdesistokg As Decimal
                            ' Type 13 has no threshold. The amount to share is the column 5 amount
                            ' plus the column 4 percent of whatever net exceeds it. Example: net
                            ' 1000, amount 100 and percent 10 give 100 + 900 * 10 / 100 = 190,
                            ' spread in proportion to each line's net.
                            iskontoyuzdesistokg = Val(cdt.Rows.Item(kar)(4))
                            limitrate = Val(cdt.Rows.Item(kar)(5)) + ((toplam - toplam_ - Val(cdt.Rows.Item(kar)(5))) * iskontoyuzdesistokg / 100)
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                        kampanyaPayi = (exactprice / (toplam - toplam_)) * limitrate
                                        iskontoOrani = (kampanyaPayi / exactprice) * 100
                                    Else
                                        iskontoOrani = 0
                                    End If
                                    iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                iskontoust = 0
                            Next
                            Exit Select
                        Case 14
                            Dim limit, iskontoyuzdesistokg As Decimal
                            iskontoyuzdesistokg = Val(cdt.Rows.Item(kar)(4))
                            limitrate = 0
                            limit = Val(cdt.Rows.Item(kar)(3))
                            'limitrate'i belirleyecek sistokg varsa
                            If limit <= (toplam - toplam_) - (((toplam - toplam_) * iskontoyuzdesistokg) / 100) Then
                                limitrate = Val(cdt.Rows.Item(kar)(5)) + ((toplam - toplam_ - Val(cdt.Rows.Item(kar)(5))) * iskontoyuzdesistokg / 100)
                            Else
                                limitrate = ((toplam - toplam_) * iskontoyuzdesistokg) / 100
                            End If
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                        kampanyaPayi = (exactprice / (toplam - toplam_)) * limitrate
                                        iskontoOrani = (kampanyaPayi / exactprice) * 100
                                    Else
                                        iskontoOrani = 0
                                    End If
                                    iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                iskontoust = 0
                            Next
                            Exit Select
                        Case 16
                            Dim limit, urunleri, iskontoyuzdesistokg, addition As Decimal
                            addition = 0
                            ' Type 16 uses column 5 as the fixed amount and column 4 as the
                            ' percent, the reverse of type 13, and applies them only when the
                            ' limit is met.
                            iskontoyuzdesistokg = Val(cdt.Rows.Item(kar)(5))
                            limit = Val(cdt.Rows.Item(kar)(3))
                            ' addition is still 0 here, so this compares the limit with the plain
                            ' net before campaign.
                            If limit <= (toplam - toplam_ - addition) Then
                                urunleri = Val(cdt.Rows.Item(kar)(4))
                                addition = iskontoyuzdesistokg + (((toplam - toplam_ - iskontoyuzdesistokg) * urunleri) / 100)
                            End If
                            ' When the limit is not met, addition stays 0 and every line's
                            ' campaign percent becomes 0. The lines are still rewritten, with only
                            ' their stock discount.
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                        kampanyaPayi = (exactprice / (toplam - toplam_)) * addition
                                        iskontoOrani = (kampanyaPayi / exactprice) * 100
                                    Else
                                        iskontoOrani = 0
                                    End If
                                    iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                iskontoust = 0
                            Next
                            Exit Select
                        Case 17
                            Dim limit, urunleri, iskontoyuzdesistokg As Decimal
                            ' Type 17 adds two parts. The column 4 percent of the net applies when
                            ' the net reaches the limit, and the column 5 amount is added only if
                            ' the net minus that percent part still reaches it. Example: net 1000,
                            ' limit 900, 5 percent and 20 give 50, then 950 >= 900 adds 20, so 70
                            ' is shared.
                            limit = Val(cdt.Rows.Item(kar)(3))
                            urunleri = 0
                            If limit <= (toplam - toplam_) Then
                                iskontoyuzdesistokg = Val(cdt.Rows.Item(kar)(4))
                                urunleri = ((toplam - toplam_) * iskontoyuzdesistokg) / 100
                            End If
                            If limit <= (toplam - toplam_ - urunleri) Then
                                urunleri = urunleri + Val(cdt.Rows.Item(kar)(5))
                            End If
                            For t As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                                If CDec(C1FlexGrid1.Item(t, 8)) <> 0 Then
                                    If CDec(C1FlexGrid1.Item(t, 10)) <> 0 Then
                                        iskontoust = sipariste_listele.stokIskonto(sira, CInt(C1FlexGrid1.Item(t, 1)))
                                        iskontoust = Format(iskontoust, MdlMain._maximumDigitFormat)
                                    End If
                                    exactprice = CDec(C1FlexGrid1.Item(t, 8)) - ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    If exactprice <> 0 AndAlso (toplam - toplam_) <> 0 Then
                                        kampanyaPayi = (exactprice / (toplam - toplam_)) * urunleri
                                        iskontoOrani = (kampanyaPayi / exactprice) * 100
                                    Else
                                        iskontoOrani = 0
                                    End If
                                    iskontoTutar = ((exactprice * iskontoOrani) / 100) + ((CDec(C1FlexGrid1.Item(t, 8)) * iskontoust) / 100)
                                    kdvTutar = ((CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) * CDec(C1FlexGrid1.Item(t, 7))) / 100
                                    satirToplami = (CDec(C1FlexGrid1.Item(t, 8)) - iskontoTutar) + kdvTutar
                                    iskontoTutar = Format(iskontoTutar, MdlMain._maximumDigitFormat)
                                    kdvTutar = Format(kdvTutar, MdlMain._maximumDigitFormat)
                                    iskontoOrani = Format(iskontoOrani, MdlMain._maximumDigitFormat)
                                    satirToplami = Format(satirToplami, MdlMain._maximumDigitFormat)
                                    sipariste_listele.hareketGuncelle(sira, CInt(C1FlexGrid1.Item(t, 1)), iskontoOrani, iskontoust, kdvTutar, iskontoTutar, satirToplami)
                                    C1FlexGrid1.Item(t, 9) = kdvTutar
                                    C1FlexGrid1.Item(t, 10) = iskontoTutar
                                    C1FlexGrid1.Item(t, 11) = satirToplami
                                End If
                                iskontoust = 0
                            Next
                    End Select
                End If


                ' Order totals are built from the grid after the campaign pass: column 8 is the
                ' gross, column 10 the discount and column 9 the VAT.
                Dim topf As Decimal
                Dim topfiskonto As Decimal
                Dim topfkdv As Decimal
                topf = 0
                topfiskonto = 0
                topfkdv = 0

                For r As Integer = 1 To C1FlexGrid1.Rows.Count - 1
                    topf = topf + CDec(C1FlexGrid1.Item(r, 8))
                    topfiskonto = topfiskonto + CDec(C1FlexGrid1.Item(r, 10))
                    topfkdv = topfkdv + CDec(C1FlexGrid1.Item(r, 9))
                Next

                ' The gross and discount are kept here because topf is briefly reduced to a net
                ' figure below and then restored from ilktop.
                Dim ilkiskonto As Decimal
                Dim ilktop As Decimal
                ilkiskonto = topfiskonto
                ilktop = topf
                topf = topf - topfiskonto

                ' The discount is compared with the gross, so this fires when the discount is at
                ' least the gross. Example: gross 200 and discount 100 give no warning.
                If topfiskonto >= ilktop Then
                    ' The message is only a warning. topfiskonto keeps the summed discount, and
                    ' that value is still shown and stored.
                    topfiskonto = ilkiskonto
                    topfiskonto = Format(topfiskonto, MdlMain._maximumDigitFormat)
                    MsgBox("İskonto fatura tutarından büyük olduğu için uygulanamıyor.")
                End If
                topf = ilktop
                topf = Format(topf, MdlMain._maximumDigitFormat)
                topfkdv = Format(topfkdv, MdlMain._maximumDigitFormat)
                topfiskonto = Format(topfiskonto, MdlMain._maximumDigitFormat)
                Dim genel As Decimal
                ' Grand total is gross plus VAT minus discount. For the single 200 line in the
                ' case 1 example, 200 + 30.78 - 29 = 201.78, which equals that line's total.
                genel = topf + topfkdv - topfiskonto
                genel = Format(genel, MdlMain._maximumDigitFormat)
                txt_toplam.Text = topf
                ' The subtotal box shows the gross minus discount, the same figure Load shows for
                ' a stored order.
                txt_ara.Text = topf - topfiskonto
                txt_genel.Text = genel
                txt_iskonto.Text = topfiskonto
                txt_kdv.Text = topfkdv

                Dim fishar As String
                Dim tltop As Decimal
                Dim miktartop As Decimal
                fishar = ""
                tltop = 0
                miktartop = 0
                Dim c As New DbCHareket
                ' The header is written only when hareketKontrol returns True for this order.
                If c.hareketKontrol(sira) Then
                    If c.hareketKontrol(sira) Then
                        ' Stores the series text, customer code, grand total, discount, VAT, gross
                        ' and the campaign's column 1 value. That value is 0 when no campaign is
                        ' chosen.
                        c.hareketGuncelle(sira, txt_seri.Text, 1, 0, MdlMain._cariKod, genel, topfiskonto, topfkdv, topf, satir, sira, 0)
                    End If
                End If
            End If
        Else
            ' Reached when the grid is empty or not yet bound with its 13 columns.
            txt_toplam.Text = ""
            txt_ara.Text = ""
            txt_genel.Text = ""
            txt_iskonto.Text = ""
            txt_kdv.Text = ""
            kampanya.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Loads the customer's campaigns, fills the combo, and then either picks a new order number or
    ''' loads an existing order. Any exception is logged and the form stays open.
    ''' </summary>
    Private Sub FrmSiparisAna_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim CKamp As New DbCKampanya
            cdt = Nothing
            ' cdt is read before the combo is filled, so the combo entries follow cdt's row order.
            cdt = CKamp.cKampanyaList(MdlMain._cariKod)

            kampanya.Items.Add("Kampanya Yok")
            ' Holds the stored header of an existing order: series, gross, VAT, discount, grand
            ' total and campaign name, at indexes 0 to 5. For a new order it stays empty.
            Dim strKamp(7) As String
            If sira > 0 Then
                Dim cHare As New DbCHareket
                strKamp = cHare.cariHarOz(sira)
            End If
            ' Combo index to select. It stays 0, "Kampanya Yok", unless a campaign name equals the
            ' stored one. A match on row k selects k + 1, because of the leading entry.
            Dim deger As Integer = 0
            For k As Integer = 0 To cdt.Rows.Count - 1
                ' Every campaign of the customer is listed, as FrmFaturaAna lists them. Once the
                ' order carries a campaign, a row whose name is null is listed as an empty entry,
                ' keeping combo indexes in cdt row order.
                If cdt.Rows.Item(k).Item(0) IsNot DBNull.Value Then
                    kampanya.Items.Add(cdt.Rows.Item(k).Item(0))
                    If cdt.Rows.Item(k).Item(0) = strKamp(5) Then
                        deger = k + 1
                    End If
                ElseIf Not String.IsNullOrEmpty(strKamp(5)) Then
                    kampanya.Items.Add("")
                End If
            Next
            ' Setting SelectedIndex here only marks the combo. Discounts are recalculated only
            ' when cariGuncelle runs.
            kampanya.SelectedIndex = deger

            ' A new order takes the larger of the two maxSira results as its number.
            If sira = 0 Then
                Dim hr As New DbCHareket
                Dim sr As New DbShareket
                Dim cha As Integer = -1
                Dim sha As Integer = -1
                cha = hr.maxSira
                sha = sr.maxSira
                If cha >= sha Then
                    sira = cha
                Else
                    sira = sha
                End If
            Else
                Dim _dbsiparis As New DbSiparis
                ' Columns 0 to 3 are hidden but still read: column 1 identifies the line in
                ' database calls, and column 3 is passed to the edit form.
                C1FlexGrid1.DataSource = _dbsiparis.siparisListe(sira)
                C1FlexGrid1.Cols(0).Visible = False
                C1FlexGrid1.Cols(1).Visible = False
                C1FlexGrid1.Cols(2).Visible = False
                C1FlexGrid1.Cols(3).Visible = False

                txt_seri.Text = strKamp(0)
                ' The subtotal is recomputed as gross minus discount instead of being stored. Val
                ' turns a missing or non-numeric value into 0.
                txt_ara.Text = Val(strKamp(1)) - Val(strKamp(3))
                txt_toplam.Text = strKamp(1)
                txt_iskonto.Text = strKamp(3)
                txt_kdv.Text = strKamp(2)
                txt_genel.Text = strKamp(4)

            End If

        Catch ex As Exception
            ' Errors are logged rather than shown, so a failed load leaves an empty or partly
            ' filled form.
            Functions.Logging.GetLog.ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a line for a new order number, taken as the larger maxSira, and hands it to
    ''' FrmSiparis.
    ''' </summary>
    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim hr As New DbCHareket
            Dim sr As New DbShareket
            Dim cha As Integer = -1
            Dim sha As Integer = -1
            cha = hr.maxSira
            sha = sr.maxSira
            If cha >= sha Then
                sira = cha
            Else
                sira = sha
            End If

            ' If maxSira throws before this line, yeni stays False and the Finally block's Close
            ' reopens the order list instead.
            yeni = True

            Dim frm As New FrmSiparis
            frm.sira = sira
            frm.Show()
        Catch ex As Exception
            Functions.Logging.GetLog.ErrorLog(ex)
        Finally
            ' The Finally block closes the form whether or not opening FrmSiparis succeeded.
            Cursor.Current = Cursors.Default
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Plain close. The Closing handler then opens the order list, since no FrmSiparis was opened.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub

    Private Sub C1FlexGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.DoubleClick
        ' Row 0 is the header. A row opens for editing only if it has a line id in column 1 and a
        ' price in column 8 that is neither "0" nor empty.
        If C1FlexGrid1.Row > 0 Then
            If C1FlexGrid1.Item(C1FlexGrid1.Row, 1) IsNot Nothing And C1FlexGrid1.Item(C1FlexGrid1.Row, 8).ToString <> "0" And C1FlexGrid1.Item(C1FlexGrid1.Row, 8).ToString <> "" Then
                Try
                    yeni = True
                    Dim frm As New FrmSiparis
                    frm.sira = sira
                    ' The edit form gets the line id from column 1, product details from columns 3
                    ' and 6, and the quantity text from column 5.
                    frm.satir = CInt(C1FlexGrid1.Item(C1FlexGrid1.Row, 1))
                    frm.UrunBilgileri(CStr(C1FlexGrid1.Item(C1FlexGrid1.Row, 3)), CDec(C1FlexGrid1.Item(C1FlexGrid1.Row, 6)))
                    frm.txt_miktar.Text = CStr(C1FlexGrid1.Item(C1FlexGrid1.Row, 5))
                    frm.Show()
                    Me.Close()
                Catch ex As Exception
                    ' Clearing yeni means a later close of this form will reopen the order list,
                    ' because no edit form was shown.
                    yeni = False
                    Functions.Logging.GetLog.ErrorLog(ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected line after the user confirms. The right is read from the SADCK setting,
    ''' which defaults to "true"; only a value of "false", in any case, blocks the delete.
    ''' </summary>
    Private Sub btn_cikar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cikar.Click
        Dim _yetki As String = Functions.Config.GetConfig.GetValue(Functions.CParams.SADCK, "true").ToLower
        If _yetki = "false" Then
            MsgBox("Yetkiniz Yok !")
        Else
            If C1FlexGrid1.Rows.Count > 1 Then
                If C1FlexGrid1.Item(C1FlexGrid1.Row, 2) IsNot Nothing And C1FlexGrid1.Row <> 0 Then
                    If C1FlexGrid1.Item(C1FlexGrid1.Row, 8).ToString <> "0" And C1FlexGrid1.Item(C1FlexGrid1.Row, 8).ToString <> "" Then
                        Dim btn As String
                        btn = MsgBox("Çıkarmak İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")
                        If btn = vbYes Then
                            Cursor.Current = Cursors.WaitCursor
                            Dim so As New DbSiparis
                            ' The line is removed by order number and the column 1 line id. The
                            ' grid is then rebound from the database, which resets column
                            ' visibility, so columns 0 to 3 are hidden again.
                            so.siparisSil(sira, CInt(C1FlexGrid1.Item(C1FlexGrid1.Row, 1)))
                            C1FlexGrid1.DataSource = so.siparisListe(sira)
                            C1FlexGrid1.Cols(0).Visible = False
                            C1FlexGrid1.Cols(1).Visible = False
                            C1FlexGrid1.Cols(2).Visible = False
                            C1FlexGrid1.Cols(3).Visible = False
                            ' Recalculation is needed because the deleted line's share changes the
                            ' net total that proportional campaign amounts are spread over.
                            cariGuncelle()
                            Cursor.Current = Cursors.Default
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves by rerunning cariGuncelle and then closing. The close then opens the order list.
    ''' Nothing happens when the grid has no data rows.
    ''' </summary>
    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        If C1FlexGrid1.Rows.Count > 1 Then
            If C1FlexGrid1.Item(C1FlexGrid1.Row, 1) IsNot Nothing Then
                If Not C1FlexGrid1.Item(C1FlexGrid1.Row, 1) Is Nothing Then
                    Cursor.Current = Cursors.WaitCursor
                    ' Per-line values and the header are written inside cariGuncelle, so saving
                    ' with a campaign selected stores that campaign's split.
                    cariGuncelle()
                    Cursor.Current = Cursors.Default
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub txt_seri_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_seri.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves to the campaign combo only when it holds a real campaign besides
            ' "Kampanya Yok". Otherwise it goes straight to the save button.
            If kampanya.Items.Count > 1 Then
                kampanya.Focus()
            Else
                btn_kaydet.Focus()
            End If
        End If
    End Sub

    Private Sub kampanya_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles kampanya.KeyDown
        If e.KeyCode = Keys.Enter Then
            btn_kaydet.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the on-screen keyboard, passing 1 to SipShowIM to show it and 0 to hide it, and
    ''' keeps MdlMain._klavye in step so the next press does the opposite.
    ''' </summary>
    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        If MdlMain._klavye = False Then

            MdlMain._klavye = True
            MdlMain.SipShowIM(1)
        Else
            If MdlMain._klavye = True Then
                MdlMain.SipShowIM(0)
                MdlMain._klavye = False
            End If
        End If
    End Sub
End Class
