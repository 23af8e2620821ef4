' Runs the order-line entry screen: it finds a product by barcode, stock code or name, fills its
' price, VAT, discounts and campaign choices, then writes one order line and updates its order
' header. Products are found by typing in txt_barkod or by picking from ExGridView1 on the second
' tab, and every path ends in UrunBilgileri, which sets skod, SecilenUrunBilgileri and the
' campaign rows in sdt. Saving goes kaydet to siparisEkle: it works out the line total, the
' campaign and chained discounts and the VAT, inserts or updates the order header, and replaces
' the line at (sira, satir). A bulk path fills C1FlexGrid1 with a product list, lets the user
' enter quantities and campaigns per row, and saves every row with a positive quantity through the
' parameterised siparisEkle overload. The caller sets sira before the form is shown, and satir is
' renewed from maxSatir after each new, saved or deleted line.
Imports TORRIFEN.Data
Imports TORRIFEN.Functions

Public Class FrmSiparis
#Region "Definitions"
    'Tanımlar
    Dim skod As String = "" 'stok kodu tutulacak
    ''' <summary>
    ''' Campaign rows for the current product and customer. Combo item i+1 of kampanya is row i.
    ''' siparisEkle reads column 1 as the campaign id, column 2 as the campaign code and columns 3
    ''' to 7 as the amounts.
    ''' </summary>
    Dim sdt As DataTable 'promosyon listesi tutulacak
    ''' <summary>
    ''' Line number within the order that the next save writes to. If it is still 0 at load, it is
    ''' filled from maxSatir. Otherwise the caller has set it to reopen an existing line. kaydet
    ''' does nothing while it is 0.
    ''' </summary>
    Public satir As Integer = 0 'sipariş satiri
    ''' <summary>
    ''' Order number shared by every line on this form. It is passed back to FrmSiparisAna when the
    ''' form closes.
    ''' </summary>
    Public sira As Integer = 0 'sipariş sırası
    ''' <summary>
    ''' Main group rows. Combo index i+1 of anaGrp is row i, because index 0 holds the "Ana Grup
    ''' Listesi" placeholder, so every lookup subtracts 1 and uses column 0 as the group filter.
    ''' </summary>
    Dim anadt As New DataTable  'ana grup listesi tutulacak
    ''' <summary>
    ''' Single barcode data object used by the search, lookup and unit-multiplier calls.
    ''' </summary>
    Dim barkoddb As New DbBarkod   'barkod db objeleştirildi
    ''' <summary>
    ''' Product dictionary from barkodBul for the loaded item. siparisEkle reads its optional
    ''' "doviz" and "kur" keys. yeni empties it rather than setting it to Nothing, so a later save
    ''' falls back to the TL and 1 defaults.
    ''' </summary>
    Dim SecilenUrunBilgileri As Dictionary(Of String, String)

#End Region

#Region "Form Control"
    ''' <summary>
    ''' A non-empty _secilmisBarkod is loaded once and then emptied, so the same product is not
    ''' reloaded each time the form becomes active again.
    ''' </summary>
    Private Sub FrmSiparis_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If _secilmisBarkod <> "" Then
            Me.UrunBilgileri(_secilmisBarkod)
            _secilmisBarkod = ""
            txt_kdv.Focus()
        End If
        txt_barkod.Focus()
    End Sub
    ''' <summary>
    ''' Closing always opens FrmSiparisAna with the current sira and refreshes its customer data, so
    ''' closing this form returns the user to the order overview.
    ''' </summary>
    Private Sub FrmSiparis_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim frm As New FrmSiparisAna
        frm.sira = sira
        frm.Show()
        frm.cariGuncelle()
    End Sub
    Private Sub FrmSiparis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The group table is loaded before the combo is filled, because both anaGrp and the later
        ' index lookups rely on anadt.
        Dim anadb As New DbAnagrup
        anadt = anadb.AnaGrupList()
        anaGrp.Items.Add("Ana Grup Listesi")
        cmbFiltre.Items.Add("Barkod")
        cmbFiltre.Items.Add("Stok Adı")
        cmbFiltre.SelectedIndex = 0
        'Toplu Seçimde C1FlexGrid' e satir sutun eklendi
        Me.C1FlexGrid1.Cols.Fixed = 0
        ' Bulk grid starts empty with no fixed columns, so grid column numbers match DataTable
        ' column numbers once Button2 binds a list.
        Me.C1FlexGrid1.Cols.Count = 1
        Me.C1FlexGrid1.Rows.Count = 1

        'Ana grup listesi comboboxa eklendi
        For i As Integer = 0 To anadt.Rows.Count - 1
            anaGrp.Items.Add(anadt.Rows(i)(1))
        Next
        ' Index 0 is the placeholder, which means no group filter in every search.
        anaGrp.SelectedIndex = 0

        ' A zero satir means a new line, so the next free line number of the order is fetched.
        If satir = 0 Then
            Dim sipdb As New DbSiparis
            satir = sipdb.maxSatir(sira)
        End If

        'Fiyat Değiştirme Yetkisi Kontrolü
        If Config.GetConfig.GetValue(CParams.KontrolFiyat).ToLower = "true" Then
            ' Price and discount boxes become editable only when the matching config value is the
            ' string "true", in any letter case. Any other value leaves the designer setting in
            ' place.
            txt_fiyat.ReadOnly = False
        End If
        'İskonto Değiştirme Yetkisi Kontrolü
        If Config.GetConfig.GetValue(CParams.KontrolIskonto).ToLower = "true" Then
            txtIsk1.ReadOnly = False
            txtIsk2.ReadOnly = False
            txtIsk3.ReadOnly = False
        End If

    End Sub
#End Region

