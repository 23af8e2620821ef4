' Shows the lines of the document selected by sira in a grid and applies the campaign chosen in
' the kampanya list to every line. It writes the recalculated line and header totals back through
' sharDb and chareket. FrmFaturaAna_Load fills cdt and the combo so that combo index i+1 matches
' cdt row i, then binds the grid. cariGuncelle depends on that mapping and on fixed grid column
' positions: 0 line key, 7 rate, 8 gross, 9, 10 discount, 11 and 18. Handlers that hand over to
' FrmFatura set yeni first so the Closing handler skips saving; closing any other way saves,
' refreshes the balance for _cariKod, resets the shared invoice totals and opens FrmFaturaListe.
' btnBirlestir rewrites the document's rows in one transaction, merging rows that agree on every
' non-summed column.
Imports TORRIFEN.Functions
Imports TORRIFEN.Functions.Logging
Imports TORRIFEN.Data
Imports System.Text

Public Class FrmFaturaAna
    ''' <summary>
    ''' Campaign rows for the current _cariKod, filled in Load. cariGuncelle reads column 2 as the
    ''' case selector, column 1 as kcins, column 3 as a threshold, column 4 as a percentage and
    ''' column 5 as an amount.
    ''' </summary>
    Dim cdt As DataTable
    ''' <summary>
    ''' Set True just before handing over to FrmFatura, so the Closing handler neither saves nor
    ''' opens the list form.
    ''' </summary>
    Dim yeni As Boolean = False
    ''' <summary>
    ''' Key of the document whose lines are shown. Callers set it before Show, and Load,
    ''' cariGuncelle, the grid handlers and btnBirlestir all pass it to the data layer.
    ''' </summary>
    Public sira As Integer = 0
    Private sharDb As New DbShareket
    Private _eski_evrak As Boolean = False
    Private chareket As New DbCHareket
    Public stokmiktarkontrolsuz As Boolean = False
    Public Property EskiEvrak() As Boolean
        Get
            Return _eski_evrak
        End Get
        Set(ByVal value As Boolean)
            _eski_evrak = value
        End Set
    End Property

    ''' <summary>
    ''' Opens FrmFatura to add a line to the same document, seeding the shared AktifFaturaTutari
    ''' with the current grand total shown in txt_genel.
    ''' </summary>
    Private Sub btn_ekle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ekle.Click
        yeni = True
        Cursor.Current = Cursors.WaitCursor
        Dim frm As New FrmFatura
        frm.seri = txt_seri.Text
        frm.sira = sira
        If txt_genel.Text <> "" Then
            ' An empty txt_genel counts as 0; any other text has to parse as a decimal, or
            ' Convert.ToDecimal throws before the new form opens.
            AktifFaturaTutari = Convert.ToDecimal(txt_genel.Text)
        Else
            AktifFaturaTutari = 0
        End If
        frm.EskiEvrak = True
        frm.Show()
        Cursor.Current = Cursors.Default
        ' Closing fires here, but yeni is already True, so this path saves nothing and opens no
        ' list form.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles every close of the form. Closes that leave yeni False save the grid through
    ''' Hareket_Save and then move on to FrmFaturaListe.
    ''' </summary>
    Private Sub FrmFaturaAna_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not yeni Then
            Cursor.Current = Cursors.WaitCursor
            Hareket_Save()
            ' Called after Hareket_Save, so cariBakiyeGuncelle runs once cariGuncelle has made its
            ' header update. The result goes to the shared _cariYeni.
            _cariYeni = chareket.cariBakiyeGuncelle(_cariKod)
            ' Zeroes the shared totals that FrmFatura is seeded with, so the next document starts
            ' from nothing.
            AktifFaturaTutari = 0
            AktifFaturaOrjinalTutari = 0
            Dim frmL As New FrmFaturaListe
            frmL.Show()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Recalculates every line for the selected campaign and pushes each line to
    ''' sharDb.hareketGuncelle. It then sums the grid into the header text boxes and sends the
    ''' header to chareket. With an empty grid it clears the totals instead.
    ''' </summary>
    Public Sub cariGuncelle()
        ' A blank txtSira falls back to sira, so the update calls below get a document number.
        If txtSira.Text = "" Then txtSira.Text = sira
        If ExGridView1.RowCount > 0 Then
            ' Work starts only when row 0 has a value in column 8; otherwise nothing is
            ' recalculated or cleared.
            If Not ExGridView1(0, 8) Is Nothing Then
                Dim ttar As String = Cevir.DateToString(Now)
                Dim indirim As Decimal = 0
                Dim araToplam As Decimal = 0
                Dim iskontosuz_toplam As Decimal = 0
                ' araToplam is the gross of all lines, and indirim is each line's stock discount
                ' applied to its gross. For example, lines of 200 at 10 and 100 at 0 give
                ' araToplam 300 and indirim 20, so the net base (araToplam - indirim) used by the
                ' cases is 280.
                For i As Integer = 0 To ExGridView1.RowCount - 1
                    araToplam += CDec(ExGridView1(i, 8))
                    iskontosuz_toplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                    indirim += (CDec(ExGridView1(i, 8)) * (iskontosuz_toplam) / 100)
                Next
                Dim sonFiyat, sonToplam As Decimal
                sonFiyat = 0
                sonToplam = 0
                Dim canliIskontotutarToplam As Decimal = 0
                Dim fiyat As Decimal = 0
                Dim isktutari As Decimal = 0
                Dim yuzde_islem As Decimal = 0
                Dim kdv_tutari2 As Decimal = 0
                Dim toplam_islem As Decimal = 0
                Dim iskontolu_toplam As Decimal = 0

                Dim kpid As Integer = 0
                Dim kcins As Integer = 0
                ' Subtracts 1 because Load adds the "Kampanya Yok" entry at index 0. With that
                ' entry selected, or no selection (-1), no campaign branch runs and the grid keeps
                ' its columns 9 to 11.
                Dim kampanyalistesira As Integer = kampanya.SelectedIndex - 1
                Dim kampaniya_gruplu As Decimal = 0
                If kampanyalistesira >= 0 Then
                    kpid = cdt.Rows(kampanyalistesira).Item(2)
                    kcins = cdt.Rows(kampanyalistesira).Item(1)
                    ' Only kpid values 1, 3, 4, 5, 13, 14, 16 and 17 are handled; any other value
                    ' leaves every line untouched. Each branch visits rows with a non-zero column
                    ' 8 and derives the same figures; the branches differ only in how they obtain
                    ' the percentage sonFiyat.
                    Select Case kpid
                        Case 1
                            ' Case 1 applies the percentage in column 4 to every line, with no
                            ' threshold.
                            fiyat = Val(cdt.Rows(kampanyalistesira).Item(4))
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    ' The line's own stock discount is fetched only when column 10
                                    ' is non-zero. Otherwise it stays 0 and the line gets the
                                    ' campaign percentage alone.
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    ' Net of the line after its own stock discount; the campaign
                                    ' percentage applies to this value, not to the gross.
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    sonFiyat = fiyat
                                    ' sonToplam is the line's whole discount: the campaign part
                                    ' plus the stock part. For example, gross 100, stock discount
                                    ' 10 and campaign 5 give a net of 90 and 4.5 + 10 = 14.5.
                                    sonToplam = (iskontolu_toplam * fiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    ' Applies the column 7 rate to the discounted line. Continuing
                                    ' the example with rate 18: (100 - 14.5) * 18 / 100 = 15.39,
                                    ' which goes to column 9 and later adds into kdvToplam.
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    ' Discounted line plus the column 7 amount, written to column
                                    ' 11; in the example, 100 - 14.5 + 15.39 = 100.89.
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    ' Each figure is rounded by formatting it with
                                    ' _maximumDigitFormat and converting the text back to Decimal,
                                    ' so the database and the grid receive the rounded values.
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    ' Persists the line, then writes the same values into columns
                                    ' 9 to 11 so the totals loop further down sums the new
                                    ' figures.
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                ' Reset per row so a line whose column 10 is zero doesn't inherit
                                ' the previous line's stock discount.
                                canliIskontotutarToplam = 0
                            Next
                        Case 3
                            ' Case 3 spreads the fixed amount in column 5 over the lines in
                            ' proportion to their nets.
                            toplam_islem = Val(cdt.Rows(kampanyalistesira).Item(5))
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    ' Share of the amount for this line. For example, nets of 60
                                    ' and 40 on a base of 100 with amount 10 give 6 and 4.
                                    ' Division throws if the base (araToplam - indirim) is zero.
                                    isktutari = (iskontolu_toplam / (araToplam - indirim)) * toplam_islem
                                    ' Works out to the same percentage on every line (amount /
                                    ' base * 100, here 10). Division throws if the line's net is
                                    ' zero, for example with a 100% stock discount.
                                    sonFiyat = (isktutari / iskontolu_toplam) * 100
                                    sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                canliIskontotutarToplam = 0
                            Next
                        Case 4
                            ' Case 4 is case 1 gated by the threshold in column 3. Below the
                            ' threshold no line is rewritten, and the grid keeps whatever columns
                            ' 9 to 11 already held.
                            Dim toplam As Decimal = Val(cdt.Rows(kampanyalistesira).Item(3))
                            If toplam <= (araToplam - indirim) Then
                                fiyat = Val(cdt.Rows(kampanyalistesira).Item(4))
                                For i As Integer = 0 To ExGridView1.RowCount - 1
                                    If CDec(ExGridView1(i, 8)) <> 0 Then
                                        If CDec(ExGridView1(i, 10)) <> 0 Then
                                            canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                            canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                        End If
                                        iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                        sonFiyat = fiyat
                                        sonToplam = (iskontolu_toplam * fiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                        yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                        kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                        sonToplam = Format(sonToplam, _maximumDigitFormat)
                                        yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                        sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                        kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                        kampaniya_gruplu = ExGridView1(i, 18)
                                        Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                        ExGridView1(i, 9) = yuzde_islem
                                        ExGridView1(i, 10) = sonToplam
                                        ExGridView1(i, 11) = kdv_tutari2
                                    End If
                                    canliIskontotutarToplam = 0
                                Next
                            End If
                        Case 5
                            ' Case 5 is case 3 gated by the column 3 threshold on the net base.
                            Dim toplam As Decimal = Val(cdt.Rows(kampanyalistesira).Item(3))
                            If toplam <= (araToplam - indirim) Then
                                toplam_islem = Val(cdt.Rows(kampanyalistesira).Item(5))
                                For i As Integer = 0 To ExGridView1.RowCount - 1
                                    If CDec(ExGridView1(i, 8)) <> 0 Then
                                        If CDec(ExGridView1(i, 10)) <> 0 Then
                                            canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                            canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                        End If
                                        iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                        isktutari = (iskontolu_toplam / (araToplam - indirim)) * toplam_islem
                                        sonFiyat = (isktutari / iskontolu_toplam) * 100
                                        sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                        yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                        kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                        sonToplam = Format(sonToplam, _maximumDigitFormat)
                                        yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                        sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                        kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                        kampaniya_gruplu = ExGridView1(i, 18)
                                        Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                        ExGridView1(i, 9) = yuzde_islem
                                        ExGridView1(i, 10) = sonToplam
                                        ExGridView1(i, 11) = kdv_tutari2
                                    End If
                                    canliIskontotutarToplam = 0
                                Next
                            End If
                        Case 13
                            Dim yeni_oran As Decimal = Val(cdt.Rows(kampanyalistesira).Item(4))
                            ' The amount is column 5 plus the column 4 percentage of whatever base
                            ' exceeds it. For example, base 1000, amount 50 and rate 10 give 50 +
                            ' 950 * 10 / 100 = 145, spread like case 3.
                            toplam_islem = Val(cdt.Rows(kampanyalistesira).Item(5)) + ((araToplam - indirim) - Val(cdt.Rows(kampanyalistesira).Item(5))) * yeni_oran / 100
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    isktutari = (iskontolu_toplam / (araToplam - indirim)) * toplam_islem
                                    sonFiyat = (isktutari / iskontolu_toplam) * 100
                                    sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                canliIskontotutarToplam = 0
                            Next
                        Case 14
                            Dim yeni_oran As Decimal = Val(cdt.Rows(kampanyalistesira).Item(4))
                            Dim minToplam As Decimal = 0
                            Dim toplam As Decimal = Val(cdt.Rows(kampanyalistesira).Item(3))
                            ' The threshold is checked against the base after the percentage. For
                            ' example, base 1000 and rate 10 leave 900: a threshold of 800 gives
                            ' 50 + 95 = 145 with amount 50, while a threshold of 950 gives only
                            ' the percentage, 100.
                            If toplam <= (araToplam - indirim) - ((araToplam - indirim) * yeni_oran / 100) Then
                                minToplam = Val(cdt.Rows(kampanyalistesira).Item(5)) + ((araToplam - indirim) - Val(cdt.Rows(kampanyalistesira).Item(5))) * yeni_oran / 100
                            Else
                                minToplam = (araToplam - indirim) * yeni_oran / 100
                            End If
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    isktutari = (iskontolu_toplam / (araToplam - indirim)) * minToplam
                                    sonFiyat = (isktutari / iskontolu_toplam) * 100
                                    sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                canliIskontotutarToplam = 0
                            Next
                        Case 16
                            Dim minToplam As Decimal = 0
                            Dim toplam As Decimal
                            Dim ekstra_indirimtutar As Decimal
                            toplam = Val(cdt.Rows(kampanyalistesira).Item(5))
                            Dim kmin As Decimal = Val(cdt.Rows(kampanyalistesira).Item(3))
                            ' minToplam is still 0 here, so the test is threshold <= base. When
                            ' the test fails, minToplam stays 0, every line gets sonFiyat 0, and
                            ' only the stock discount remains in sonToplam.
                            If kmin <= (araToplam - indirim) - minToplam Then
                                ekstra_indirimtutar = Val(cdt.Rows(kampanyalistesira).Item(4))
                                minToplam = toplam + ((araToplam - indirim) - toplam) * ekstra_indirimtutar / 100
                            End If
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    isktutari = (iskontolu_toplam / (araToplam - indirim)) * minToplam
                                    sonFiyat = (isktutari / iskontolu_toplam) * 100
                                    sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                canliIskontotutarToplam = 0
                            Next
                        Case 17
                            ' Case 17 adds the column 4 percentage and then the column 5 amount,
                            ' each gated by the column 3 threshold. For example, base 1000,
                            ' threshold 900, rate 5 and amount 30 give 50 and then, since 900 <=
                            ' 950, 80. A threshold of 960 stops at 50.
                            Dim toplam As Decimal = Val(cdt.Rows(kampanyalistesira).Item(3))
                            Dim ekstra_indirimtutar As Decimal = 0
                            Dim minToplam As Decimal = 0
                            If toplam <= (araToplam - indirim) Then
                                ekstra_indirimtutar = Val(cdt.Rows(kampanyalistesira).Item(4))
                                minToplam = ((araToplam - indirim) * ekstra_indirimtutar / 100)
                            End If
                            If toplam <= (araToplam - indirim - minToplam) Then
                                minToplam += Val(cdt.Rows(kampanyalistesira).Item(5))
                            End If
                            For i As Integer = 0 To ExGridView1.RowCount - 1
                                If CDec(ExGridView1(i, 8)) <> 0 Then
                                    If CDec(ExGridView1(i, 10)) <> 0 Then
                                        canliIskontotutarToplam = sharDb.stokIskonto(sira, ExGridView1(i, 0))
                                        canliIskontotutarToplam = Format(canliIskontotutarToplam, _maximumDigitFormat)
                                    End If
                                    iskontolu_toplam = CDec(ExGridView1(i, 8)) - (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    isktutari = (iskontolu_toplam / (araToplam - indirim)) * minToplam
                                    sonFiyat = (isktutari / iskontolu_toplam) * 100
                                    sonToplam = (iskontolu_toplam * sonFiyat / 100) + (CDec(ExGridView1(i, 8)) * canliIskontotutarToplam / 100)
                                    yuzde_islem = ((CDec(ExGridView1(i, 8)) - sonToplam) * CDec(ExGridView1(i, 7))) / 100
                                    kdv_tutari2 = CDec(ExGridView1(i, 8)) - sonToplam + yuzde_islem
                                    sonToplam = Format(sonToplam, _maximumDigitFormat)
                                    yuzde_islem = Format(yuzde_islem, _maximumDigitFormat)
                                    sonFiyat = Format(sonFiyat, _maximumDigitFormat)
                                    kdv_tutari2 = Format(kdv_tutari2, _maximumDigitFormat)
                                    kampaniya_gruplu = ExGridView1(i, 18)
                                    Call sharDb.hareketGuncelle(txtSira.Text, ExGridView1(i, 0), sonFiyat, canliIskontotutarToplam, yuzde_islem, sonToplam, kdv_tutari2, sira, kampaniya_gruplu)
                                    ExGridView1(i, 9) = yuzde_islem
                                    ExGridView1(i, 10) = sonToplam
                                    ExGridView1(i, 11) = kdv_tutari2
                                End If
                                canliIskontotutarToplam = 0
                            Next
                    End Select
                End If

                Dim genelToplam As Decimal = 0
                Dim iskontoToplam As Decimal = 0
                Dim kdvToplam As Decimal = 0
                Dim tevkifatToplam As Decimal = 0
                ' Sums the grid after any campaign update: column 8 as gross, column 10 as
                ' discount, column 18 as tevkifatToplam and column 9 as kdvToplam.
                For i As Integer = 0 To ExGridView1.RowCount - 1
                    genelToplam += CDec(ExGridView1(i, 8))
                    iskontoToplam += CDec(ExGridView1(i, 10))
                    tevkifatToplam += CDec(ExGridView1(i, 18))
                    ' With CheckBox1 checked, kdvToplam stays 0 whatever column 9 holds.
                    If CheckBox1.Checked = True Then
                        kdvToplam = 0
                    Else
                        kdvToplam += CDec(ExGridView1(i, 9))
                    End If
                Next
                Dim indirim_sonuç As Decimal
                Dim eskiIskontoToplam As Decimal = iskontoToplam
                Dim eskiGenelToplam As Decimal = genelToplam
                genelToplam -= iskontoToplam
                ' The discount is compared with the gross, so the warning appears when the
                ' discount is at least the gross. For example, gross 100 and discount 60 give no
                ' warning. Only a message is shown. The totals below still use the summed
                ' discount, and genelToplam goes back to the gross.
                If iskontoToplam >= eskiGenelToplam Then
                    iskontoToplam = eskiIskontoToplam
                    iskontoToplam = Format(iskontoToplam, _maximumDigitFormat)
                    MsgBox("İskonto fatura tutarından büyük olduğu için uygulanamıyor.")
                End If
                genelToplam = eskiGenelToplam
                genelToplam = Format(genelToplam, _maximumDigitFormat)
                kdvToplam = Format(kdvToplam, _maximumDigitFormat)
                iskontoToplam = Format(iskontoToplam, _maximumDigitFormat)
                tevkifatToplam = Format(tevkifatToplam, _maximumDigitFormat)


                Dim kdvCikartutar As Decimal = 0

                ' For example, gross 1000, discount 100, kdv 162 and tevkifat 20 give 1042
                ' unchecked, or 900 checked, where both kdv and tevkifat are left out.
                If CheckBox1.Checked = True Then
                    kdvCikartutar = genelToplam - iskontoToplam
                Else
                    kdvCikartutar = (genelToplam + kdvToplam) - iskontoToplam - tevkifatToplam
                End If

                txtTevkifat.Text = tevkifatToplam
                kdvCikartutar = Format(kdvCikartutar, _maximumDigitFormat)
                txt_toplam.Text = genelToplam
                ' The subtotal shown is gross minus discount, computed after both were rounded.
                txt_ara.Text = genelToplam - iskontoToplam
                txt_genel.Text = kdvCikartutar
                txt_iskonto.Text = iskontoToplam
                txt_kdv.Text = kdvToplam

                Dim toDoviz As String = ""
                Dim dovizTutar As Decimal = 0
                Dim dovizKur As Decimal = 0
                ' The header is written only when chareket.hareketKontrol reports one for sira.
                ' The constants 2 and 1 and the campaign's kcins (0 with no campaign) go through
                ' unchanged.
                If chareket.hareketKontrol(sira) = True Then
                    chareket.hareketGuncelle(txtSira.Text, txt_seri.Text, 2, 1, _cariKod, kdvCikartutar, iskontoToplam, kdvToplam, genelToplam, kcins, sira, tevkifatToplam)
                    ' When the user typed a different number in txtSira, the lines are also moved
                    ' from sira to that number through hareketGuncelle2.
                    If txtSira.Text <> sira Then
                        sharDb.hareketGuncelle2(txtSira.Text, sira)
                    End If
                End If
            End If
        Else
            ' An empty grid blanks every total and resets the combo to the no-campaign entry.
            txt_toplam.Text = ""
            txt_ara.Text = ""
            txt_genel.Text = ""
            txt_iskonto.Text = ""
            txt_kdv.Text = ""
            kampanya.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds the campaign list for _cariKod, reselects the campaign stored for this document, then
    ''' binds the grid to the document's lines.
    ''' </summary>
    Private Sub FrmFaturaAna_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim cdb As New DbCKampanya
        cdt = Nothing
        cdt = cdb.cKampanyaList(_cariKod)
        kampanya.Items.Add("Kampanya Yok")
        ' The stored document properties are read only for sira > 0; element 5 is compared with
        ' each campaign's column 0 to find the saved selection.
        Dim cHarOzellik(7) As String
        If sira > 0 Then
            cHarOzellik = chareket.cariHarOz(CStr(sira))
        End If
        Dim kampanyaSecilen As Integer = 0
        For i As Integer = 0 To cdt.Rows.Count - 1
            ' Combo items follow cdt row order after the fixed first entry, which gives
            ' cariGuncelle its SelectedIndex - 1 row mapping.
            kampanya.Items.Add(cdt.Rows(i).Item(0))
            If Not cdt.Rows(i).Item(0) Is DBNull.Value Then
                If cdt.Rows(i).Item(0) = cHarOzellik(5) Then
                    kampanyaSecilen = i + 1
                End If
            End If
        Next
        ' Stays 0, the "Kampanya Yok" entry, when no campaign matches; if several rows match, the
        ' last one wins.
        kampanya.SelectedIndex = kampanyaSecilen
        Dim dt As DataTable
        ' The grid's column order, from sharDb.hareketListe, is what cariGuncelle and the click
        ' handlers index by position.
        dt = sharDb.hareketListe(sira)
        ExGridView1.VeriKaynagi = dt
        ExGridView1.Columns(0).Width = -1
        ExGridView1.Columns(1).Width = -1
        ExGridView1.Columns(2).Width = -1

    End Sub

    ''' <summary>
    ''' Starts a new document numbered from the larger of the two maxSira values and opens FrmFatura
    ''' for it, then closes this form whether or not that succeeded.
    ''' </summary>
    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim sira1 As Integer = -1
            Dim sira2 As Integer = -1
            Dim frm As FrmFatura
            sira1 = chareket.maxSira
            sira2 = sharDb.maxSira
            ' On a tie sira1 is used; both sides are equal, so the result doesn't change.
            If sira1 >= sira2 Then
                sira = sira1
            Else
                sira = sira2
            End If
            ' yeni is set only after both maxSira calls return. If either throws, the log records
            ' it, and the Close in Finally goes through the saving path of the Closing handler.
            yeni = True
            frm = New FrmFatura
            frm.sira = sira
            frm.Show()
        Catch ex As Exception
            GetLog.ErrorLog(ex)
        Finally
            Cursor.Current = Cursors.Default
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Closing through this button saves the lines and opens FrmFaturaListe through the Closing
    ''' handler.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ana.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reopens the clicked line in FrmFatura for editing. The product, column 6 and three discount
    ''' columns are loaded, and the saved quantity is copied into the form.
    ''' </summary>
    Private Sub ExGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView1.DoubleClick
        If ExGridView1.CurrentRowIndex >= 0 Then
            ' Only rows with a line key and a column 8 not equal to "0" can be edited; the
            ' condition uses And, so both sides are evaluated.
            If (Not ExGridView1(ExGridView1.CurrentRowIndex, 0) Is Nothing) And (Not ExGridView1(ExGridView1.CurrentRowIndex, 8).ToString = "0") Then
                Try
                    Dim barkodDB As New DbBarkod
                    ' A row whose column 2 is DBNull does nothing.
                    If ExGridView1(ExGridView1.CurrentRowIndex, 2) IsNot DBNull.Value Then
                        yeni = True
                        Dim frm As New FrmFatura
                        frm.sira = sira
                        ' satir carries the line key from column 0 to FrmFatura.
                        frm.satir = ExGridView1(ExGridView1.CurrentRowIndex, 0)
                        frm.stokmiktarkontrolsuz = True
                        ' A line without a campaign holds its three discounts in isk1 to isk3 (columns 13
                        ' to 15), as faturaEkle shifts them; a campaign line in isk2 to isk4.
                        Dim isk As Integer = If(ExGridView1(ExGridView1.CurrentRowIndex, 12) Is DBNull.Value, 13, 14)
                        frm.UrunBilgileri(ExGridView1(ExGridView1.CurrentRowIndex, 2), ExGridView1(ExGridView1.CurrentRowIndex, 6), ExGridView1(ExGridView1.CurrentRowIndex, isk), ExGridView1(ExGridView1.CurrentRowIndex, isk + 1), ExGridView1(ExGridView1.CurrentRowIndex, isk + 2))
                        frm.txt_miktar.Text = ExGridView1(ExGridView1.CurrentRowIndex, 4)
                        ' The saved quantity is already in base units: no barcode's unit factor applies.
                        frm.txt_barkod.Tag = Nothing
                        ' Seeds the edit form with the total minus this line's column 11; for
                        ' example, 500 - 120 = 380, so the line can be added back with its new
                        ' values.
                        AktifFaturaTutari = Convert.ToDecimal(txt_genel.Text)
                        AktifFaturaTutari = AktifFaturaTutari - ExGridView1(ExGridView1.CurrentRowIndex, 11)
                        frm.Show()
                        Me.Close()
                    End If
                Catch ex As Exception
                    ' Errors are only logged and the form stays open, though yeni may already be
                    ' True.
                    GetLog.ErrorLog(ex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected line after a confirmation, then reloads the grid and recalculates the
    ''' totals.
    ''' </summary>
    Private Sub btn_cikar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cikar.Click
        ' Only an explicit "false" for sharedeleteisFA blocks deletion; a missing value defaults
        ' to "true".
        If Config.GetConfig.GetValue(CParams.sharedeleteisFA, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Exit Sub
        End If

        If ExGridView1.RowCount > 0 AndAlso Not ExGridView1(ExGridView1.CurrentRowIndex, 0) Is Nothing _
        AndAlso ExGridView1.CurrentRowIndex >= 0 AndAlso ExGridView1(ExGridView1.CurrentRowIndex, 8) <> "0" Then
            Dim cevap As String = MsgBox("Çıkarmak İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")
            If cevap = vbYes Then
                Cursor.Current = Cursors.WaitCursor
                Dim satir As Integer = 0
                ' The line key is resolved to satir first so bedelsizKontrol runs before the line
                ' is removed by hareketSil.
                satir = sharDb.hareketKontrol(sira, ExGridView1(ExGridView1.CurrentRowIndex, 0))
                sharDb.bedelsizKontrol(satir)
                sharDb.hareketSil(sira, ExGridView1(ExGridView1.CurrentRowIndex, 0))
                Dim dt As DataTable
                dt = sharDb.hareketListe(sira)
                ExGridView1.VeriKaynagi = Nothing
                ExGridView1.VeriKaynagi = dt
                ExGridView1.Columns(0).Width = -1
                ExGridView1.Columns(1).Width = -1
                ExGridView1.Columns(2).Width = -1
                ' Recalculates campaign figures and header totals for the remaining lines, then
                ' refreshes the shared AktifFaturaTutari from the new grand total.
                cariGuncelle()
                AktifFaturaTutari = Cevir.Parse(Of Decimal)(txt_genel.Text)
                Cursor.Current = Cursors.Default
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saving happens in the Closing handler, so this button only closes the form.
    ''' </summary>
    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs cariGuncelle only when the grid has rows and the current row has a line key; otherwise
    ''' the Closing handler carries on without a recalculation.
    ''' </summary>
    Private Sub Hareket_Save()
        If ExGridView1.RowCount > 0 Then
            If Not ExGridView1(ExGridView1.CurrentRowIndex, 0) Is Nothing Then
                If Not ExGridView1(ExGridView1.CurrentRowIndex, 0) Is Nothing Then
                    Cursor.Current = Cursors.WaitCursor
                    cariGuncelle()
                    Cursor.Current = Cursors.Default
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub txt_seri_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_seri.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A count above 1 means at least one real campaign besides "Kampanya Yok", so focus
            ' moves to the combo; otherwise it goes straight to the save button.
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
    ''' Toggles the shared _klavye flag, so each press alternates between SipShowIM(1) and
    ''' SipShowIM(0).
    ''' </summary>
    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        If _klavye = False Then
            _klavye = True
            SipShowIM(1)
        ElseIf _klavye Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every state change, checking or unchecking. kdvCikar is called for the document,
    ''' then cariGuncelle rebuilds the totals; while checked, kdvToplam stays 0 there.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        Cursor.Current = Cursors.WaitCursor
        sharDb.kdvCikar(sira)
        txt_kdv.Text = 0

        cariGuncelle()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Merges the document's rows: it groups WT_SHAREKET by every column except the summed
    ''' quantities and amounts, deletes the old rows and their WT_FATURABARKOD entries, and
    ''' reinserts one row per group, all in one transaction.
    ''' </summary>
    Private Sub btnBirlestir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBirlestir.Click
        Dim sql As New StringBuilder
        ' Rows merge only when stock, price, all five discounts, rate, currency, depots, date,
        ' series and the other grouped columns match exactly. Quantity, box count and the money
        ' columns are summed.
        sql.Append("SELECT     shar_cins, shar_tip, shar_tarih, shar_stk_id, SUM(shar_stk_miktar) AS shar_stk_miktar, shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4, shar_isk5, ")
        sql.Append("                      shar_kdv_oran, shar_sk_id, shar_doviz_ad, shar_doviz_kur, SUM(shar_doviz_tutar) AS shar_doviz_tutar, SUM(shar_ara_tutar) AS shar_ara_tutar, ")
        sql.Append("                      SUM(shar_kdv_tutar) AS shar_kdv_tutar, SUM(shar_isk_tutar) AS shar_isk_tutar, SUM(shar_tutar) AS shar_tutar, shar_kdepo, shar_hdepo, shar_evrak_seri, ")
        sql.Append("                      shar_evrak_sira, shar_send_state,sum(shar_koli_adedi) as shar_koli_adedi ")
        sql.Append(" FROM         WT_SHAREKET ")
        sql.Append(" WHERE     (shar_sira = @shar_sira) ")
        sql.Append(" GROUP BY shar_cins, shar_tip, shar_tarih, shar_stk_id, shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4, shar_isk5, shar_kdv_oran, shar_sk_id, shar_doviz_ad, ")
        sql.Append("                      shar_doviz_kur, shar_kdepo, shar_hdepo, shar_evrak_seri, shar_evrak_sira, shar_send_state")
        Dim trn = Factory.Nesne.OpenTrn
        Dim param As New ParameterCollection
        ' Parameter positions matter: item 0 (@shar_sira) is reused alone for the read and the
        ' deletes, and items 1 to 25 are overwritten for each group before the INSERT receives the
        ' whole array.
        param.AddItem(Prm.Get("@shar_sira", sira, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_cins", 0, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_tip", 0, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_satir", 0, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_stk_id", 0, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_stk_miktar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_fiyat", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk1", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk2", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk3", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk4", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk5", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_tutar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_kdv_oran", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_doviz_ad", "", SqlDbType.NVarChar))
        param.AddItem(Prm.Get("@shar_doviz_kur", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_doviz_tutar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_ara_tutar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_kdv_tutar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_isk_tutar", 0, SqlDbType.Money))
        param.AddItem(Prm.Get("@shar_kdepo", "", SqlDbType.NVarChar))
        param.AddItem(Prm.Get("@shar_hdepo", "", SqlDbType.NVarChar))
        param.AddItem(Prm.Get("@evrak_seri", "", SqlDbType.NVarChar))
        param.AddItem(Prm.Get("@evrak_sira", 0, SqlDbType.Int))
        param.AddItem(Prm.Get("@shar_tarih", Now, SqlDbType.DateTime))
        param.AddItem(Prm.Get("@shar_koli_adedi", 1, SqlDbType.Int))

        ' The grouped rows are read with only @shar_sira, before any delete runs.
        Dim dt As DataTable = Factory.Nesne.FillData(sql.ToString, param.Item(0))
        Dim satir As Integer = 1

        ' With no rows, nothing is deleted or inserted, yet the commit and the completion message
        ' below still run.
        If dt.Rows.Count > 0 Then

            Factory.Nesne.ExecQuery("DELETE FROM WT_SHAREKET WHERE (shar_sira = @shar_sira)", trn, param.Item(0))
            Factory.Nesne.ExecQuery("DELETE FROM WT_FATURABARKOD WHERE (f_sira = @shar_sira)", trn, param.Item(0))

            For i As Integer = 0 To dt.Rows.Count - 1
                param.Item(1).Value = dt.Rows(i)("shar_cins")
                param.Item(2).Value = dt.Rows(i)("shar_tip")
                ' Line numbers are renumbered 1, 2, 3 in group order, replacing the old shar_satir
                ' values.
                param.Item(3).Value = satir
                param.Item(4).Value = dt.Rows(i)("shar_stk_id")
                param.Item(5).Value = dt.Rows(i)("shar_stk_miktar")
                param.Item(6).Value = dt.Rows(i)("shar_fiyat")
                ' Discount and money columns are passed as text formatted with "n2", two decimals
                ' in the current culture; the other values are passed as read.
                param.Item(7).Value = CDec(dt.Rows(i)("shar_isk1")).ToString("n2")
                param.Item(8).Value = CDec(dt.Rows(i)("shar_isk2")).ToString("n2")
                param.Item(9).Value = CDec(dt.Rows(i)("shar_isk3")).ToString("n2")
                param.Item(10).Value = CDec(dt.Rows(i)("shar_isk4")).ToString("n2")
                param.Item(11).Value = CDec(dt.Rows(i)("shar_isk5")).ToString("n2")
                param.Item(12).Value = CDec(dt.Rows(i)("shar_tutar")).ToString("n2")
                param.Item(13).Value = dt.Rows(i)("shar_kdv_oran")
                param.Item(14).Value = dt.Rows(i)("shar_doviz_ad")
                param.Item(15).Value = dt.Rows(i)("shar_doviz_kur")
                param.Item(16).Value = dt.Rows(i)("shar_doviz_tutar")
                param.Item(17).Value = CDec(dt.Rows(i)("shar_ara_tutar")).ToString("n2")
                param.Item(18).Value = CDec(dt.Rows(i)("shar_kdv_tutar")).ToString("n2")
                param.Item(19).Value = CDec(dt.Rows(i)("shar_isk_tutar")).ToString("n2")
                param.Item(20).Value = dt.Rows(i)("shar_kdepo")
                param.Item(21).Value = dt.Rows(i)("shar_hdepo")
                param.Item(22).Value = dt.Rows(i)("shar_evrak_seri")
                param.Item(23).Value = dt.Rows(i)("shar_evrak_sira")
                param.Item(24).Value = dt.Rows(i)("shar_tarih")
                param.Item(25).Value = dt.Rows(i)("shar_koli_adedi")
                ' shar_sk_id is inserted as a fixed 0 for every merged row.
                Factory.Nesne.ExecQuery("INSERT INTO WT_SHAREKET(shar_sira, shar_cins, shar_tip, shar_satir, shar_tarih, shar_stk_id, shar_stk_miktar," & _
                            "shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4," & _
                            "shar_isk5, shar_tutar, shar_kdv_oran, shar_doviz_ad, shar_doviz_kur, " & _
                            "shar_doviz_tutar, shar_ara_tutar, shar_kdv_tutar, shar_isk_tutar,shar_kdepo,shar_hdepo,shar_evrak_seri,shar_evrak_sira,shar_sk_id,shar_koli_adedi)" & _
                            " VALUES (@shar_sira, @shar_cins, @shar_tip, @shar_satir," & _
                            "@shar_tarih, @shar_stk_id, @shar_stk_miktar," & _
                            "@shar_fiyat, @shar_isk1, @shar_isk2, @shar_isk3, @shar_isk4," & _
                            "@shar_isk5, @shar_tutar, @shar_kdv_oran, @shar_doviz_ad, @shar_doviz_kur, " & _
                            "@shar_doviz_tutar, @shar_ara_tutar, @shar_kdv_tutar, @shar_isk_tutar,@shar_kdepo,@shar_hdepo,@evrak_seri,@evrak_sira,0,@shar_koli_adedi)", trn, param.ToArray)
                Dim shareketId As Integer = 0
                ' Reads back the id of the row just inserted by sira and the new line number,
                ' inside the same transaction, to link the barcode row.
                shareketId = Factory.Nesne.ExecScalar(Of Integer)(String.Format("SELECT  shar_id FROM WT_SHAREKET WHERE  (shar_sira = {0}) AND (shar_satir = {1})", sira, satir), trn, Nothing)
                ' Each merged row gets one WT_FATURABARKOD entry holding its stock id, summed
                ' quantity and the new row id.
                Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_FATURABARKOD (f_sira, f_sid, f_miktar,f_fid) VALUES ({0}, {1}, @miktar, {2})", sira, dt.Rows(i)("shar_stk_id"), shareketId), trn, Prm.Get("@miktar", dt.Rows(i)("shar_stk_miktar"), SqlDbType.Money))
                satir = satir + 1
            Next
        End If

        Try
            ' After a successful commit the user is told to reopen the document, and the form
            ' closes through the Closing handler.
            trn.Commit()
            MsgBox("Tamamlandı ! Lütfen evrağa yeniden giriniz !")
            Me.Close()
        Catch ex As Exception
            ' A failed commit is rolled back and the form stays open, without a message.
            If trn IsNot Nothing Then trn.Rollback()
        End Try

    End Sub

End Class
