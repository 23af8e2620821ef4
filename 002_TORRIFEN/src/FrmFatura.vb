' Adds product lines to the open sales invoice identified by sira and seri. A product is looked up
' by barcode, by a search list or by the bulk grid, and the lookup fills price, VAT, discounts and
' the campaign combo. kaydet checks the inputs and hands them to faturaEkle, which works out the
' campaign discount, cascaded percentage discounts, VAT, withholding and line total, checks the
' risk limit, and then writes the line and any free-goods line and adjusts stock. The field satir
' is the line number that lookups, saving and deleting share: an existing line at sira/satir is
' deleted before it is written again. Quantities under mixed campaigns build up in karma_stoklar
' while the form is open, and on close they become free lines before the invoice header form is
' reopened.
Imports TORRIFEN.Functions
Imports TORRIFEN.Data

Public Class FrmFatura
    ''' <summary>
    ''' Stock code of the product in play. UrunBilgileri sets it, and the Button3 loop sets it per
    ''' grid row. kampanyaBilgileri and the single-line faturaEkle read it.
    ''' </summary>
    Private skod As String = ""
    ''' <summary>
    ''' The single-line faturaEkle reads rows of this table by combo position minus one, so it must
    ''' still hold the rows kampanyaBilgileri loaded for the same product. kampanyaListe replaces it
    ''' when the bulk grid's campaign column is entered.
    ''' </summary>
    Private sdt As DataTable        'Kampanya listeleri için kullanılan DataTable
    Public satir As Integer = 0       'Tabloda ürüne ait satır Id'si
    Public sira As Integer = 0        'Faturaya ait Id
    Public seri As String = ""          'seçili faturanın Seri'si
    ''' <summary>
    ''' Main group rows. Combo index i maps to row i - 1 because index 0 of anaGrp is the "Ana Grup
    ''' Listesi" placeholder.
    ''' </summary>
    Private anadt As New DataTable()
    ''' <summary>
    ''' Holds one row per saved line that belongs to a mixed campaign, filled in kaydet from
    ''' KarmaKapmanyaVarmi. Rows.Add maps the returned array by position, so its element order must
    ''' match the five columns created in Load. KarmaKampanyaHesapla reads it on close.
    ''' </summary>
    Private karma_stoklar As New DataTable
    Private _eski_evrak As Boolean = False
    ''' <summary>
    ''' One lookup instance is shared by barcode lookup, listing and alternative-barcode search, so
    ''' the flag copied onto it in UrunBilgileri stays set for later calls.
    ''' </summary>
    Private barkoddb As New DbBarkod()
    ''' <summary>
    ''' Copied onto barkoddb before each stock-mode barcode lookup.
    ''' </summary>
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
    ''' First turns the mixed-campaign quantities into free lines, so those lines are written before
    ''' the header form for the same sira and seri opens with EskiEvrak set and its customer data
    ''' refreshed.
    ''' </summary>
    Private Sub FrmFatura_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        KarmaKampanyaHesapla()
        Dim frmfat As New FrmFaturaAna()
        frmfat.sira = sira
        frmfat.txt_seri.Text = seri
        frmfat.EskiEvrak = True
        frmfat.Show()
        frmfat.cariGuncelle()
    End Sub

    ''' <summary>
    ''' A barcode left in _secilmisBarkod is loaded once and then cleared, so a later activation
    ''' does not load it again. Focus always ends on the barcode box, because that call follows the
    ''' txt_kdv focus unconditionally.
    ''' </summary>
    Private Sub FrmFatura_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If _secilmisBarkod <> "" Then
            UrunBilgileri(_secilmisBarkod)
            _secilmisBarkod = ""
            txt_kdv.Focus()
        End If
        txt_barkod.Focus()
    End Sub

    ''' <summary>
    '''  Stok list eranına tıklandığında kullanılacak fonksiyon
    ''' Filtre edilen kolum barkod ise ürün bilgilerini doldurur.
    ''' </summary>
    Public Function UrunBilgileri(ByVal brkod As String, Optional ByVal fiyat As Decimal = -1, Optional ByVal isk1 As Decimal = -1, Optional ByVal isk2 As Decimal = -1, Optional ByVal isk3 As Decimal = -1) As Boolean
        ' The customer default discount is set first, so it stays in the box when the barcode is
        ' not found. The found branch below always replaces it.
        txtIsk1.Text = _crIsk1
        ''Envanter olmadan ilerliyorsa ve barkod kontrolundeyse fonksiyonu kullan
        Dim arrBil As Dictionary(Of String, String) = Nothing

        ' Mode 0 uses the stock-aware lookup with the quantity-check flag. Mode 1 uses the plain
        ' barcode lookup.
        If _aracStok = 0 Then
            barkoddb.stokmiktarkontrolsuz = stokmiktarkontrolsuz

            arrBil = barkoddb.barkodBulStok(brkod)

        ElseIf _aracStok = 1 Then
            arrBil = barkoddb.barkodBul(brkod)
        End If


        ' The result is a key/value map, and the presence of "kod" marks a hit. The keys read
        ' below (ad, fiyat, kdv, tevkifat, iskonto) must then exist.
        If arrBil.ContainsKey("kod") Then
            skod = arrBil.Item("kod")
            txt_ad.Text = arrBil.Item("ad")

            ' Element 0 of the returned array is the sale-condition price. Elements 1 to 3 are the
            ' default values for the three discount boxes.
            Dim fisk As Decimal() = SatisSartiFiyati(skod, arrBil.Item("fiyat"))
            txt_fiyat.Text = fisk(0)

            txtStokKodu.Text = skod

            ' The unit coefficient of this barcode is kept in Tag. kaydet multiplies the entered
            ' quantity by it.
            txt_barkod.Tag = barkoddb.BirimKatsayi(brkod)

            txt_kdv.Text = arrBil.Item("kdv")

            txt_barkod.Text = brkod

            ' A price passed in as an argument overrides the looked-up one. Otherwise the
            ' looked-up price is only reformatted. -1 is the "not given" marker for this and the
            ' discount arguments.
            If fiyat > -1 Then
                txt_fiyat.Text = fiyat
            Else
                txt_fiyat.Text = Format(Decimal.Parse(txt_fiyat.Text), _maximumDigitFormat2)
            End If

            ' VAT-inclusive price is price × (100 + kdv) / 100. For example, 10 at kdv 18 gives
            ' 11.8.
            txtKdvDahilFiyat.Text = Format(Convert.ToDouble(Decimal.Parse(txt_fiyat.Text)) * ((100 + CDbl(arrBil.Item("kdv"))) / 100), _maximumDigitFormat2)
            txtTevkifat.Text = arrBil.Item("tevkifat")

            ' Precedence for the first discount: the argument, then the product's own iskonto if
            ' above 0, then the sale-condition default.
            If isk1 > -1 Then
                txtIsk1.Text = isk1
            ElseIf arrBil.Item("iskonto") > 0 Then
                txtIsk1.Text = arrBil.Item("iskonto")
            Else
                txtIsk1.Text = fisk(1)
            End If

            If isk2 > -1 Then
                txtIsk2.Text = isk2
            Else
                txtIsk2.Text = fisk(2)
            End If

            If isk3 > -1 Then
                txtIsk3.Text = isk3
            Else
                txtIsk3.Text = fisk(3)
            End If

            '-Kampanya bilgisi
            kampanyaBilgileri()

            Return True
        Else
            ' On a miss the product fields are blanked, but skod and the discount boxes keep their
            ' earlier values.
            txt_ad.Text = ""
            txt_fiyat.Text = ""
            txt_kdv.Text = ""
            txt_miktar.Text = String.Empty
            Return False
        End If
    End Function

    ''' <summary>
    ''' Üründe tamamlanmamış kampanya varmı kontrol eder varsa dropdowna doldurur 
    ''' </summary>
    Private Sub kampanyaBilgileri()
        ' Puts "Kampanya Yok" at index 0 and one entry per campaign row after it, so combo index i
        ' corresponds to sdt row i - 1. kaydet passes SelectedIndex - 1 on this basis.
        Dim rowIndx As Integer
        sdt = Nothing

        Dim shkt As DbShareket
        Dim tempKampanyaId As Integer

        Dim sKampanya As New DbSKampanya
        sdt = sKampanya.sKampanyaList(skod, _cariKod)

        kampanya.Items.Clear()
        kampanya.Items.Add("Kampanya Yok")
        For rowIndx = 0 To sdt.Rows.Count - 1
            kampanya.Items.Add(sdt.Rows(rowIndx).Item(0))
        Next

        kampanya.SelectedIndex = 0

        shkt = New DbShareket
        ' Gets the campaign saved on the current line (sira/satir) and preselects it. If none of
        ' the rows match, the combo stays on "Kampanya Yok".
        tempKampanyaId = shkt.hareketKampanya(sira, satir)

        Dim ii As Integer = 0
        For ii = 0 To sdt.Rows.Count - 1
            ' Column 1 holds the campaign id compared here, and column 0 holds the text shown in
            ' the combo.
            If sdt.Rows(ii).Item(1) = tempKampanyaId Then
                kampanya.SelectedIndex = ii + 1

                Exit For
            End If
        Next
        txt_miktar.Focus()
    End Sub


    ''' <summary>
    ''' Builds the DataMap for the bulk grid's campaign column: key -1 maps to "Kampanya Yok", then
    ''' one entry per row with column 0 as id and column 1 as text. A duplicate id makes
    ''' Dictionary.Add throw.
    ''' </summary>
    Private Function kampanyaListe(ByVal stokKod As String) As Dictionary(Of Integer, String)
        Dim DBKmp As DbSKampanya
        Dim rowIndx As Integer
        Dim ret As New Dictionary(Of Integer, String)

        DBKmp = New DbSKampanya
        sdt = DBKmp.KampanyaListe(stokKod, _cariKod)

        ' -1 is the value the bulk faturaEkle treats as "no campaign" (it only looks up a campaign
        ' when the id is above -1).
        ret.Add(-1, "Kampanya Yok")

        For rowIndx = 0 To sdt.Rows.Count - 1
            ret.Add(CInt(sdt.Rows(rowIndx).Item(0)), CStr(sdt.Rows(rowIndx).Item(1)))
        Next

        Return ret

    End Function

    Private Sub FrmFatura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Column order must match the array from KarmaKapmanyaVarmi, because rows are added
        ' positionally.
        karma_stoklar.Columns.Add("kampanya_id", GetType(Integer))
        karma_stoklar.Columns.Add("limit_adet", GetType(Decimal))
        karma_stoklar.Columns.Add("promosyon_adet", GetType(Decimal))
        karma_stoklar.Columns.Add("prm_stokid", GetType(Integer))
        karma_stoklar.Columns.Add("miktar", GetType(Integer))

        cmbFiltre.Items.Add("Barkod")
        cmbFiltre.Items.Add("Stok Adı")
        cmbFiltre.SelectedIndex = 0

        ' The bulk grid starts empty with one column and one row until Button2 binds a list to it.
        C1FlexGrid1.Cols.Fixed = 0
        C1FlexGrid1.Cols.Count = 1
        C1FlexGrid1.Rows.Count = 1

        Dim anagr As DbAnagrup = New DbAnagrup()
        anadt = anagr.AnaGrupList()

        anaGrp.Items.Add("Ana Grup Listesi")
        Dim i As Integer

        For i = 0 To anadt.Rows.Count - 1
            anaGrp.Items.Add(anadt.Rows(i).Item(1))
        Next
        anaGrp.SelectedIndex = 0

        ' A satir of 0 means the caller gave no line, so the form starts on the line number
        ' maxSatir returns for this invoice.
        If satir = 0 Then

            Dim shkt As DbShareket = New DbShareket()
            satir = shkt.maxSatir(sira)

        End If

        ' The config values are compared case-insensitively with "true". They can only unlock the
        ' price and discount boxes, never lock them.
        If Config.GetConfig.GetValue(CParams.faturaMiktarListele).ToLower = "true" Then
            txt_fiyat.ReadOnly = False
        End If

        If Config.GetConfig.GetValue(CParams.faturaIskontoEdit).ToLower = "true" Then
            txtIsk1.ReadOnly = False
            txtIsk2.ReadOnly = False
            txtIsk3.ReadOnly = False
        End If

        lblHaricFiyat.Text = "H.Fiyat"
        lblDahilFiyat.Text = "D.Fiyat"

    End Sub

    ''' <summary>
    ''' islem 0 lists by barcode, 1 by stock name and 2 through stokList2. When a real main group is
    ''' chosen, its id from column 0 of anadt filters the list; otherwise an empty group is passed.
    ''' </summary>
    Private Function Liste(ByVal islem As Integer, ByVal filre As String) As DataTable
        Dim dt As DataTable = Nothing
        Dim stok As DbStok

        Select Case islem
            Case 0
                If (anaGrp.SelectedIndex > 0) Then
                    dt = barkoddb.barkodList(filre, anadt.Rows(anaGrp.SelectedIndex - 1).Item(0))
                Else
                    dt = barkoddb.barkodList(filre, "")
                End If

            Case 1
                stok = New DbStok()
                If (anaGrp.SelectedIndex > 0) Then
                    dt = stok.stokList(filre, anadt.Rows(anaGrp.SelectedIndex - 1).Item(0))
                Else
                    dt = stok.stokList(filre, "")
                End If
            Case 2
                Dim stok2 As DbStok = New DbStok()
                If (anaGrp.SelectedIndex > 0) Then
                    dt = stok2.stokList2(filre, anadt.Rows(anaGrp.SelectedIndex - 1).Item(0))
                Else
                    dt = stok2.stokList2(filre, "")
                End If


        End Select

        Return dt
    End Function

    Private Sub btn_barkod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_barkod.Click

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Barcode search uses the text in the barcode box as filter.
        Dim dt As DataTable = Liste(0, txt_barkod.Text)


        ' In stock mode (_aracStok 0) a DataView hides rows whose Miktar is not above 0. initGrid
        ' still gets the table, which has the same columns.
        If _aracStok = 1 Then
            DataGrid1.DataSource = dt
        Else
            Dim dv As New DataView(dt)

            dv.RowFilter = " Miktar > 0"

            DataGrid1.DataSource = dv
        End If
        initGrid(dt)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Results are shown on tab 1, and a double-click there brings the chosen row back through
        ' UrunBilgileri.
        TabControl1.SelectedIndex = 1
        DataGrid1.Focus()

    End Sub

    Private Sub txt_barkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_barkod.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' BarkodDuzenle splits the typed text: element 0 is the barcode and element 1 the
            ' quantity written into the quantity box.
            Dim ss As String() = BarkodDuzenle(txt_barkod.Text())

            txt_miktar.Text = ss(1)
            txt_barkod.Text = ss(0)

            Dim barkod As String = txt_barkod.Text
            Dim flg As Boolean = UrunBilgileri(barkod)
            ' When the barcode is not found directly, BarcodeFind may supply another barcode,
            ' which is tried once.
            If Not flg Then
                Dim newBarcode As String = barkoddb.BarcodeFind(barkod)
                If Not String.IsNullOrEmpty(newBarcode) Then
                    UrunBilgileri(newBarcode)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' _klavye tracks whether the input panel is shown, and each click flips it and calls SipShowIM
    ''' with 1 to show or 0 to hide.
    ''' </summary>
    Private Sub BtnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKlavye.Click
        If _klavye = False Then
            _klavye = True
            SipShowIM(1)
            Exit Sub
        ElseIf _klavye = True Then
            SipShowIM(0)
            _klavye = False
        End If
    End Sub

    Private Sub btn_ad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ad.Click


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Same flow as the barcode search, but filtered by the name box through stokList.
        Dim dt As DataTable = Liste(1, txt_ad.Text)

        If _aracStok = 1 Then
            DataGrid1.DataSource = dt
        Else
            Dim dv As New DataView(dt)

            dv.RowFilter = " Miktar > 0"

            DataGrid1.DataSource = dv
        End If

        initGrid(dt)

        System.Windows.Forms.Cursor.Current = Cursors.Default

        TabControl1.SelectedIndex = 1
        DataGrid1.Focus()


    End Sub


    ''' <summary>
    ''' Builds one text column style per column of dt. "Ad" is 200 wide and titled "Stok Adı". Other
    ''' columns get 10 per character of their name, so "Miktar" is 60 wide. Positions 0, 1 and 5 are
    ''' set to width -1.
    ''' </summary>
    Private Sub initGrid(ByVal dt As DataTable)
        Dim str_list As New List(Of String)

        For i As Integer = 0 To dt.Columns.Count - 1
            str_list.Add(dt.Columns(i).ColumnName)
        Next


        Dim ts As New DataGridTableStyle
        For i As Integer = 0 To str_list.Count - 1
            Dim dgtc As New DataGridTextBoxColumn
            dgtc.MappingName = str_list.Item(i)

            If str_list.Item(i) = "Ad" Then
                dgtc.Width = 200
                dgtc.HeaderText = "Stok Adı"
            Else
                dgtc.Width = str_list.Item(i).Length * 10
                dgtc.HeaderText = str_list.Item(i)
            End If

            If i < 2 Or i = 5 Then
                dgtc.Width = -1
            End If

            ts.GridColumnStyles.Add(dgtc)
        Next

        ' Old styles are cleared first, so each search replaces the layout instead of adding a
        ' second style.
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts)


    End Sub
    ''' <summary>
    ''' Column 1 of the current row is taken as the barcode. Nothing happens when the grid is empty
    ''' or that cell is DBNull.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        If DataGrid1.VisibleRowCount > 0 Then
            If DataGrid1.Item(DataGrid1.CurrentRowIndex, 0) Is Nothing = False Then
                If DataGrid1.Item(DataGrid1.CurrentRowIndex, 1) IsNot DBNull.Value Then
                    UrunBilgileri(DataGrid1.Item(DataGrid1.CurrentRowIndex, 1))
                    TabControl1.SelectedIndex = 0
                End If
            End If
        End If

    End Sub
    Private Sub btn_yeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_yeni.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        yeni()

        System.Windows.Forms.Cursor.Current = Cursors.Default
        txt_barkod.Focus()
    End Sub

    ''' <summary>
    ''' Resets the entry to defaults (quantity 1, discounts and withholding 0, no unit coefficient)
    ''' and empties the campaign combo. It then reloads satir from maxSatir, so the next save goes
    ''' to the line number that call returns instead of the one just saved.
    ''' </summary>
    Private Sub yeni()
        txtStokKodu.Text = ""
        txt_ad.Text = ""
        txt_barkod.Text = ""
        txt_barkod.Tag = Nothing
        txt_fiyat.Text = ""
        txt_kdv.Text = ""
        txt_miktar.Text = "1"
        kampanya.Text = ""
        txtIsk1.Text = "0"
        txtIsk2.Text = "0"
        txtIsk3.Text = "0"
        txtTevkifat.Text = "0"
        txtKdvDahilFiyat.Text = ""

        kampanya.Items.Clear()
        kampanya.SelectedIndex = -1

        Dim shkt As DbShareket = New DbShareket()
        satir = shkt.maxSatir(sira)
    End Sub

    Private Sub btn_kaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_kaydet.Click
        kaydet()
    End Sub


    ''' <summary>
    ''' Returns the withheld share of a VAT amount for a withholding type, using the fractions in
    ''' the table below. Type 0, or any type not listed, gives 0. For example, VAT 18 with type 2
    ''' gives 18 / 10 × 9 = 16.2.
    ''' </summary>
    Private Function TevkifatHesapla(ByVal tutar As Decimal, ByVal tip As Integer) As Decimal
        Dim tevTutar As Decimal = 0
        '   1       2/3
        '   2       9/10
        '   3       1/2
        '   4       1/3
        '   5       1/6
        '   6       4/5

        Select Case tip
            Case 0
                tevTutar = 0
            Case 1
                tevTutar = tutar / 3 * 2
            Case 2
                tevTutar = tutar / 10 * 9
            Case 3
                tevTutar = tutar / 2
            Case 4
                tevTutar = tutar / 3
            Case 5
                tevTutar = tutar / 6
            Case 6
                tevTutar = tutar / 5 * 4
        End Select

        Return tevTutar
    End Function

    ''' <summary>
    ''' Each empty required field stops with a message. A price of 0 or below stops without one, and
    ''' a price that cannot be parsed makes Decimal.Parse throw.
    ''' </summary>
    Private Sub kaydet()
        '------- Kampanyalı ürünleri biriktirme işlemleri------------------
        If txt_barkod.Text <> "" Then
            If txt_ad.Text <> "" Then
                If txt_fiyat.Text <> "" Then
                    If Decimal.Parse(txt_fiyat.Text) > 0 Then
                        If txt_miktar.Text.Trim <> "" Then
                            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


                            Dim kampanyaDb As DbSKampanya = New DbSKampanya()
                            'Stok kisminda Kampanyalı Ürünleri kontrol et ve stokta varsa miktarı bir değere kaydetme işlemleri.
                            'Kampanya list table
                            Dim tmp As Object() = kampanyaDb.KarmaKapmanyaVarmi(txt_barkod.Text, CDec(txt_miktar.Text))
                            If tmp(0) <> -1 Then
                                karma_stoklar.Rows.Add(tmp)
                            End If

                            ' Commas become dots because Val reads only a dot as the decimal point
                            ' and stops at the first other character. Without this, "12,5" would
                            ' be read as 12.
                            If txt_fiyat.Text.IndexOf(",") <> -1 Then txt_fiyat.Text = txt_fiyat.Text.Replace(",", ".")

                            Dim fiyat As Decimal = Val(txt_fiyat.Text)
                            If txt_miktar.Text.Trim.IndexOf(",") <> -1 Then txt_miktar.Text = txt_miktar.Text.Replace(",", ".")
                            Dim miktar As Decimal = Val(txt_miktar.Text)

                            Dim isk2, isk3, isk4 As Decimal

                            isk2 = 0
                            isk3 = 0
                            isk4 = 0

                            ' The three discount boxes are shifted one name along (txtIsk1 into
                            ' isk2 and so on) because faturaEkle takes them under those names.
                            If txtIsk1.Text <> "" Then
                                isk2 = Convert.ToDecimal(txtIsk1.Text)
                            End If

                            If txtIsk2.Text <> "" Then
                                isk3 = Convert.ToDecimal(txtIsk2.Text)
                            End If

                            If txtIsk3.Text <> "" Then
                                isk4 = Convert.ToDecimal(txtIsk3.Text)
                            End If

                            Dim kdv As Decimal
                            If txt_kdv.Text.IndexOf(",") <> -1 Then txt_kdv.Text = txt_kdv.Text.Replace(",", ".")
                            kdv = Val(txt_kdv.Text)

                            Dim brmSayisi As Decimal

                            ' The stored quantity is in base units. For example, 2 entered on a
                            ' barcode with coefficient 12 is saved as 24.
                            If txt_barkod.Tag <> Nothing Then
                                brmSayisi = CDec(txt_barkod.Tag)
                                miktar = miktar * brmSayisi
                            End If

                            ' Combo index 0 ("Kampanya Yok") becomes -1, and an emptied combo (-1)
                            ' becomes -2. faturaEkle only applies a campaign for 0 and above. On
                            ' success the form is reset for the next product.
                            If faturaEkle(fiyat, miktar, isk2, isk3, isk4, Convert.ToInt32(kdv), kampanya.SelectedIndex - 1) Then
                                yeni()
                                txt_barkod.Focus()
                            End If

                            System.Windows.Forms.Cursor.Current = Cursors.Default
                        Else
                            MsgBox("Miktar alanını boş geçemezsiniz")
                        End If
                    End If
                End If
            Else
                MsgBox("Ürün adını boş geçemezsiniz!")
            End If
        Else
            MsgBox("Barkod alanını boş geçemezsiniz!")
        End If
    End Sub


    ''' <summary>
    ''' Faturaya ürün eklendiği zaman kullanılan fonksiyondur
    ''' </summary>
    Private Function faturaEkle(ByVal fiyat As Decimal, ByVal miktar As Decimal, ByVal isk2 As Decimal, ByVal isk3 As Decimal, ByVal isk4 As Decimal, ByVal kdv As Integer, ByVal kampanya As Integer) As Boolean

        Dim tutar As Decimal
        Dim myret As Boolean
        Dim iskonto As Decimal
        Dim iskontoY As Decimal
        Dim kampanyaNo As Integer

        Dim promosyon As Decimal = 0
        Dim kampanyaTipi As Integer
        Dim vergiHesaplamaMatrahi As Decimal
        Dim kampanyaIndirimi As Decimal
        Dim kdvTutar As Decimal
        Dim satirToplami As Decimal

        Dim kontrol As Integer
        Dim promosyonAdedi As Decimal

        Dim fis As Integer = 1
        Dim tpk As String = TORRIFEN.Functions.Cevir.DateToString(Now)
        Dim shkt As DbShareket = New DbShareket
        Dim kmpnya As DbSKampanya = New DbSKampanya
        Dim stokmiktarsorgu As New DbStokmiktar
        Dim indirimMiktari As Decimal = 0
        Dim bagliHareket As Decimal = 0
        Dim seriFirma As String = Config.GetConfig.GetValue(CParams.seriFirma, "")
        Dim siraNoMuhasebe As Integer = Config.GetConfig.GetValue(CParams.siraNoMuhasebe, 1)
        Dim ftrTarihi As String = Config.GetConfig.GetValue(CParams.faturaTarihiDegisebilir, TORRIFEN.Functions.Cevir.DateToString(Now))
        Dim kntrl As Boolean = True
        Dim tevkifatTutari As Decimal = 0

        Dim snfId As String
        Dim proje, tevkifatTipi As Decimal

        ' Price and quantity are cut to the digits _maximumDigitFormat allows before any amount is
        ' computed from them.
        fiyat = Format(fiyat, _maximumDigitFormat)
        miktar = Format(miktar, _maximumDigitFormat)
        vergiHesaplamaMatrahi = 0

        ' Gross line amount, for example 10 × 10 = 100.
        tutar = fiyat * miktar
        tutar = Format(tutar, _maximumDigitFormat)
        kampanyaTipi = 0

        '17.10.2013 Indirim miktarini bulmak icin eklenen kisim------------------------
        Dim kampanyaId As Integer = kampanya
        kampanyaNo = 0
        If kampanyaId >= 0 Then
            kampanyaTipi = sdt.Rows(kampanyaId).Item(2)
            kampanyaNo = sdt.Rows(kampanyaId).Item(1)
            ' Inside this Select vergiHesaplamaMatrahi builds up the campaign discount amount, and
            ' promosyon the free quantity. For type 1 with price 10, quantity 5 and 10 percent,
            ' the discount is 5.
            Select Case kampanyaTipi
                Case 1 'Miktar Orani Kadar İnd.
                    iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                    vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100
                Case 2 'Miktar Adedine Göre Sabit Miktar İndirimi
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5)) * miktar
                Case 3 'Miktar Adedine Göre Sabit Miktar İndirimi
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5))
                Case 4 'Verilen Miktar Kadar Tutara Bir Oranda İndirim
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    ' Threshold types apply the percentage only when gross is at least column 3.
                    ' For example, with threshold 200 and gross 150, no discount.
                    If iskonto <= fiyat * miktar Then
                        iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                        vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100
                    End If
                Case 5 'Verilen Miktar Kadar Tutara Sabit Miktar İndirimi
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5))
                    End If
                Case 6 'Miktara Göre Promosyon
                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    ' Free units are whole multiples of the buy count. With quantity 25, buy count
                    ' 10 and 2 free per step, floor(2.5) × 2 = 4. A buy count of 0 makes the
                    ' Decimal division throw.
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 7 'Miktar Oranı ve Promosyon
                    iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                    vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100

                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 8 'Miktar Adedine Göre Sabit Miktar İndirimi ve Promosyon
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5)) * miktar
                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 9 'Verilen Tutar Kadar Oranda ve Promosyon
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                        vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100
                    End If

                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 10 'Sabit Miktar İndirimi ve Promosyon
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5))
                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 11 'Verilen Tutar Kadar Sabit Miktar ve Promosyon
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5))
                    End If

                    promosyonAdedi = Val(sdt.Rows(kampanyaId).Item(6))
                    promosyon = Math.Floor(CDbl(miktar / promosyonAdedi)) * Val(sdt.Rows(kampanyaId).Item(7))
                Case 12 'Hem Sabit Miktar Hemde Oranda indirim "+" Islemi
                    '%
                    iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                    ' Percentage of gross plus a fixed amount per unit. For example, 5% of 100
                    ' plus 1 × 10 units gives 15.
                    vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100
                    vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(sdt.Rows(kampanyaId).Item(5)) * miktar
                Case 13 'Hem Sabit Miktar Hemde Oranda indirim "-" Islemi
                    '%
                    iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                    vergiHesaplamaMatrahi = ((fiyat * miktar) * iskontoY) / 100
                    vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(sdt.Rows(kampanyaId).Item(5))
                ' Percentage always, plus the fixed amount once gross reaches the threshold.
                Case 14 'Sabit Miktar veya +% Oranda Indirim secenegi
                    iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                    vergiHesaplamaMatrahi = (fiyat * miktar * iskontoY) / 100
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(sdt.Rows(kampanyaId).Item(5))
                    End If
                Case 15
                    ' Fixed amount per unit always, plus the percentage once gross reaches the
                    ' threshold.
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5)) * miktar
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((fiyat * miktar * iskontoY) / 100)
                    End If
                Case 16 'Hem Sabit Miktar Hemde Oranda indirim "+" Islemi
                    '%
                    vergiHesaplamaMatrahi = Val(sdt.Rows(kampanyaId).Item(5))
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((fiyat * miktar * iskontoY) / 100)
                    End If
                Case 17 'Sabit Miktar veya +% Oranda Indirim secenegi
                    ' Both the percentage and the fixed amount are added only when gross reaches
                    ' the threshold. Below it the discount stays 0.
                    iskonto = Val(sdt.Rows(kampanyaId).Item(3))
                    If iskonto <= fiyat * miktar Then
                        iskontoY = Val(sdt.Rows(kampanyaId).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((fiyat * miktar * iskontoY) / 100)
                    End If
                    If iskonto <= fiyat * miktar Then
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(sdt.Rows(kampanyaId).Item(5))
                    End If
            End Select
        End If

        ' The campaign discount is kept before rounding and capping, and later decides whether the
        ' discount slots are shifted.
        kampanyaIndirimi = vergiHesaplamaMatrahi

        vergiHesaplamaMatrahi = Format(vergiHesaplamaMatrahi, _maximumDigitFormat)

        ' A campaign discount equal to or above gross is dropped entirely. For example, a fixed 60
        ' on a gross of 50 gives 0, not a partial discount.
        If vergiHesaplamaMatrahi >= tutar Then
            vergiHesaplamaMatrahi = 0
            MsgBox("İskonto fatura tutarından büyük olduğu için uygulanamıyor.")
        End If

        ' Campaign discount as a percentage of gross: 10 on 100 gives 10. A gross of 0 skips this
        ' and leaves 0.
        If tutar <> 0 Then
            indirimMiktari = (vergiHesaplamaMatrahi / tutar) * 100
            indirimMiktari = Format(indirimMiktari, _maximumDigitFormat)
        End If

        ' Each manual discount applies to what remains after the earlier ones. For gross 100,
        ' campaign 10 and isk2 10, the total is 10 + 9 = 19. An isk3 of 5 then adds 4.05, giving
        ' 23.05.
        vergiHesaplamaMatrahi = (((miktar * fiyat) - vergiHesaplamaMatrahi) * isk2) / 100 + vergiHesaplamaMatrahi

        vergiHesaplamaMatrahi = (((miktar * fiyat) - vergiHesaplamaMatrahi) * isk3) / 100 + vergiHesaplamaMatrahi

        vergiHesaplamaMatrahi = (((miktar * fiyat) - vergiHesaplamaMatrahi) * isk4) / 100 + vergiHesaplamaMatrahi

        ' With no campaign discount the slots move left: the first manual discount is stored as
        ' indirimMiktari, the rest follow, and isk4 becomes 0.
        If kampanyaIndirimi <= 0 Then
            indirimMiktari = isk2
            isk2 = isk3
            isk3 = isk4
            isk4 = Nothing
        End If

        ' VAT is charged on the net amount. In the example, (100 - 23.05) × 18 / 100 = 13.851,
        ' then formatted.
        kdvTutar = ((tutar - vergiHesaplamaMatrahi) * kdv) / 100
        kdvTutar = Format(kdvTutar, _maximumDigitFormat)

        Dim tevkifat As Integer = 0
        ' The box holds a withholding type number. An empty box means none, and non-numeric text
        ' makes CInt throw.
        If Not String.IsNullOrEmpty(Me.txtTevkifat.Text) Then
            tevkifatTutari = TevkifatHesapla(kdvTutar, CInt(Me.txtTevkifat.Text))
            tevkifat = Convert.ToInt32(Me.txtTevkifat.Text)
        End If

        ' Line total is gross + VAT - discount. The example gives 100 + 13.85 - 23.05 = 90.80.
        satirToplami = tutar + kdvTutar - vergiHesaplamaMatrahi
        satirToplami = Format(satirToplami, _maximumDigitFormat)
        ' The line total is added before RiskLimitKontrol so the check sees the invoice including
        ' this line; it is taken back out when the check fails or the van is short.
        AktifFaturaTutari = AktifFaturaTutari + satirToplami

        If Not RiskLimitKontrol() Then
            AktifFaturaTutari = AktifFaturaTutari - satirToplami
            MsgBox("Risk Limitini aştı ! işlem iptal edildi !")
        Else
            snfId = ""
            proje = 0
            tevkifatTipi = 0
            ' A result above 0 means a line already exists at sira/satir (the line is being
            ' edited). It is deleted first so the insert below replaces it instead of adding a
            ' second line.
            kontrol = shkt.hareketKontrol(sira, satir)
            If kontrol > 0 Then
                fatura_sil()
            End If

            ' In stock mode the line is written only when the depot stock covers the quantity.
            If _aracStok = 0 Then
                Dim stokMiktar As Decimal
                stokMiktar = stokmiktarsorgu.isStokMiktar(skod, _depoKod)

                If stokMiktar >= miktar Then
                    ' Types 6 to 11 are the ones that produce free goods.
                    If kampanyaTipi = 6 Or kampanyaTipi = 7 Or kampanyaTipi = 8 Or kampanyaTipi = 9 Or kampanyaTipi = 10 Or kampanyaTipi = 11 Then
                        shkt.hareketEkle(sira, 2, fis, satir, tpk, skod, miktar, fiyat, indirimMiktari, isk2, isk3, isk4, bagliHareket, kdv, kampanyaNo, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                        ' The promotion line is written only while _fatKayit is set, and the flag
                        ' is cleared afterwards.
                        If _fatKayit Then
                            ' Element 0 is the free item's code. Elements 1 and 2 go into the
                            ' price and VAT positions of the free line.
                            Dim stkpm() As String = kmpnya.promosyonStokKod(CInt(Val(sdt.Rows(kampanyaId).Item(1))), skod)
                            Dim stokMiktarKontrol As Decimal
                            stokMiktarKontrol = stokmiktarsorgu.isStokMiktar(stkpm(0), _depoKod)
                            ' Free goods go out only when their stock is strictly above the free
                            ' quantity and that quantity is not 0.
                            If stokMiktarKontrol > promosyon And promosyon <> 0 Then
                                Dim hareketNo As Integer
                                ' The main line's movement id is passed as the free line's link,
                                ' and satir is read again. The free line is then written one after
                                ' it, with discount 100, campaign -1 and zero amounts.
                                hareketNo = shkt.hareketKontrol(sira, satir)
                                satir = shkt.maxSatir(sira)
                                shkt.hareketEkle(sira, 2, fis, satir + 1, tpk, stkpm(0), promosyon, stkpm(1), 100, 0, 0, 0, hareketNo, stkpm(2), -1, 0, 0, 0, 0, 0, 0, 0, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                                If promosyon = stokMiktarKontrol Then
                                    stokmiktarsorgu.stokMiktarSil(stkpm(0), _depoKod)
                                Else
                                    stokmiktarsorgu.stokMiktarGuncelle(stkpm(0), _depoKod, stokMiktarKontrol - promosyon)
                                End If
                            Else
                                ' When free goods cannot be given, the item line is written with
                                ' campaign number 0 and the user is told the promotion was not
                                ' applied.
                                shkt.hareketEkle(sira, 2, fis, satir, tpk, skod, miktar, fiyat, indirimMiktari, isk2, isk3, isk4, bagliHareket, kdv, 0, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                                MsgBox("Promosyon Aracınızda Bulunmamaktadır, Promosyon Kampanyası Uygulanamamıştır.")
                            End If
                            _fatKayit = False
                        End If
                    Else
                        shkt.hareketEkle(sira, 2, fis, satir, tpk, skod, miktar, fiyat, indirimMiktari, isk2, isk3, isk4, bagliHareket, kdv, kampanyaNo, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                    End If
                    ' Stock equal to the quantity deletes the depot stock row. Otherwise the stock
                    ' is reduced.
                    If stokMiktar = miktar Then
                        stokmiktarsorgu.stokMiktarSil(skod, _depoKod)
                    Else
                        ' Read again, as free goods of the item itself have just come off it.
                        stokmiktarsorgu.stokMiktarGuncelle(skod, _depoKod, stokmiktarsorgu.isStokMiktar(skod, _depoKod) - miktar)
                    End If
                    Dim car As DbCHareket = New DbCHareket
                    ' A customer movement is created only when none exists yet for this invoice,
                    ' carrying the amounts of the line being saved.
                    If car.hareketKontrol(sira) = False Then
                        car.hareketEkle(_cariKod, sira, seri, 2, fis, tpk, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, 0, DbCHareket.EvrakTipi.Satis)
                    End If

                Else
                    ' kntrl becomes False so kaydet keeps the entry on screen, and the total added
                    ' before the risk check is taken back.
                    MsgBox("Araçta Yeterince Stok Bulunmamakta")
                    kntrl = False
                    AktifFaturaTutari = AktifFaturaTutari - satirToplami
                End If
            ElseIf _aracStok = 1 Then
                ' In mode 1 there is no stock sufficiency check. The line is written first, and
                ' stock is reduced only while _fatKayit is set.
                shkt.hareketEkle(sira, 2, fis, satir, tpk, skod, miktar, fiyat, indirimMiktari, isk2, isk3, isk4, bagliHareket, kdv, kampanyaNo, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                If _fatKayit Then
                    stokmiktarsorgu.stokMiktarGuncelle(skod, _depoKod, stokmiktarsorgu.isStokMiktar(skod, _depoKod) - miktar)
                    If kampanyaTipi = 6 Or kampanyaTipi = 7 Or kampanyaTipi = 8 Or kampanyaTipi = 9 Or kampanyaTipi = 10 Or kampanyaTipi = 11 Then
                        If promosyon <> 0 Then
                            Dim stkpm() As String = kmpnya.promosyonStokKod(CInt(Val(sdt.Rows(kampanyaId).Item(1))), skod)
                            Dim hareketNo As Integer
                            hareketNo = shkt.hareketKontrol(sira, satir)
                            satir = shkt.maxSatir(sira)
                            shkt.hareketEkle(sira, 2, fis, satir + 1, tpk, stkpm(0), promosyon, stkpm(1), 100, 0, 0, 0, hareketNo, stkpm(2), -1, 0, 0, 0, 0, 0, 0, 0, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                        End If
                    End If
                    _fatKayit = False
                End If
                Dim car As DbCHareket = New DbCHareket
                If car.hareketKontrol(sira) = False Then
                    ' In this mode the customer movement is created with zero amounts.
                    car.hareketEkle(_cariKod, sira, seri, 2, fis, tpk, 0, 0, 0, 0, 0, DbCHareket.EvrakTipi.Satis)
                End If
            End If
            ' False reaches the caller when the risk limit fails (myret is never set then) or
            ' stock was short.
            myret = kntrl
        End If

        Return myret
    End Function

    ''' <summary>
    ''' Toplu seçimden faturaya ürün eklendiği zaman kullanılan fonksiyondur
    ''' </summary>
    Private Function faturaEkle(ByVal _skod As String, ByVal _miktar As Decimal, ByVal _fiyat As Decimal, ByVal _isk2 As Decimal, ByVal _isk3 As Decimal, ByVal _isk4 As Decimal, ByVal _isk5 As Decimal, ByVal _kdv As Short, ByVal kampanyaId As Integer) As Boolean

        Dim tutar As Decimal
        Dim myret As Boolean
        Dim iskonto As Decimal
        Dim iskontoY As Decimal
        Dim promosyon As Decimal = 0
        Dim kampanyaTipi As Integer
        Dim vergiHesaplamaMatrahi As Decimal
        Dim kdvTutar As Decimal
        Dim satirToplami As Decimal
        Dim kontrol As Integer
        Dim promosyonAdedi As Decimal
        Dim kampanyaTablosu As DataTable

        Dim fis As Integer = 1
        Dim tpk As String = TORRIFEN.Functions.Cevir.DateToString(Now)
        Dim shkt As DbShareket = New DbShareket
        Dim kmpnya As DbSKampanya = New DbSKampanya
        Dim stokmiktarsorgu As New DbStokmiktar
        Dim kntrl As Boolean = True
        Dim indirimMiktari As Decimal = 0
        Dim seriFirma As String = Config.GetConfig.GetValue(CParams.seriFirma, "")
        Dim siraNoMuhasebe As Integer = Config.GetConfig.GetValue(CParams.siraNoMuhasebe, 1)
        Dim ftrTarihi As String = Config.GetConfig.GetValue(CParams.faturaTarihiDegisebilir, TORRIFEN.Functions.Cevir.DateToString(Now))
        kampanyaTablosu = Nothing
        vergiHesaplamaMatrahi = 0
        Dim tevkifatTutari As Decimal = 0

        Dim snfId As String
        Dim proje, tevkifatTipi As Decimal

        tutar = _fiyat * _miktar
        tutar = Format(tutar, _maximumDigitFormat)
        kampanyaTipi = 0

        ' Only row 0 of the loaded campaign table is used, and its columns mean the same as in the
        ' single-line version.
        If kampanyaId > -1 Then
            kampanyaTablosu = New DbSKampanya().sKampanyaList(_skod, _cariKod, kampanyaId)
            kampanyaTipi = kampanyaTablosu.Rows(0).Item(2)
            Select Case kampanyaTipi
                Case 1 'Miktar Orani Kadar İnd.
                    iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                    vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100
                Case 2 'Miktar Adedine Göre Sabit Miktar İndirimi
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5)) * _miktar
                Case 3
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5))
                Case 4 'Verilen Miktar Kadar Tutara Bir Oranda İndirim
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                        vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100
                    End If
                Case 5 'Verilen Miktar Kadar Tutara Sabit Miktar İndirimi
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5))
                    End If
                Case 6 'Miktara Göre Promosyon
                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 7 'Miktar Oranı ve Promosyon
                    iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                    vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100

                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 8 'Miktar Adedine Göre Sabit Miktar İndirimi ve Promosyon
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5)) * _miktar
                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 9 'Verilen Tutar Kadar Oranda ve Promosyon
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                        vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100
                    End If

                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 10 'Sabit Miktar İndirimi ve Promosyon
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5))
                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 11 'Verilen Tutar Kadar Sabit Miktar ve Promosyon
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5))
                    End If

                    promosyonAdedi = Val(kampanyaTablosu.Rows(0).Item(6))
                    promosyon = Math.Floor(CDbl(_miktar / promosyonAdedi)) * Val(kampanyaTablosu.Rows(0).Item(7))
                Case 12 'Hem Sabit Miktar Hemde Oranda indirim "+" Islemi
                    iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                    vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100
                    vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(kampanyaTablosu.Rows(0).Item(5)) * _miktar
                Case 13 'Hem Sabit Miktar Hemde Oranda indirim "-" Islemi
                    iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                    vergiHesaplamaMatrahi = ((_fiyat * _miktar) * iskontoY) / 100
                    vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(kampanyaTablosu.Rows(0).Item(5))
                Case 14 'Sabit Miktar veya +% Oranda Indirim secenegi
                    iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                    vergiHesaplamaMatrahi = (_fiyat * _miktar * iskontoY) / 100
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(kampanyaTablosu.Rows(0).Item(5))
                    End If
                Case 15
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5)) * _miktar
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((_fiyat * _miktar * iskontoY) / 100)
                    End If
                Case 16
                    vergiHesaplamaMatrahi = Val(kampanyaTablosu.Rows(0).Item(5))
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((_fiyat * _miktar * iskontoY) / 100)
                    End If
                Case 17
                    iskonto = Val(kampanyaTablosu.Rows(0).Item(3))
                    If iskonto <= _fiyat * _miktar Then
                        iskontoY = Val(kampanyaTablosu.Rows(0).Item(4))
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + ((_fiyat * _miktar * iskontoY) / 100)
                    End If
                    If iskonto <= _fiyat * _miktar Then
                        vergiHesaplamaMatrahi = vergiHesaplamaMatrahi + Val(kampanyaTablosu.Rows(0).Item(5))
                    End If
            End Select
        End If

        ' From here the capping, percentage, cascade, VAT, withholding and total steps are the
        ' same as in the single-line version. The discounts are stored exactly as passed in.
        vergiHesaplamaMatrahi = Format(vergiHesaplamaMatrahi, _maximumDigitFormat)

        If vergiHesaplamaMatrahi >= tutar Then
            vergiHesaplamaMatrahi = 0
            MsgBox("İskonto fatura tutarından büyük olduğu için uygulanamıyor.")
        End If

        If tutar <> 0 Then
            indirimMiktari = (vergiHesaplamaMatrahi / tutar) * 100
            indirimMiktari = Format(indirimMiktari, _maximumDigitFormat)
        End If

        vergiHesaplamaMatrahi = (((_miktar * _fiyat) - vergiHesaplamaMatrahi) * _isk2) / 100 + vergiHesaplamaMatrahi

        vergiHesaplamaMatrahi = (((_miktar * _fiyat) - vergiHesaplamaMatrahi) * _isk3) / 100 + vergiHesaplamaMatrahi

        vergiHesaplamaMatrahi = (((_miktar * _fiyat) - vergiHesaplamaMatrahi) * _isk4) / 100 + vergiHesaplamaMatrahi

        kdvTutar = ((tutar - vergiHesaplamaMatrahi) * _kdv) / 100
        kdvTutar = Format(kdvTutar, _maximumDigitFormat)

        Dim tevkifat As Integer = 0
        If Not String.IsNullOrEmpty(Me.txtTevkifat.Text) Then
            ' Withholding comes from the form's box, so every grid row posted in one run gets the
            ' same type.
            tevkifatTutari = TevkifatHesapla(kdvTutar, CInt(Me.txtTevkifat.Text))
            tevkifat = Convert.ToInt32(Me.txtTevkifat.Text)
        End If

        satirToplami = tutar + kdvTutar - vergiHesaplamaMatrahi
        satirToplami = Format(satirToplami, _maximumDigitFormat)
        AktifFaturaTutari = AktifFaturaTutari + satirToplami

        If Not RiskLimitKontrol() Then
            AktifFaturaTutari = AktifFaturaTutari - satirToplami
            MsgBox("Risk Limitini aştı ! işlem iptal edildi !")
        Else
            snfId = ""
            proje = 0
            tevkifatTipi = 0
            kontrol = shkt.hareketKontrol(sira, satir)
            If kontrol > 0 Then
                fatura_sil()
            End If

            If _aracStok = 0 Then
                Dim stokMiktar As Decimal
                stokMiktar = stokmiktarsorgu.isStokMiktar(_skod, _depoKod)

                If stokMiktar >= _miktar Then
                    If kampanyaTipi = 6 Or kampanyaTipi = 7 Or kampanyaTipi = 8 Or kampanyaTipi = 9 Or kampanyaTipi = 10 Or kampanyaTipi = 11 Then
                        shkt.hareketEkle(sira, 2, fis, satir, tpk, _skod, _miktar, _fiyat, indirimMiktari, _isk2, _isk3, _isk4, _isk5, _kdv, kampanyaId, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                        ' The free-goods step also requires that a campaign table was loaded,
                        ' which only happens for an id above -1.
                        If _fatKayit And Not kampanyaTablosu Is Nothing Then
                            Dim stkpm() As String = kmpnya.promosyonStokKod(CInt(Val(kampanyaTablosu.Rows(0).Item(1))), _skod)
                            Dim stokMiktarKontrol As Decimal
                            stokMiktarKontrol = stokmiktarsorgu.isStokMiktar(stkpm(0), _depoKod)
                            If stokMiktarKontrol > promosyon And promosyon <> 0 Then
                                Dim hareketNo As Integer
                                hareketNo = shkt.hareketKontrol(sira, satir)
                                satir = shkt.maxSatir(sira)
                                shkt.hareketEkle(sira, 2, fis, satir + 1, tpk, stkpm(0), promosyon, stkpm(1), 100, 0, 0, 0, hareketNo, stkpm(2), -1, 0, 0, 0, 0, 0, 0, 0, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                                If promosyon = stokMiktarKontrol Then
                                    stokmiktarsorgu.stokMiktarSil(stkpm(0), _depoKod)
                                Else
                                    stokmiktarsorgu.stokMiktarGuncelle(stkpm(0), _depoKod, stokMiktarKontrol - promosyon)
                                End If
                            Else
                                shkt.hareketEkle(sira, 2, fis, satir, tpk, _skod, _miktar, _fiyat, indirimMiktari, _isk2, _isk3, _isk4, _isk5, _kdv, 0, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                                MsgBox("Promosyon Aracınızda Bulunmamaktadır, Promosyon Kampanyası Uygulanamamıştır.")
                            End If
                            _fatKayit = False
                        End If
                    Else
                        shkt.hareketEkle(sira, 2, fis, satir, tpk, _skod, _miktar, _fiyat, indirimMiktari, _isk2, _isk3, _isk4, _isk5, _kdv, kampanyaId, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                    End If
                    If stokMiktar = _miktar Then
                        stokmiktarsorgu.stokMiktarSil(_skod, _depoKod)
                    Else
                        stokmiktarsorgu.stokMiktarGuncelle(_skod, _depoKod, stokmiktarsorgu.isStokMiktar(_skod, _depoKod) - _miktar)
                    End If
                    Dim car As DbCHareket = New DbCHareket
                    If car.hareketKontrol(sira) = False Then
                        car.hareketEkle(_cariKod, sira, seri, 2, fis, tpk, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, 0, DbCHareket.EvrakTipi.Satis)
                    End If
                    ' After a stock-mode sale, _cariYeni receives the customer's refreshed
                    ' balance.
                    _cariYeni = car.cariBakiyeGuncelle(_cariKod)
                Else
                    MsgBox("Araçta Yeterince Stok Bulunmamakta")
                    kntrl = False
                    AktifFaturaTutari = AktifFaturaTutari - satirToplami
                End If
            ElseIf _aracStok = 1 Then
                shkt.hareketEkle(sira, 2, fis, satir, tpk, _skod, _miktar, _fiyat, indirimMiktari, _isk2, _isk3, _isk4, _isk5, _kdv, kampanyaId, snfId, proje, tevkifatTipi, tutar, kdvTutar, vergiHesaplamaMatrahi, satirToplami, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                If _fatKayit Then
                    If kampanyaTipi = 6 Or kampanyaTipi = 7 Or kampanyaTipi = 8 Or kampanyaTipi = 9 Or kampanyaTipi = 10 Or kampanyaTipi = 11 Then
                        If promosyon <> 0 Then
                            Dim stkpm() As String = kmpnya.promosyonStokKod(CInt(Val(kampanyaTablosu.Rows(0).Item(1))), _skod)
                            Dim hareketNo As Integer
                            hareketNo = shkt.hareketKontrol(sira, satir)
                            satir = shkt.maxSatir(sira)
                            shkt.hareketEkle(sira, 2, fis, satir + 1, tpk, stkpm(0), promosyon, stkpm(1), 100, 0, 0, 0, hareketNo, stkpm(2), -1, 0, 0, 0, 0, 0, 0, 0, _depoKod, "", seriFirma, siraNoMuhasebe, CDate(ftrTarihi), tevkifat, tevkifatTutari, 0)
                        End If
                    End If
                    _fatKayit = False
                End If
                Dim car As DbCHareket = New DbCHareket
                If car.hareketKontrol(sira) = False Then
                    car.hareketEkle(_cariKod, sira, seri, 2, fis, tpk, 0, 0, 0, 0, 0, DbCHareket.EvrakTipi.Satis)
                End If
            End If
            ' satir is moved on after each posting. Otherwise the next grid row would find this
            ' line in the hareketKontrol check at the start and delete it.
            satir = shkt.maxSatir(sira)
            myret = kntrl
        End If

        Return myret
    End Function

    Private Sub btn_sil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_sil.Click
        ' Deletion is refused only when the yonetici setting is "false". If the setting is absent
        ' it defaults to "true".
        If Config.GetConfig.GetValue(CParams.yonetici, "true").ToLower = "false" Then
            MsgBox("Yetkiniz Yok !")
        Else
            ' Needs an invoice and a line number, and a loaded product (barcode and VAT filled),
            ' before it deletes.
            If sira <> 0 And satir <> 0 Then
                If txt_kdv.Text <> "" And txt_barkod.Text <> "" Then
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    fatura_sil()
                    yeni()
                    txt_barkod.Focus()
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' When a line exists at sira/satir, bedelsizKontrol runs with its movement id before the line
    ''' is deleted by invoice and line number.
    ''' </summary>
    Private Sub fatura_sil()

        Dim sh As DbShareket = New DbShareket()
        Dim hr As Integer = sh.hareketKontrol(sira, satir)
        If hr > 0 Then
            sh.bedelsizKontrol(hr)
        End If
        sh.hareketSil(sira, satir)

    End Sub

    Private Sub fatListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fatListe.Click
        ' Closing runs the Closing handler, which writes the mixed-campaign free lines and opens
        ' the header form.
        Me.Close()
    End Sub

    Private Sub txt_ad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_ad.KeyDown
        If e.KeyCode = Keys.Enter Then
            txt_miktar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' In continuous mode, an empty quantity becomes 1, and a product with no campaigns (only
    ''' "Kampanya Yok" in the combo) is saved as soon as the quantity box gets focus. Otherwise the
    ''' text is selected for overwriting.
    ''' </summary>
    Private Sub txt_miktar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_miktar.GotFocus
        If chkSurekli.Checked Then
            If String.IsNullOrEmpty(txt_miktar.Text) Then
                txt_miktar.Text = 1
            End If

            If kampanya.Items.Count = 1 Then
                kaydet()
            End If

        Else
            txt_miktar.SelectAll()
        End If

    End Sub

    Private Sub txt_miktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_miktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' When the product has campaigns, Enter moves to the campaign combo so one can be
            ' chosen first. Otherwise it saves.
            If kampanya.Items.Count > 1 Then
                kampanya.Focus()
            Else
                kaydet()
            End If
        End If
    End Sub

    Private Sub kampanya_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles kampanya.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Saves with the campaign currently selected.
            kaydet()
        End If
    End Sub

    ''' <summary>
    ''' Merges karma_stoklar rows by kampanya_id, adding their miktar values. Each campaign whose
    ''' total reaches limit_adet gets a free line of floor(total / limit_adet) × promosyon_adet. For
    ''' example, total 25, limit 10 and 3 free give 6.
    ''' </summary>
    Private Sub KarmaKampanyaHesapla()
        Dim _tmp_limit_adet As Decimal 'Limit Adeti
        Dim _tmp_prm_adet As Decimal 'Stok Kampanyasi icin verilecek miktar
        Dim _tmp_prm_stokid As Integer
        Dim _tmp_prm_stokKod As String
        Dim _tmp_prm_fiyat As Decimal
        Dim _tmp_prm_kdv As Integer
        Dim _tmp_miktar As Decimal
        Dim promosyonAdediFatura As Integer

        Dim _dt As DataTable = New DataTable()

        _dt.Columns.Add("kampanya_id", GetType(Integer))
        _dt.Columns.Add("limit_adet", GetType(Decimal))
        _dt.Columns.Add("promosyon_adet", GetType(Decimal))
        _dt.Columns.Add("prm_stokid", GetType(Integer))
        _dt.Columns.Add("miktar", GetType(Integer))

        ' -1 means the campaign is not yet in _dt. It is set back after each merge so the next row
        ' searches afresh.
        Dim pos As Integer = -1
        'Miktarların toplanması işlemi
        For idx As Integer = 0 To karma_stoklar.Rows.Count - 1
            For j As Integer = 0 To _dt.Rows.Count - 1
                If _dt.Rows(j).Item(0) = karma_stoklar.Rows(idx).Item(0) Then
                    pos = j
                    Exit For
                End If
            Next

            If pos = -1 Then
                _dt.Rows.Add(karma_stoklar.Rows(idx).Item(0), karma_stoklar.Rows(idx).Item(1), karma_stoklar.Rows(idx).Item(2), karma_stoklar.Rows(idx).Item(3), karma_stoklar.Rows(idx).Item(4))
            Else
                ' For a repeated campaign, the other fields take the latest row's values and only
                ' miktar is added up.
                _dt.Rows(pos).Item(0) = karma_stoklar.Rows(idx).Item(0)
                _dt.Rows(pos).Item(1) = karma_stoklar.Rows(idx).Item(1)
                _dt.Rows(pos).Item(2) = karma_stoklar.Rows(idx).Item(2)
                _dt.Rows(pos).Item(3) = karma_stoklar.Rows(idx).Item(3)
                _dt.Rows(pos).Item(4) = Decimal.Add(Decimal.Parse(_dt.Rows(pos).Item(4)), Decimal.Parse(karma_stoklar.Rows(idx).Item(4)))

                pos = -1
            End If
        Next

        _tmp_prm_adet = 0
        _tmp_limit_adet = 0
        _tmp_miktar = 0
        Dim shkt As DbShareket = New DbShareket
        Dim ii As Integer = 1
        ' The timestamp string goes in the slot where faturaEkle passes tpk.
        Dim sira_id As String = TORRIFEN.Functions.Cevir.DateToString(Now)
        Dim DataBaseKmp As DbSKampanya = New DbSKampanya()

        _tmp_prm_stokKod = ""
        _tmp_prm_fiyat = 0
        _tmp_prm_stokid = -1
        _tmp_prm_kdv = 0
        promosyonAdediFatura = 0

        Dim _tmp_seriFirma As String = Config.GetConfig.GetValue(CParams.seriFirma, "")
        Dim _tmp_siraNoMuhasebe As Integer = Config.GetConfig.GetValue(CParams.siraNoMuhasebe, 1)
        Dim _tmp_ftrTarihi As String = Config.GetConfig.GetValue(CParams.faturaTarihiDegisebilir, TORRIFEN.Functions.Cevir.DateToString(Now))

        For i As Integer = 0 To _dt.Rows.Count - 1
            _tmp_miktar = _dt.Rows(i).Item("miktar")
            _tmp_limit_adet = _dt.Rows(i).Item("limit_adet")
            _tmp_prm_adet = _dt.Rows(i).Item("promosyon_adet")
            _tmp_prm_stokid = _dt.Rows(i).Item("prm_stokid")

            ' Element 0 is the free item's code, 1 its price and 2 its VAT, all looked up by the
            ' stored stock id.
            Dim stockBilgileri() As Object = DataBaseKmp.StokBilgileri(_tmp_prm_stokid)
            _tmp_prm_stokKod = stockBilgileri(0)
            _tmp_prm_fiyat = stockBilgileri(1)
            _tmp_prm_kdv = stockBilgileri(2)

            If _tmp_miktar >= _tmp_limit_adet And _tmp_prm_stokKod <> -1 Then
                ' Each free line takes the next number after the current satir.
                satir = satir + 1

                promosyonAdediFatura = Math.Floor(CDbl(_tmp_miktar / _tmp_limit_adet))
                ' The product is rounded by Convert.ToInt32, which rounds halves to even. For
                ' example, 2 × 1.25 = 2.5 gives 2.
                promosyonAdediFatura = Convert.ToInt32(promosyonAdediFatura * _tmp_prm_adet)

                ' Free line: discount 100, VAT amount 0, price × quantity in the amount and
                ' discount slots, and 0 as line total.
                shkt.hareketEkle(sira, 2, ii, satir, sira_id, _tmp_prm_stokKod, promosyonAdediFatura, _tmp_prm_fiyat, 100, 0, 0, 0, 0, _tmp_prm_kdv, 0, "", 0, 0, _tmp_prm_fiyat * promosyonAdediFatura, 0, _tmp_prm_fiyat * promosyonAdediFatura, 0, _depoKod, "", _tmp_seriFirma, _tmp_siraNoMuhasebe, CDate(_tmp_ftrTarihi), 0, 0, 0)
            End If
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Opens the inventory dialog as a barcode search preset with the current barcode text.
        Dim envanter As New frmEnvanter
        envanter.Filtre = txt_barkod.Text
        envanter.AramaSekli = frmEnvanter.AramaTipi.Barkod
        envanter.ShowDialog()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dt As DataTable

        ' Index 0 of cmbFiltre ("Barkod") lists by barcode, and the other entry lists by name.
        If cmbFiltre.SelectedIndex = 0 Then
            dt = Liste(0, txtFilter.Text)
        Else
            dt = Liste(1, txtFilter.Text)
        End If

        ' The editable columns Satılan and Kampanya are put at positions 3 and 4. Button3 reads
        ' cells by position (0, 3, 4, 7, 8), so changing these ordinals or the list's columns
        ' changes what it posts.
        dt.Columns.Add("Satılan", GetType(Decimal))
        dt.Columns.Add("Kampanya", GetType(String))
        dt.Columns("Satılan").SetOrdinal(3)
        dt.Columns("Kampanya").SetOrdinal(4)

        C1FlexGrid1.DataSource = dt
        C1FlexGrid1.Cols.Fixed = 0

        ' Columns 0 and 1 are hidden, and every column except Satılan and Kampanya is read-only.
        C1FlexGrid1.Cols(0).Visible = False
        C1FlexGrid1.Cols(1).Visible = False
        C1FlexGrid1.Cols(3).Width = 50

        For i As Integer = 0 To C1FlexGrid1.Cols.Count - 1
            If C1FlexGrid1.Cols(i).Caption = "Satılan" Or C1FlexGrid1.Cols(i).Caption = "Kampanya" Then
                Continue For
            End If
            C1FlexGrid1.Cols(i).AllowEditing = False
        Next
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim kampanyaId As Integer
        Dim stkAdet As Decimal = 0
        Dim stkFiyat As Decimal = 0
        Dim stkKdv As Integer = 0

        kampanyaId = -1
        ' The loop starts at row 1, passing over row 0. Rows with Satılan empty or 0 are skipped.
        For i As Integer = 1 To C1FlexGrid1.Rows.Count - 1
            skod = C1FlexGrid1.Item(i, 0)
            If C1FlexGrid1.Item(i, 3) IsNot DBNull.Value Then
                If C1FlexGrid1.Item(i, 3) > 0 Then
                    stkAdet = C1FlexGrid1.Item(i, 3)
                    If C1FlexGrid1.Item(i, 4) IsNot DBNull.Value Then
                        If String.IsNullOrEmpty(C1FlexGrid1.Item(i, 4)) = False Then
                            ' The Kampanya cell holds the DataMap key, so a chosen campaign gives
                            ' its id and "Kampanya Yok" gives -1. An empty cell also becomes -1.
                            kampanyaId = C1FlexGrid1.Item(i, 4)
                        Else
                            kampanyaId = -1
                        End If
                    Else
                        kampanyaId = -1
                    End If

                    stkFiyat = C1FlexGrid1.Item(i, 7)
                    stkKdv = C1FlexGrid1.Item(i, 8)

                    ' Each selected row is posted with the customer default discount as the first
                    ' discount. The completion message shows after the loop whatever each call
                    ' returned.
                    faturaEkle(skod, stkAdet, stkFiyat, _crIsk1, 0, 0, 0, CShort(stkKdv), kampanyaId)

                End If
            End If
        Next

        MessageBox.Show("İşlem Tamamlandı !")
    End Sub

    Private Sub C1FlexGrid1_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.RowColChange
        ' On entering the campaign column, its DataMap is rebuilt for the stock code in column 0
        ' of the current row, so the dropdown offers that product's campaigns. This also replaces
        ' sdt.
        If C1FlexGrid1.Col = 4 Then
            C1FlexGrid1.Cols(4).DataMap = kampanyaListe(C1FlexGrid1.Item(C1FlexGrid1.Row, 0))
        End If
    End Sub

    Private Sub txt_miktar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_miktar.TextChanged
        ' Quantity is kept to five characters, so "123456" becomes "12345".
        If txt_miktar.Text.Length > 5 Then
            txt_miktar.Text = txt_miktar.Text.Substring(0, 5)
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Searches by the stock code box through stokList2, with the same stock-mode filter and
        ' grid layout as the other searches.
        Dim dt As DataTable = Liste(2, txtStokKodu.Text)

        If _aracStok = 1 Then
            DataGrid1.DataSource = dt
        Else
            Dim dv As New DataView(dt)

            dv.RowFilter = " Miktar > 0"

            DataGrid1.DataSource = dv
        End If
        initGrid(dt)

        System.Windows.Forms.Cursor.Current = Cursors.Default
        TabControl1.SelectedIndex = 1
        DataGrid1.Focus()
    End Sub

    Private Sub txt_fiyat_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_fiyat.KeyDown
        ' Enter on the price moves to the quantity box, as Enter on the name does.
        If e.KeyCode = Keys.Enter Then
            txt_miktar.Focus()
        End If
    End Sub

End Class