#Region "Barkod & Stok & Kampanya"

    Private Sub btn_barkod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_barkod.Click
        Dim barkodList As DataTable

        Cursor.Current = Cursors.WaitCursor()
        ' Searches by the barcode text and limits the result to the chosen main group. The empty
        ' string means all groups.
        If anaGrp.SelectedIndex > 0 Then  'Ana grup secildiyse
            barkodList = barkoddb.barkodList(txt_barkod.Text, anadt.Rows(anaGrp.SelectedIndex - 1)(0))
        Else
            barkodList = barkoddb.barkodList(txt_barkod.Text, "")
        End If

        ' Results are bound to the picker grid and the form switches to tab 1. Double-clicking a
        ' row loads that product and returns to tab 0.
        ExGridView1.VeriKaynagi = barkodList

        'Ürün adı OLARAK DEĞİŞTİRİLDİ
        ExGridView1.Columns(0).Width = -1 'KODU ARTIK
        ExGridView1.Columns(1).Width = -1 'BARKOD ARTIK
        ExGridView1.Columns(2).Width = 100 'ADI
        Cursor.Current = Cursors.Default()
        TabControl1.SelectedIndex = 1 'gridview geçiliyor
        ExGridView1.Focus()

    End Sub
    Private Sub txt_barkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_barkod.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txt_barkod.Text <> "" Then
                Dim barkod As String
                ' BarkodDuzenle splits the typed text: element 0 is the barcode kept in the box
                ' and element 1 is the quantity put in txt_miktar.
                Dim bilgiler As String() = BarkodDuzenle(txt_barkod.Text)
                txt_miktar.Text = bilgiler(1)
                txt_barkod.Text = bilgiler(0)
                barkod = txt_barkod.Text
                Me.UrunBilgileri(barkod)
                'Burda girilen bilgi barkodmu yoksa ürün kodu mu diye kontrol ediliyor
                If txt_ad.Text = "" Then
                    ' No product name after the first lookup means the text was not found as
                    ' entered, so BarcodeFind maps it to a stock code and the lookup is retried
                    ' with that code.
                    Dim stokKodu As String = barkoddb.BarcodeFind(barkod)
                    If Not String.IsNullOrEmpty(stokKodu) Then
                        Me.UrunBilgileri(stokKodu)
                    End If
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads one product into the entry fields. brkod may be a barcode or a stock code, whichever
    ''' barkodBul accepts. A fiyat of -1 (the default) means the price and three discounts come from
    ''' SatisSartiFiyati. A value of 0 or more is used as the price and keeps the preset discounts.
    ''' </summary>
    Public Sub UrunBilgileri(ByVal brkod As String, Optional ByVal fiyat As Decimal = -1)
        ' The first discount is reset to _crIsk1 before the lookup, so even an unknown product
        ' leaves this value in txtIsk1.
        txtIsk1.Text = _crIsk1

        Dim bilgi As Dictionary(Of String, String)
        bilgi = barkoddb.barkodBul(brkod)

        ' Nothing else changes when the lookup has no "kod" key, so an unknown product leaves the
        ' previous fields as they were.
        If bilgi.ContainsKey("kod") Then
            SecilenUrunBilgileri = bilgi
            skod = bilgi("kod")
            txt_ad.Text = bilgi("ad")
            If fiyat > -1 Then
                txt_fiyat.Text = fiyat
            Else
                Dim FiyatBilgileri() As Decimal
                ' SatisSartiFiyati is given the stock code and list price. Its result is read as
                ' price, then discounts 1, 2 and 3 in that order.
                FiyatBilgileri = SatisSartiFiyati(skod, bilgi("fiyat"))
                txt_fiyat.Text = FiyatBilgileri(0)
                txtIsk1.Text = FiyatBilgileri(1)
                txtIsk2.Text = FiyatBilgileri(2)
                txtIsk3.Text = FiyatBilgileri(3)
            End If

            ' Decimal.Parse uses the current culture, and the text is then reformatted with
            ' _maximumDigitFormat2 for display.
            txt_fiyat.Text = Format(Decimal.Parse(txt_fiyat.Text), _maximumDigitFormat2)
            txt_kdv.Text = bilgi("kdv")
            txt_barkod.Text = brkod
            ' The unit multiplier is kept in the Tag. siparisEkle multiplies the typed quantity by
            ' it, so 2 packs with a multiplier of 12 save as 24.
            txt_barkod.Tag = barkoddb.BirimKatsayi(brkod)

            ' Campaigns are loaded after skod is set, because the campaign query uses skod.
            kampanyaBilgileri()
            txt_miktar.Focus()
            txt_miktar.SelectAll()
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the kampanya combo for skod and the current customer and preselects the campaign
    ''' already stored on this line, if any.
    ''' </summary>
    Private Sub kampanyaBilgileri()
        sdt = Nothing
        Dim SiparisKampanyaId% 'Sipariş içersinde yapılan kampanya

        Dim kampanyadb As New DbSKampanya
        '        Promosyon Listesi çekilir
        sdt = kampanyadb.sKampanyaList(skod, _cariKod)

        kampanya.Items.Clear()

        ' Item 0 is the "no campaign" entry, which shifts every campaign one place. siparisEkle
        ' undoes this with SelectedIndex - 1.
        kampanya.Items.Add("Kampanya Yok")

        For i As Integer = 0 To sdt.Rows.Count - 1
            kampanya.Items.Add(sdt.Rows(i)(0))
        Next
        kampanya.SelectedIndex = 0

        'Sipariş içerisinde kampanya isek kampanya id döndürülür
        Dim sipdb As New DbSiparis
        ' Fetches the campaign id already saved for (sira, satir). The loop compares it with
        ' column 1 of each row. For example, id 42 found in row 2 selects combo index 3. With no
        ' match the selection stays at 0.
        SiparisKampanyaId = sipdb.SiparisKampanya(sira, satir)
        Dim j%
        For j = 0 To sdt.Rows.Count - 1
            If sdt.Rows(j)(1) = SiparisKampanyaId Then
                kampanya.SelectedIndex = j + 1
                Exit For
            End If
        Next
        txt_miktar.Focus()

    End Sub

#End Region

#Region "Satır Sıra Ekleme & Düzenleme"

    ''' <summary>
    ''' Toggles the on-screen keyboard and keeps _klavye in step, so the next click does the
    ''' opposite.
    ''' </summary>
    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        If _klavye = False Then
            _klavye = True
            Call SipShowIM(1) 'Klavyeyi göster
        Else
            If _klavye = True Then
                Call SipShowIM(0) 'Klavyeyi gizle
                _klavye = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the campaign choices for one grid row. Keys are campaign ids from column 0 and texts
    ''' come from column 1. Key -1 means no campaign, and Button3 also treats -1 as none.
    ''' Dictionary.Add throws if two rows share an id.
    ''' </summary>
    Private Function kampanyaListe(ByVal stokKod As String) As Dictionary(Of Integer, String)
        Dim liste As New Dictionary(Of Integer, String)
        Dim kampanyadb As New DbSKampanya
        '        Promosyon Listesi çekilir
        Dim kampanyalar As DataTable = kampanyadb.KampanyaListe(stokKod, _cariKod)
        liste.Add(-1, "Kampanya Yok")
        For i As Integer = 0 To kampanyalar.Rows.Count - 1
            liste.Add(kampanyalar.Rows(i)(0), kampanyalar.Rows(i)(1))
        Next
        Return liste
    End Function

    ''' <summary>
    ''' The map is rebuilt each time the current cell moves into column 4, so each row's dropdown
    ''' shows only the campaigns for that row's stock code in column 0. The cell then holds the
    ''' chosen key, and Button3 reads that as the campaign id.
    ''' </summary>
    Private Sub C1FlexGrid1_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.RowColChange

        If C1FlexGrid1.Col = 4 Then 'Kampanya edit ediyorsa
            C1FlexGrid1.Cols(4).DataMap = kampanyaListe(C1FlexGrid1(C1FlexGrid1.Row, 0))
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Same flow as btn_barkod_Click, but searches stock names and uses the product list from
    ''' DbStok.
    ''' </summary>
    Private Sub btn_ad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ad.Click
        Cursor.Current = Cursors.WaitCursor()
        Dim stokList As DataTable
        Dim Stokdb As New DbStok

        If anaGrp.SelectedIndex > 0 Then  'Ana grup secildiyse
            stokList = Stokdb.stokList(txt_ad.Text, anadt.Rows(anaGrp.SelectedIndex - 1)(0))
        Else
            stokList = Stokdb.stokList(txt_ad.Text, "")
        End If

        ExGridView1.VeriKaynagi = stokList

        'Ürün adı OLARAK DEĞİŞTİRİLDİ
        ExGridView1.Columns(0).Width = -1 'KODU ARTIK
        ExGridView1.Columns(1).Width = -1 'BARKOD ARTIK
        ExGridView1.Columns(2).Width = 100 'ADI
        Cursor.Current = Cursors.Default()
        TabControl1.SelectedIndex = 1 'gridview geçiliyor
        ExGridView1.Focus()

    End Sub

    Private Sub ExGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExGridView1.DoubleClick
        If ExGridView1.CurrentRowIndex >= 0 Then
            ' Column 1 of the picker row is passed to UrunBilgileri as the product key.
            If ExGridView1(ExGridView1.CurrentRowIndex, 1) IsNot Nothing Then
                UrunBilgileri(ExGridView1(ExGridView1.CurrentRowIndex, 1))
                TabControl1.SelectedIndex = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clears the entry fields and moves to a new line number without saving.
    ''' </summary>
    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        Cursor.Current = Cursors.WaitCursor()
        yeni()
        Cursor.Current = Cursors.Default()
    End Sub

    ''' <summary>
    ''' Resets all entry state for a new line. The Tag is cleared so no unit multiplier carries
    ''' over, the discounts go back to "0", and the campaign list is emptied, so txt_miktar Enter
    ''' will save directly until another product is loaded.
    ''' </summary>
    Private Sub yeni()
        If SecilenUrunBilgileri IsNot Nothing Then
            SecilenUrunBilgileri.Clear()
        End If
        txt_ad.Text = ""
        txt_barkod.Text = ""
        txt_barkod.Tag = Nothing
        txt_fiyat.Text = ""
        txt_kdv.Text = ""
        txt_miktar.Text = ""
        kampanya.Text = ""
        txtIsk1.Text = "0"
        txtIsk2.Text = "0"
        txtIsk3.Text = "0"

        kampanya.Items.Clear()
        kampanya.SelectedIndex = -1
        ' A fresh line number is fetched from maxSatir so the next save does not overwrite the
        ' line just written.
        Dim sipdb As New DbSiparis
        'Yeni Satır Açılıyor
        satir = sipdb.maxSatir(sira)

        txt_barkod.Focus()

    End Sub

#Region "Siparişlerin DB Eklenmesi"

    ''' <summary>
    ''' Save button, wrapped in a wait cursor. The checks are done in kaydet.
    ''' </summary>
    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        Cursor.Current = Cursors.WaitCursor()
        kaydet()
        Cursor.Current = Cursors.Default()
    End Sub

    ''' <summary>
    ''' Saves the line in the entry fields. It works out the line total, the campaign discount,
    ''' three chained manual discounts and VAT, writes or updates the order header, replaces any
    ''' existing row at (sira, satir), and may add a free-goods line at satir+1. It clears the
    ''' fields at the end.
    ''' </summary>
    Private Sub siparisEkle()
        Dim iskPara, iskYuzde, tutar, tutarKdv, KampanyaIsk As Decimal  ' hesaplanacak iskonto ve toplam tutar
        Dim dovizCinsi As String = ""   ' Döviz cinsi (Dolar, Euro,..)
        Dim kur As Decimal = 0  ' kur değeri
        Dim paraBfKur As Decimal = 0 'kur bilgisizken döviz bazlı fiyat
        Dim KampanyaId As Integer = 0   'Uygulanacak promosyon no
        Dim promoMik As Decimal  'promosyon miktari
        Dim kdv As Decimal  'Kdv oranını tutacak
        Dim tarih As String
        tarih = Cevir.DateToString(Now)
        Dim sipdb As New DbSiparis
        Dim sKampanyadb As New DbSKampanya
        Dim fiyat As Decimal = 0

        ' Val reads only '.' as the decimal point and stops at the first other character, so
        ' "12,5" would give 12. After the replace it gives 12.5.
        If txt_fiyat.Text.IndexOf(",") <> -1 Then
            txt_fiyat.Text = txt_fiyat.Text.Replace(",", ".")
        End If
        fiyat = Val(txt_fiyat.Text)
        If txt_miktar.Text.IndexOf(",") <> -1 Then
            txt_miktar.Text = txt_miktar.Text.Replace(",", ".")
        End If
        Dim miktar As Decimal = Val(txt_miktar.Text)

        ' Quantity is turned into base units with the multiplier UrunBilgileri stored. With no Tag
        ' the typed quantity is used as it is.
        If txt_barkod.Tag <> Nothing Then
            Dim Katsayi As Decimal = txt_barkod.Tag
            miktar = miktar * Katsayi
        End If

        iskYuzde = 0
        Dim isk1, isk2, isk3, isk4 As Decimal
        isk1 = 0
        isk2 = 0
        isk3 = 0
        isk4 = 0

        ' Empty discount boxes count as 0. Other text goes through Convert.ToDecimal, which uses
        ' the current culture, unlike the Val calls above.
        If txtIsk1.Text <> "" Then
            isk1 = Convert.ToDecimal(txtIsk1.Text)
        End If
        If txtIsk2.Text <> "" Then
            isk2 = Convert.ToDecimal(txtIsk2.Text)
        End If
        If txtIsk3.Text <> "" Then
            isk3 = Convert.ToDecimal(txtIsk3.Text)
        End If

        'iskonto varsa iskonto hesaplanıyor (Crystal Reportta kullanılıyor)

        'Kdv textbox'u virgul varsa noktaya çevriliyor.
        If txt_kdv.Text.IndexOf(",") <> -1 Then
            txt_kdv.Text = txt_kdv.Text.Replace(",", ".")
        End If
        iskPara = 0

        ' Line total before discounts. For example, price 10 × quantity 24 = 240.
        kdv = Val(txt_kdv.Text)
        tutar = fiyat * miktar
        'Promosyon Bilgileri yapılıyor. burda tutar alınıyor iskonto yapılıyor
        Dim KampanyaCode As Integer = 0
        ' Turns the combo index back into an sdt row. "No campaign" (index 0) and no selection
        ' (-1) both give a negative row, so no campaign applies.
        Dim KampanyaCode1 As Integer = kampanya.SelectedIndex - 1
        If KampanyaCode1 >= 0 Then
            ' Column 2 holds the campaign type code that chooses the case below, and column 1
            ' holds the campaign id that is stored on the line.
            KampanyaCode = sdt.Rows(KampanyaCode1)(2)
            Dim iskYuz As Decimal
            Dim iskyuzTutar As Decimal
            Dim iskPara1 As Decimal
            Dim minTutar As Decimal
            Dim kmpMinmiktar As Decimal
            Dim Minmiktar As Decimal
            KampanyaId = sdt.Rows(KampanyaCode1)(1)
            '6,7,8,9,10,11 koodlu kampanyalarin kontrolu
            'Promosyon bilgileri yapılıyor
            '        1 - Tüm ürünlere yüzde indirim (yüzde)
            '      2 - Tüm ürünlere ücret indirimi (fiyat)
            '      3 - Tüm ürünlere fiyat değişimi
            '      4 - Toplam tutar geçildiğinde yüzde indirimi (tutar)(yüzde)(yüzde)
            '      5 - Toplam tutar geçildiğinde fiyat indirimi(tutar)(fiyat)
            '      6 - x adet alana promosyon (miktar)(miktarcarpi)
            '      7 - x adet alana yüzde indirim (miktar)(yüzde)(miktarCarpi)
            '      8 - Her aded ürün alana promosyon (miktar)(miktarCarpi)
            '      9 - Toplam tutar geçildiğinde x adet promosyon (tutar)(yüzde)(miktarCarpi)
            '      10 - Her ürüne promosyon (miktar)(methodcol3CarpMethodcolCarp)
            '      11 - Toplam tutar geçildiğinde promosyon (tutar)(fiyat)(miktarCarp)
            '      12 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(fiyat)
            '      13 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(fiyat)
            '      14 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)(fiyat)
            '      15 - x adet alana indirim (tutar)(fiyat)
            '      16 - Toplam tutar geçildiğinde indirim (tutar)(fiyat)
            '      17 - Toplam tutar geçildiğinde yüzde ve fiyat indirimi(tutar)(yüzde)(fiyat)

            Select Case KampanyaCode
                Case 1  'tüm ürünlere yüzde indirim
                    ' Percentage of the line total. For example, 5% of 240 gives a discount of 12.
                    iskYuz = Val(sdt.Rows(KampanyaCode1)(4))
                    iskPara = (((fiyat * miktar) * iskYuz) / 100)
                Case 2  'tüm ürünlere ücret indirimi
                    ' Fixed amount per unit. For example, 0.5 × 24 units gives 12.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5)) * miktar
                Case 3  'tüm ürünlere fiyat değişimi
                    ' Column 5 is taken as one fixed discount for the whole line, not scaled by
                    ' quantity.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5))
                Case 4  'toplam tutar geçildiğinde yüzde indirimi
                    iskyuzTutar = Val(sdt.Rows(KampanyaCode1)(3))

                    ' Applies only when the line total reaches the threshold in column 3. The
                    ' check is inclusive, so a total of exactly 240 against a threshold of 240
                    ' qualifies.
                    If iskyuzTutar <= (fiyat * miktar) Then
                        iskYuz = Val(sdt.Rows(KampanyaCode1)(4))
                        iskPara = ((fiyat * miktar) * iskYuz) / 100
                    End If
                Case 5  'toplam tutar geçildiğinde fiyat indirimi
                    iskPara1 = Val(sdt.Rows(KampanyaCode1)(3))
                    If iskPara1 <= (fiyat * miktar) Then
                        iskPara = Val(sdt.Rows(KampanyaCode1)(5))
                    End If

                Case 6  ' x adet alana promosyon (+ teşhir)
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    ' Free quantity is whole multiples of column 6 times column 7. For example, 24
                    ' units with a step of 10 and 1 free per step gives Floor(2.4) × 1 = 2. Column
                    ' 6 must be non-zero, because the Decimal division throws on zero.
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))

                Case 7  ' x adet alana yüzde indirim
                    iskyuzTutar = Val(sdt.Rows(KampanyaCode1)(4))
                    ' Percentage discount as in case 1, plus free goods by the same step rule as
                    ' case 6.
                    iskPara = (((fiyat * miktar) * iskyuzTutar) / 100)
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))

                Case 8  'Her aded ürün alana promosyon
                    ' Per-unit amount discount plus stepped free goods.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5)) * miktar
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))

                Case 9  'Toplam tutar geçildiğinde x adet promosyon
                    Minmiktar = Val(sdt.Rows(KampanyaCode1)(3))
                    ' Percentage only when the threshold in column 3 is reached. Free goods are
                    ' computed whether or not the threshold is reached.
                    If (Minmiktar <= (fiyat * miktar)) Then
                        iskyuzTutar = Val(sdt.Rows(KampanyaCode1)(4))
                        iskPara = (((fiyat * miktar) * iskyuzTutar) / 100)
                    End If
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))

                Case 10 'Her ürüne promosyon
                    ' One fixed amount from column 5 plus stepped free goods.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5))
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))


                Case 11 'Toplam tutar geçildiğinde promosyon

                    ' Fixed amount from column 5 only at or above the threshold. Free goods apply
                    ' either way.
                    Minmiktar = Val(sdt.Rows(KampanyaCode1)(3))
                    If (Minmiktar <= (fiyat * miktar)) Then
                        iskPara = Val(sdt.Rows(KampanyaCode1)(5))
                    End If
                    kmpMinmiktar = Val(sdt.Rows(KampanyaCode1)(6))
                    promoMik = Math.Floor(CDbl(miktar / kmpMinmiktar)) * Val(sdt.Rows(KampanyaCode1)(7))

                Case 12
                    'Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)
                    Dim iskYuz1 As Decimal = Val(sdt.Rows(KampanyaCode1)(4))
                    ' Percentage plus a per-unit amount. For example, 5% of 240 = 12, plus 0.5 ×
                    ' 24 = 12, gives 24.
                    iskPara = (((fiyat * miktar) * iskYuz1) / 100)
                    iskPara = iskPara + (Val(sdt.Rows(KampanyaCode1)(5)) * miktar)

                Case 13
                    'Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)
                    Dim iskYuz1 As Decimal = Val(sdt.Rows(KampanyaCode1)(4))
                    iskPara = (((fiyat * miktar) * iskYuz1) / 100)
                    ' Percentage plus one fixed amount not scaled by quantity.
                    iskPara = iskPara + Val(sdt.Rows(KampanyaCode1)(5))

                Case 14
                    'Yüzde ve Ücret indirimini birlikte verir. Tutar geçince uygular (yüzde)(tutar)(fiyat)
                    Dim iskYuz1 As Decimal = Val(sdt.Rows(KampanyaCode1)(4))
                    iskPara = (((fiyat * miktar) * iskYuz1) / 100)

                    ' The percentage always applies. The fixed amount in column 5 is added only
                    ' when the total reaches column 3.
                    Dim TutarGec As Decimal = Val(sdt.Rows(KampanyaCode1)(3))

                    If (TutarGec <= (fiyat * miktar)) Then
                        iskPara = iskPara + Val(sdt.Rows(KampanyaCode1)(5))
                    End If

                Case 15 'x adet alana indirim
                    ' Per-unit amount always applies. The percentage is added only when the line
                    ' total reaches column 3.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5)) * miktar
                    Minmiktar = Val(sdt.Rows(KampanyaCode1)(3))
                    If (Minmiktar <= (fiyat * miktar)) Then
                        iskYuz = Val(sdt.Rows(KampanyaCode1)(4)) 'x adet alana indirim
                        iskPara = iskPara + (((fiyat * miktar) * iskYuz) / 100)
                    End If

                Case 16 ' Toplam tutar geçildiğinde indirim (tutar)(fiyat)
                    ' Fixed amount always applies. The percentage is added only at or above the
                    ' threshold.
                    iskPara = Val(sdt.Rows(KampanyaCode1)(5))
                    minTutar = Val(sdt.Rows(KampanyaCode1)(3))
                    If minTutar <= fiyat * miktar Then
                        iskYuz = Val(sdt.Rows(KampanyaCode1)(4))
                        iskPara = iskPara + (((fiyat * miktar) * iskYuz) / 100)
                    End If

                Case 17 'Toplam tutar geçildiğinde yüzde ve fiyat indirimi(tutar)(yüzde)(fiyat)

                    ' Below the threshold nothing applies. At or above it, both the percentage and
                    ' the fixed amount are added.
                    minTutar = Val(sdt.Rows(KampanyaCode1)(3))
                    If minTutar <= fiyat * miktar Then
                        iskYuz = Val(sdt.Rows(KampanyaCode1)(4))
                        iskPara = iskPara + (((fiyat * miktar) * iskYuz) / 100)
                    End If

                    If minTutar <= fiyat * miktar Then
                        iskPara = iskPara + Val(sdt.Rows(KampanyaCode1)(5))
                    End If

            End Select
        End If

        'iskonto para birimi hesaplatıyoruz. Daha sonrada iskonto yüzdesi ayrıca hesaplatılıyor.
        KampanyaIsk = iskPara
        ' Total and discount are rounded with _maximumDigitFormat and converted back to Decimal
        ' before they are compared, so the check uses the values that get stored.
        tutar = Format(tutar, _maximumDigitFormat)

        iskPara = Format(iskPara, _maximumDigitFormat)

        ' A discount equal to or above the total is dropped completely, not capped. For example,
        ' total 100 with discount 100 ends with discount 0 and a warning.
        If iskPara >= tutar Then
            iskPara = 0
            MsgBox("İskonto sipariş tutarından büyük olduğu için uygulanamıyor.")
        End If
        ' Campaign discount as a percentage of the total. For example, 12 of 240 gives 5. A zero
        ' total skips this to avoid dividing by zero.
        If tutar <> 0 Then
            iskYuzde = (iskPara / tutar) * 100
            iskYuzde = Format(iskYuzde, _maximumDigitFormat)
        End If
        ' Each manual discount applies to what is left after the earlier ones. For example, total
        ' 240 with campaign 12: 10% of 228 adds 22.8 (34.8), then 5% of 205.2 adds 10.26, giving
        ' 45.06.
        iskPara = iskPara + (((((miktar * fiyat) - iskPara) * isk1) / 100))
        iskPara = iskPara + (((((miktar * fiyat) - iskPara) * isk2) / 100))
        iskPara = iskPara + (((((miktar * fiyat) - iskPara) * isk3) / 100))

        ' With no campaign discount, the manual discounts move up one slot, so the first stored
        ' percentage is isk1. With a campaign, that slot holds the campaign percentage.
        If KampanyaIsk <= 0 Then
            iskYuzde = isk1
            isk1 = isk2
            isk2 = isk3
            isk3 = 0
        End If
        ' VAT is charged on the discounted amount. For example, (240 - 45.06) × 18 / 100 =
        ' 35.0892, before rounding.
        tutarKdv = ((tutar - iskPara) * kdv) / 100
        tutarKdv = Format(tutarKdv, _maximumDigitFormat)
        ' Gross total = line total + VAT - all discounts. For example, 240 + 35.0892 - 45.06 =
        ' 229.0292, before the final rounding.
        Dim toplamTutar As Decimal = (tutar + tutarKdv) - iskPara

        ' Currency and rate come from the product data when present. Otherwise the line is stored
        ' as TL with a rate of 1.
        If Me.SecilenUrunBilgileri.ContainsKey("doviz") Then
            dovizCinsi = Me.SecilenUrunBilgileri("doviz")
        Else
            dovizCinsi = "TL"
        End If

        If Me.SecilenUrunBilgileri.ContainsKey("kur") Then
            kur = Me.SecilenUrunBilgileri("kur")
        Else
            kur = 1
        End If

        toplamTutar = Format(toplamTutar, _maximumDigitFormat) 'aralarındaki küsur farkları önlemek için

        'Yeni bir siparis eklenecekse önce MasterDB kontrol ediliyor
        Dim cHareketdb As New DbCHareket
        ' Order header: created with this line's totals if none exists for sira, otherwise updated
        ' with this line's totals.
        If cHareketdb.hareketKontrol(sira) = False Then
            'hareket yeni ekleniyor
            cHareketdb.hareketEkle(_cariKod, sira, "", 1, 0, tarih, tutar, tutarKdv, iskPara, toplamTutar, 0, DbCHareket.EvrakTipi.Siparis)
        Else
            'hareket bilgileri düzenleniyor
            cHareketdb.hareketGuncelle(sira, "", 1, 0, _cariKod, toplamTutar, iskPara, tutarKdv, tutar, -1, sira, 0)
        End If

        ' Saving an existing line number deletes the old row first, so a re-save replaces the line
        ' instead of adding a copy.
        Dim Satir_kontrol As Integer = sipdb.hareketKontrol(sira, satir)
        If Satir_kontrol > 0 Then
            'Sipariş Silinir
            sipdb.siparisSil(sira, satir)
        End If

        ' Argument order matters: the first discount slot gets iskYuzde, which is the campaign
        ' percentage or, with no campaign, the first manual discount after the shift above.
        sipdb.hareketEkle(sira, satir, tarih, skod, miktar, fiyat, iskYuzde, isk1, isk2, isk3, isk4, kdv, KampanyaId, dovizCinsi, kur, paraBfKur, tutar, tutarKdv, iskPara, toplamTutar)


        'Kampanya Kayıt edeceksek Kapanya Stonu doğrudan eklenir

        If _sipKayit = True Then

            ' Only these campaign types compute promoMik, so only they can add a free-goods line.
            If (KampanyaCode = 6 Or KampanyaCode = 7 Or KampanyaCode = 8 Or KampanyaCode = 9 Or KampanyaCode = 10 Or KampanyaCode = 11) Then

                If promoMik <> 0 Then
                    'promosyon varsa promosyon stok ekleme des promosyonCode ilk yapılacak sorgu 
                    Dim Satir_kontrol1 As Integer = sipdb.hareketKontrol(sira, satir)

                    ' promosyonStokKod returns the free item's stock code, then the value stored
                    ' as its price, then the value stored as its VAT, in that order. The free line
                    ' goes to satir + 1 with no discounts or totals.
                    Dim sprStokKod() As String = sKampanyadb.promosyonStokKod(CInt(Val(sdt.Rows(KampanyaCode1)(1))), skod)
                    sipdb.hareketEkle(sira, satir + 1, tarih, sprStokKod(0), promoMik, sprStokKod(1), 0, 0, 0, 0, Satir_kontrol1, sprStokKod(2), -1, 0, 0, 0, 0, 0, 0, 0)

                End If

            End If

            ' The flag is cleared after one save, so free-goods lines are added only on a save
            ' that follows setting _sipKayit.
            _sipKayit = False

        End If

        'textboxlar boşaltılıyor
        yeni()

    End Sub
    ''' <summary>
    ''' Bulk-save form of siparisEkle for one grid row. The quantity is used without a unit
    ''' multiplier, the currency fields are stored empty or 0, and the campaign is read by id
    ''' instead of from the combo. It ends by fetching the next line number instead of clearing the
    ''' entry fields.
    ''' </summary>
    Private Sub siparisEkle(ByVal _skod As String, ByVal _miktar As Decimal, ByVal _fiyat As Decimal, _
                            ByVal _isk1 As Decimal, ByVal _isk2 As Decimal, ByVal _isk3 As Decimal, _
                            ByVal _isk4 As Decimal, ByVal _isk5 As Decimal, ByVal _kdv As Short, ByVal kampanyaId As Integer)
        Dim iskPara, tutar, tutarKdv As Decimal  ' hesaplanacak iskonto ve toplam tutar
        Dim dovizCinsi As String   ' Döviz cinsi (Dolar, Euro,..)
        Dim kur As Decimal  ' kur değeri
        Dim paraBfKur As Decimal 'kur bilgisizken döviz bazlı fiyat
        Dim promoMik As Decimal  'promosyon miktari
        Dim tarih As String
        tarih = Cevir.DateToString(Now)
        Dim sipdb As New DbSiparis
        Dim sKampanyadb As New DbSKampanya
        Dim promosyonDt As DataTable = Nothing

        iskPara = 0

        ' Line total with no unit multiplier, unlike the parameterless overload.
        tutar = _fiyat * _miktar
        Dim KampanyaCode As Integer
        KampanyaCode = 0

        'Promosyon Bilgileri yapılıyor. burda tutar alınıyor iskonto yapılıyor
        If kampanyaId > -1 Then
            Dim kampanyaDb As New DbSKampanya
            ' Loads only the chosen campaign. Row 0 must exist, so an id with no matching row for
            ' this stock and customer throws here.
            promosyonDt = kampanyaDb.sKampanyaList(_skod, _cariKod, kampanyaId)
            KampanyaCode = promosyonDt.Rows(0)(2)
            Dim iskYuz As Decimal
            Dim iskyuzTutar As Decimal
            Dim iskPara1 As Decimal
            Dim minTutar As Decimal
            Dim kmpMinmiktar As Decimal
            Dim Minmiktar As Decimal
            '6,7,8,9,10,11 koodlu kampanyalarin kontrolu
            'Promosyon bilgileri yapılıyor
            '        1 - Tüm ürünlere yüzde indirim (yüzde)
            '      2 - Tüm ürünlere ücret indirimi (fiyat)
            '      3 - Tüm ürünlere fiyat değişimi
            '      4 - Toplam tutar geçildiğinde yüzde indirimi (tutar)(yüzde)(yüzde)
            '      5 - Toplam tutar geçildiğinde fiyat indirimi(tutar)(fiyat)
            '      6 - x adet alana promosyon (miktar)(miktarcarpi)
            '      7 - x adet alana yüzde indirim (miktar)(yüzde)(miktarCarpi)
            '      8 - Her aded ürün alana promosyon (miktar)(miktarCarpi)
            '      9 - Toplam tutar geçildiğinde x adet promosyon (tutar)(yüzde)(miktarCarpi)
            '      10 - Her ürüne promosyon (miktar)(methodcol3CarpMethodcolCarp)
            '      11 - Toplam tutar geçildiğinde promosyon (tutar)(fiyat)(miktarCarp)
            '      12 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(fiyat)
            '      13 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(fiyat)
            '      14 - Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)(fiyat)
            '      15 - x adet alana indirim (tutar)(fiyat)
            '      16 - Toplam tutar geçildiğinde indirim (tutar)(fiyat)
            '      17 - Toplam tutar geçildiğinde yüzde ve fiyat indirimi(tutar)(yüzde)(fiyat)

            Select Case KampanyaCode
                Case 1  'tüm ürünlere yüzde indirim
                    iskYuz = Val(promosyonDt.Rows(0)(4))
                    iskPara = (((_fiyat * _miktar) * iskYuz) / 100)
                Case 2  'tüm ürünlere ücret indirimi
                    iskPara = Val(promosyonDt.Rows(0)(5)) * _miktar
                Case 3  'tüm ürünlere fiyat değişimi
                    iskPara = Val(promosyonDt.Rows(0)(5))
                Case 4  'toplam tutar geçildiğinde yüzde indirimi
                    iskyuzTutar = Val(promosyonDt.Rows(0)(3))

                    If iskyuzTutar <= (_fiyat * _miktar) Then
                        iskYuz = Val(promosyonDt.Rows(0)(4))
                        iskPara = ((_fiyat * _miktar) * iskYuz) / 100
                    End If
                Case 5  'toplam tutar geçildiğinde fiyat indirimi
                    iskPara1 = Val(promosyonDt.Rows(0)(3))
                    If iskPara1 <= (_fiyat * _miktar) Then
                        iskPara = Val(promosyonDt.Rows(0)(5))
                    End If

                Case 6  ' x adet alana promosyon (+ teşhir)
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 7  ' x adet alana yüzde indirim
                    iskyuzTutar = Val(promosyonDt.Rows(0)(4))
                    iskPara = (((_fiyat * _miktar) * iskyuzTutar) / 100)
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 8  'Her aded ürün alana promosyon
                    iskPara = Val(promosyonDt.Rows(0)(5)) * _miktar
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 9  'Toplam tutar geçildiğinde x adet promosyon
                    Minmiktar = Val(promosyonDt.Rows(0)(3))
                    If (Minmiktar <= (_fiyat * _miktar)) Then
                        iskyuzTutar = Val(promosyonDt.Rows(0)(4))
                        iskPara = ((_fiyat * _miktar) * iskyuzTutar) / 100
                    End If
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 10 'Her ürüne promosyon
                    iskPara = Val(promosyonDt.Rows(0)(5))
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 11 'Toplam tutar geçildiğinde promosyon

                    Minmiktar = Val(promosyonDt.Rows(0)(3))
                    If (Minmiktar <= (_fiyat * _miktar)) Then
                        iskPara = Val(promosyonDt.Rows(0)(5))
                    End If
                    kmpMinmiktar = Val(promosyonDt.Rows(0)(6))
                    promoMik = Math.Floor(CDbl(_miktar / kmpMinmiktar)) * Val(promosyonDt.Rows(0)(7))

                Case 12
                    'Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)
                    Dim iskYuz1 As Decimal = Val(promosyonDt.Rows(0)(4))
                    iskPara = (((_fiyat * _miktar) * iskYuz1) / 100)
                    iskPara = iskPara + (Val(promosyonDt.Rows(0)(5)) * _miktar)

                Case 13
                    'Yüzde ve Ücret indirimini birlikte verir (yüzde)(tutar)
                    Dim iskYuz1 As Decimal = Val(promosyonDt.Rows(0)(4))
                    iskPara = (((_fiyat * _miktar) * iskYuz1) / 100)
                    iskPara = iskPara + Val(promosyonDt.Rows(0)(5))

                Case 14
                    'Yüzde ve Ücret indirimini birlikte verir. Tutar geçince uygular (yüzde)(tutar)(fiyat)
                    Dim iskYuz1 As Decimal = Val(promosyonDt.Rows(0)(4))
                    iskPara = (((_fiyat * _miktar) * iskYuz1) / 100)

                    Dim TutarGec As Decimal = Val(promosyonDt.Rows(0)(3))

                    If (TutarGec <= (_fiyat * _miktar)) Then
                        iskPara = iskPara + Val(promosyonDt.Rows(0)(5))
                    End If

                Case 15 'x adet alana indirim
                    iskPara = Val(promosyonDt.Rows(0)(5)) * _miktar
                    Minmiktar = Val(promosyonDt.Rows(0)(3))
                    If (Minmiktar <= (_fiyat * _miktar)) Then
                        iskYuz = Val(promosyonDt.Rows(0)(4)) 'x adet alana indirim
                        iskPara = iskPara + (((_fiyat * _miktar) * iskYuz) / 100)
                    End If

                Case 16 ' Toplam tutar geçildiğinde indirim (tutar)(fiyat)
                    iskPara = Val(promosyonDt.Rows(0)(5))
                    minTutar = Val(promosyonDt.Rows(0)(3))
                    If minTutar <= _fiyat * _miktar Then
                        iskYuz = Val(promosyonDt.Rows(0)(4))
                        iskPara = iskPara + (((_fiyat * _miktar) * iskYuz) / 100)
                    End If

                Case 17 'Toplam tutar geçildiğinde yüzde ve fiyat indirimi(tutar)(yüzde)(fiyat)

                    minTutar = Val(promosyonDt.Rows(0)(3))
                    If minTutar <= _fiyat * _miktar Then
                        iskYuz = Val(promosyonDt.Rows(0)(4))
                        iskPara = iskPara + (((_fiyat * _miktar) * iskYuz) / 100)
                    End If

                    If minTutar <= _fiyat * _miktar Then
                        iskPara = iskPara + Val(promosyonDt.Rows(0)(5))
                    End If

            End Select
        End If

        ' From here the rounding, the discount limit and the header and line writes follow the
        ' parameterless overload. The differences are the discount slots and the fixed currency
        ' values.
        tutar = Format(tutar, _maximumDigitFormat)

        iskPara = Format(iskPara, _maximumDigitFormat)

        If iskPara >= tutar Then
            iskPara = 0
            MsgBox("İskonto sipariş tutarından büyük olduğu için uygulanamıyor.")
        End If
        If tutar <> 0 Then
            ' _isk1 is replaced with the campaign percentage whenever the total is non-zero, so
            ' the value passed in takes no part in the discount amount. The chained discounts use
            ' _isk2 to _isk4.
            _isk1 = (iskPara / tutar) * 100
            _isk1 = Format(_isk1, _maximumDigitFormat)
        End If
        ' Each of the three discounts applies to the amount left after the earlier ones, as in the
        ' other overload.
        iskPara = iskPara + (((((_miktar * _fiyat) - iskPara) * _isk2) / 100))
        iskPara = iskPara + (((((_miktar * _fiyat) - iskPara) * _isk3) / 100))
        iskPara = iskPara + (((((_miktar * _fiyat) - iskPara) * _isk4) / 100))

        ' VAT on the discounted amount, using the Short VAT rate passed in.
        tutarKdv = ((tutar - iskPara) * _kdv) / 100
        tutarKdv = Format(tutarKdv, _maximumDigitFormat)
        Dim toplamTutar As Decimal = (tutar + tutarKdv) - iskPara

        ' Currency, rate and foreign-currency price are always stored empty or 0 on bulk lines.
        dovizCinsi = ""
        kur = 0
        paraBfKur = 0
        toplamTutar = Format(toplamTutar, _maximumDigitFormat)

        'Yeni bir siparis eklenecekse önce MasterDB kontrol ediliyor
        Dim cHareketdb As New DbCHareket
        ' Each bulk row creates or updates the order header with that row's own totals.
        If cHareketdb.hareketKontrol(sira) = False Then
            'hareket yeni ekleniyor
            cHareketdb.hareketEkle(_cariKod, sira, "", 1, 0, tarih, tutar, tutarKdv, iskPara, toplamTutar, 0, DbCHareket.EvrakTipi.Siparis)
        Else
            'hareket bilgileri düzenleniyor
            cHareketdb.hareketGuncelle(sira, "", 1, 0, _cariKod, toplamTutar, iskPara, tutarKdv, tutar, -1, sira, 0)
        End If

        ' An existing row at the current satir is deleted before the insert, the same replace rule
        ' as single-line saves.
        Dim Satir_kontrol As Integer = sipdb.hareketKontrol(sira, satir)
        If Satir_kontrol > 0 Then
            'Sipariş Silinir
            sipdb.siparisSil(sira, satir)
        End If

        ' _isk1 here is the campaign percentage from above when the total is non-zero. _isk5 goes
        ' into the slot that holds isk4 in the other overload.
        sipdb.hareketEkle(sira, satir, tarih, _skod, _miktar, _fiyat, _isk1, _isk2, _isk3, _isk4, _isk5, _kdv, kampanyaId, dovizCinsi, kur, paraBfKur, tutar, tutarKdv, iskPara, toplamTutar)


        'Kampanya Kayıt edeceksek Kapanya Stonu doğrudan eklenir
        If _sipKayit = True Then

            ' Free goods follow the same rule as the single-line save, under the same one-time
            ' _sipKayit flag.
            If (KampanyaCode = 6 Or KampanyaCode = 7 Or KampanyaCode = 8 Or KampanyaCode = 9 Or KampanyaCode = 10 Or KampanyaCode = 11) Then

                If promoMik <> 0 Then
                    'promosyon varsa promosyon stok ekleme des promosyonCode ilk yapılacak sorgu 
                    Dim Satir_kontrol1 As Integer = sipdb.hareketKontrol(sira, satir)

                    Dim sprStokKod() As String = sKampanyadb.promosyonStokKod(CInt(Val(promosyonDt.Rows(0)(1))), _skod)
                    sipdb.hareketEkle(sira, satir + 1, tarih, sprStokKod(0), promoMik, sprStokKod(1), 0, 0, 0, 0, Satir_kontrol1, sprStokKod(2), -1, 0, 0, 0, 0, 0, 0, 0)

                End If

            End If

            _sipKayit = False

        End If

        ' Each bulk row moves to a new line number, so the next grid row does not replace this
        ' one.
        satir = sipdb.maxSatir(sira)

    End Sub
#End Region

    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click
        ' The config default is "true", so deletion is refused only when the setting is explicitly
        ' "false".
        If Config.GetConfig.GetValue(CParams.KontrolFaturaSil, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
            Exit Sub
        End If
        ' Deletion is offered only when a line is fully loaded, with name, barcode, VAT and price
        ' filled.
        If txt_ad.Text <> "" And txt_barkod.Text <> "" And _
            txt_kdv.Text <> "" And txt_fiyat.Text <> "" Then
            Dim silCevap As String = MsgBox("Siparişi Silmek İstediğinize Emin Misiniz?", MsgBoxStyle.YesNo, "UYARI")
            If silCevap = vbYes Then
                Cursor.Current = Cursors.WaitCursor
                Dim sipdb As New DbSiparis
                ' Deletes the line at (sira, satir). Discounts, the unit multiplier Tag and
                ' SecilenUrunBilgileri are left as they were. Only the main text fields and the
                ' campaign list are cleared.
                sipdb.siparisSil(sira, satir)
                txt_ad.Text = ""
                txt_barkod.Text = ""
                txt_fiyat.Text = ""
                txt_kdv.Text = ""
                txt_miktar.Text = ""
                kampanya.Text = ""
                kampanya.Items.Clear()
                kampanya.SelectedIndex = -1
                ' After the delete, a new line number is fetched so the next save does not reuse
                ' the deleted one.
                satir = sipdb.maxSatir(sira)
                Cursor.Current = Cursors.Default
            End If


        End If

    End Sub

    Private Sub txt_miktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_miktar.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' The combo always has the "no campaign" entry, so more than one item means real
            ' campaigns exist. Enter then moves to the combo to choose one. Otherwise Enter saves
            ' directly.
            If kampanya.Items.Count > 1 Then
                kampanya.Focus()
            Else
                kaydet()
            End If
        End If
    End Sub

    Private Sub kaydet()
        If txt_barkod.Text <> "" Then
            If txt_ad.Text <> "" Then
                ' Price must parse to more than 0. The quantity is only checked for being
                ' non-empty, and its value is read later by Val.
                If txt_miktar.Text <> "" And Cevir.Parse(Of Decimal)(txt_fiyat.Text) > 0 Then
                    ' A zero order or line number skips the save without a message.
                    If (sira <> 0 And satir <> 0) Then
                        Cursor.Current = Cursors.WaitCursor()
                        siparisEkle()
                        Cursor.Current = Cursors.Default()
                    End If
                Else
                    MsgBox("Miktar ve Fiyat alanını boş geçemezsiniz")
                End If

            Else
                MsgBox("Ürün adını boş geçemezsiniz!")
            End If

        Else
            MsgBox("Barkod alanını boş geçemezsiniz!")
        End If
    End Sub

    ''' <summary>
    ''' Closing the form starts the Closing handler, which reopens the order overview.
    ''' </summary>
    Private Sub sipListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sipListe.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in the campaign combo saves the line with the selected campaign.
    ''' </summary>
    Private Sub kampanya_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles kampanya.KeyDown
        If e.KeyCode = Keys.Enter Then
            kaydet()
        End If
    End Sub

    'Toplu Seçim İşlemleri
    Private Function Liste(ByVal islem As Integer, ByVal filre As String) As DataTable
        ' islem 0 searches barcodes and 1 searches stock names. Any other value returns Nothing.
        Dim veriListe As DataTable = Nothing

        Select Case islem
            Case 0  'Barkod
                If anaGrp.SelectedIndex > 0 Then  'Ana grup secildiyse
                    ' Group filter uses the same placeholder offset as the other searches: combo
                    ' index minus 1 selects the anadt row, and column 0 of that row is the group
                    ' code.
                    veriListe = barkoddb.barkodList(filre, anadt.Rows(anaGrp.SelectedIndex - 1)(0))
                Else
                    veriListe = barkoddb.barkodList(filre, "")
                End If
            Case 1  'Stok adı
                Dim dbSTK As New DbStok()
                If anaGrp.SelectedIndex > 0 Then  'Ana grup secildiyse
                    veriListe = dbSTK.stokList(filre, anadt.Rows(anaGrp.SelectedIndex - 1)(0))
                Else
                    veriListe = dbSTK.stokList(filre, "")
                End If

        End Select

        Return veriListe
    End Function
    ''' <summary>
    ''' Loads the bulk grid. The filter box text is searched by barcode when cmbFiltre is on its
    ''' first item, otherwise by stock name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Liste1 As DataTable

        If cmbFiltre.SelectedIndex = 0 Then
            Liste1 = Liste(0, txtFilter.Text)
        Else
            Liste1 = Liste(1, txtFilter.Text)
        End If
        'Toplu Siparişte
        Liste1.Columns.Add("Satılan", GetType(Decimal))
        ' Two editable columns are added for the quantity sold and the chosen campaign.
        Liste1.Columns.Add("Kampanya", GetType(String))

        'En sona eklenen iki kolonun yeri değiştirildi
        Liste1.Columns("Satılan").SetOrdinal(3)
        ' After reordering, Satılan is column 3 and Kampanya is column 4, the indexes used by
        ' RowColChange and Button3. The list's own columns from index 3 onward move two places
        ' right.
        Liste1.Columns("Kampanya").SetOrdinal(4)

        ' Binding replaces the empty 1×1 grid set up in Load. Row 0 is then the header row, which
        ' Button3 skips.
        Me.C1FlexGrid1.DataSource = Liste1
        'Kodu ve barkod kolonu gizlendi
        C1FlexGrid1.Cols.Fixed = 0
        ' Columns 0 and 1 hold the code and barcode. They are hidden but still read: Button3 takes
        ' the stock code from column 0.
        C1FlexGrid1.Cols(0).Visible = False
        C1FlexGrid1.Cols(1).Visible = False
        'Miktar değiştirme kolonu genişletildi
        C1FlexGrid1.Cols(3).Width = 50


        ' Every column except the two added ones becomes read-only, so the user can change only
        ' the quantity and the campaign.
        For i As Integer = 0 To C1FlexGrid1.Cols.Count - 1
            If C1FlexGrid1.Cols(i).Caption = "Satılan" Or C1FlexGrid1.Cols(i).Caption = "Kampanya" Then
                Continue For
            Else
                C1FlexGrid1.Cols(i).AllowEditing = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Saves each grid row whose Satılan cell has a value above 0. Rows left empty (DBNull) or 0
    ''' are skipped. Each saved row gets the next line number through the siparisEkle overload.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim siparisKampanyaId As Integer    'Belli Siparişte yapılan kampanya Id'si
        Dim siparisMiktari As Decimal = 0   'toplam satış miktarı
        Dim siparisFiyati As Decimal = 0   'satış fiyatı
        Dim siparisKdv% = 0 'Seçili olan Kdv Oranını tutuyoruz
        siparisKampanyaId = -1 'sipariş içerisindeki kampanya id'si
        ' Starts at 1 to skip the header row.
        For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1
            Dim stokKodu As String = C1FlexGrid1(i, 0)
            If C1FlexGrid1(i, 3) IsNot DBNull.Value Then
                If C1FlexGrid1(i, 3) > 0 Then
                    siparisMiktari = C1FlexGrid1(i, 3)

                    ' An empty campaign cell, DBNull or an empty string, is saved as -1, which the
                    ' overload treats as no campaign.
                    If C1FlexGrid1(i, 4) IsNot DBNull.Value Then
                        If Not String.IsNullOrEmpty(C1FlexGrid1(i, 4)) Then
                            siparisKampanyaId = C1FlexGrid1(i, 4)
                        Else
                            siparisKampanyaId = -1
                        End If
                    Else
                        siparisKampanyaId = -1
                    End If
                    ' Columns 7 and 8 are the list's price and VAT columns after the two inserted
                    ' columns shifted them.
                    siparisFiyati = C1FlexGrid1(i, 7)
                    siparisKdv = C1FlexGrid1(i, 8)
                    ' _crIsk1 is passed as the first discount. The overload replaces that slot
                    ' with the campaign percentage when the row's total is non-zero.
                    siparisEkle(stokKodu, siparisMiktari, siparisFiyati, _crIsk1, 0, 0, 0, 0, siparisKdv, siparisKampanyaId)
                End If
            End If
        Next
        ' The message appears once after the loop, even when no row had a quantity.
        MessageBox.Show("İşlem Tamamlandı !")
    End Sub
End Class
