Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports Xunit

''' <summary>
''' The sales invoice (FrmFaturaListe → frmBelgeGiris → FrmFatura → FrmFaturaAna) through the forms'
''' own handlers, on a TORRIFEN.sdf made by the program's start with a van's few rows. A timer answers
''' the document dialog and every message box (Yes to a question) and keeps the messages' text.
''' </summary>
<Collection("Factory")>
Public Class FaturaTests
    Implements IDisposable

    Private ReadOnly klasor As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)
    Private ReadOnly ayarlar As Dictionary(Of String, String) = ConfigDegerleri()
    Private ReadOnly eskiAyarlar As New Dictionary(Of String, String)(ayarlar)
    Private ReadOnly mesajlar As New List(Of String)
    Private ReadOnly cevapci As New Timer With {.Interval = 50}
    Private ReadOnly eskiLog As String = Logging.GetLog.LogFile

    Public Sub New()
        File.Delete(Path.Combine(klasor, "TORRIFEN.sdf"))
        Baslat()
        For Each sql As String In {"INSERT INTO WT_SATICI VALUES (1, 'P1', 'Ali', '34 ABC 01')", "INSERT INTO WT_DEPO VALUES (2, 'D2', 'Arac')",
                "INSERT INTO WT_CARI (cr_id, cr_kod, cr_ad, cr_eski_bakiye, cr_anlik_bakiye) VALUES (5, 'C1', 'Cinar Gida', 1000, 0)",
                "INSERT INTO WT_ANAGRUP VALUES (1, 'ICE', 'Icecek'), (2, 'GDA', 'Gida')",
                "INSERT INTO WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv, stk_fiyat, stk_anagrup_id, stk_tevkifat) VALUES (1, 'S1', 'Cay', 18, 50, 1, 2), (2, 'S2', 'Peynir', 8, 120, 2, 0), (3, 'S3', 'Su', 18, 4, 1, 0), (4, 'S4', 'Kola', 18, 10, 1, 0)",
                "INSERT INTO WT_BARKOD VALUES ('8690001', 1, 1), ('2712345', 2, 1), ('2812345', 3, 1), ('8690004', 4, 1)",
                "INSERT INTO WT_STOKMIKTAR VALUES (1, 2, 20), (2, 2, 5.5), (3, 2, 100), (4, 2, 1000)"}
            Factory.Nesne.ExecQuery(sql)
        Next
        Config.GetConfig.Add(CParams.PlasiyerNo, "P1") : Config.GetConfig.Add(CParams.Depo, "D2") : Config.GetConfig.Add(CParams.AracStok, "Evet")
        File.WriteAllLines(Path.Combine(klasor, "ayarlar.ini"), {"[AGIRLIKLI]", "bayrak:27", "urun:7", "miktar:5", "[ADETLI]", "bayrak:28", "urun:7", "miktar:5"})
        MdlMain.BarkodTipleri.Clear()
        Baslat()
        MdlMain._cariKod = "C1" : MdlMain._cariAd = "Cinar Gida" : MdlMain._cariAdres = "Moda" : MdlMain._cariAdresNo = 1
        Logging.GetLog.LogFile = Path.Combine(Path.GetTempPath(), "FaturaTests.log")   ' an error shows as a message
        AddHandler cevapci.Tick, AddressOf Cevapla
        cevapci.Start()
    End Sub

    ''' <summary>
    ''' Leaves Config, the MdlMain globals and the folder as the test found them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        cevapci.Dispose()
        Logging.GetLog.LogFile = eskiLog
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not TypeOf f Is FrmAnaMenu Then f.Dispose()
        Next
        ayarlar.Clear()
        For Each a In eskiAyarlar : ayarlar.Add(a.Key, a.Value) : Next
        For Each dosya As String In {"ayarlar.ini", "FATURATEST.HED", "FATURATEST.DES"}
            File.Delete(Path.Combine(klasor, dosya))
        Next
        MdlMain.InitSettings()
        MdlMain.BarkodTipleri.Clear()
        MdlMain._cariKod = "" : MdlMain._cariAd = "" : MdlMain._cariAdres = "" : MdlMain._cariAdresNo = -1
        MdlMain._crRiskLimiti = 0 : MdlMain.AktifFaturaTutari = 0 : MdlMain.AktifFaturaOrjinalTutari = 0 : MdlMain._fatKayit = False
    End Sub

    Private Shared Function ConfigDegerleri() As Dictionary(Of String, String)
        Return GetType(Config).GetField("values", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Config.GetConfig)
    End Function

    Private Shared Sub Baslat()
        Using f As New FrmAnaMenu
            Cagir(f, "FrmAnaMenu_Load", f, EventArgs.Empty)
        End Using
    End Sub

    Private Shared Function Cagir(ByVal nesne As Object, ByVal ad As String, ByVal ParamArray args As Object()) As Object
        Return nesne.GetType.GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(nesne, args)
    End Function

    Private Shared Function Acik(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Function Deger(Of T)(ByVal sql As String) As T
        Return Factory.Nesne.ExecScalar(Of T)(sql)
    End Function

    ''' <summary>
    ''' The salesman's document dialog (series F, number 7, 1 December, document B-12) and the
    ''' message boxes.
    ''' </summary>
    Private Sub Cevapla(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmBelgeGiris AndAlso f.Tag Is Nothing Then
                Dim b As frmBelgeGiris = f
                b.Tag = True
                b.dteTarih.Value = New Date(2026, 12, 1) : b.txtSeri.Text = "F" : b.txtSira.Text = "7" : b.txtBelgeno.Text = "B-12"
                Cagir(b, "PictureBox1_Click", b, EventArgs.Empty)
            ElseIf f.GetType.Name = "MessageBoxForm" AndAlso f.Tag Is Nothing Then
                f.Tag = True
                Dim metin As String = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                mesajlar.Add(metin)
                f.DialogResult = If(metin.EndsWith("?"), DialogResult.Yes, DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans a barcode (Enter in the barcode box) and saves the line with the quantity and the
    ''' campaign, if given.
    ''' </summary>
    Private Shared Sub Satir(ByVal fatura As FrmFatura, ByVal barkod As String, Optional ByVal miktar As String = Nothing, Optional ByVal kampanya As String = Nothing)
        fatura.txt_barkod.Text = barkod
        Cagir(fatura, "txt_barkod_KeyDown", fatura.txt_barkod, New KeyEventArgs(Keys.Enter))
        If miktar IsNot Nothing Then fatura.txt_miktar.Text = miktar
        If kampanya IsNot Nothing Then fatura.kampanya.SelectedIndex = fatura.kampanya.Items.IndexOf(kampanya)
        fatura.btn_kaydet.PerformClick()
    End Sub

    ''' <summary>
    ''' List → Yeni → the dialog → FrmFatura, where lines are added; Fatura Listesi → FrmFaturaAna.
    ''' </summary>
    Private Function YeniFatura(ByVal satirlar As Action(Of FrmFatura)) As FrmFaturaAna
        Dim liste As New FrmFaturaListe
        liste.Show()
        liste.btn_yeni.PerformClick()
        Dim fatura As FrmFatura = Acik(Of FrmFatura)()
        satirlar(fatura)
        fatura.fatListe.PerformClick()
        Return Acik(Of FrmFaturaAna)()
    End Function

    <Fact>
    Public Sub InvoiceFromTheListSavesHeaderLinesStockAndBalanceAndItsDeletionGivesTheStockBack()
        ' 1 of S1 for each kilo of S2 goes onto a deposit balance of 1,5.
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKDEPOZITO VALUES (2, 1, 1, 1)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_CARISTOKMIKTAR (csm_cari_id, csm_stok_id, csm_verilen, csm_alinan, cms_kalan) VALUES (5, 1, 1.5, 0, 1.5)")
        Dim ana As FrmFaturaAna = YeniFatura(Sub(f)
                                                 Satir(f, "281234500012")   ' counted: 12 of S3 at 4, VAT 18
                                                 Satir(f, "271234505500")   ' weighed: all 5,5 kg of S2 at 120, VAT 8
                                             End Sub)
        Assert.Equal("769,44", ana.txt_genel.Text)
        ana.btn_kaydet.PerformClick()

        ' The header carries the dialog's series, number, date and document number.
        Assert.Equal("5|2|1|F|7|2026-12-01|B-12|708.0|61.44|769.44", Deger(Of String)("SELECT char_cr_id || '|' || char_cins || '|' || char_tip || '|' || char_evr_seri || '|' || char_evr_sira || '|' || date(char_tarih) || '|' || char_belgeno || '|' || char_ara_tutar || '|' || char_kdv_tutar || '|' || char_meblag FROM WT_CHAREKET"))
        Assert.Equal("3:12.0|2:5.5|1:5.5", Deger(Of String)("SELECT GROUP_CONCAT(shar_stk_id || ':' || shar_stk_miktar, '|') FROM WT_SHAREKET WHERE shar_cins = 2 AND shar_tip = 1"))
        Assert.Equal("0.0|88.0", Deger(Of String)("SELECT GROUP_CONCAT(sm_miktar, '|') FROM WT_STOKMIKTAR WHERE sm_stok_id IN (2, 3)"))
        Assert.Equal(1769.44D, Deger(Of Decimal)("SELECT cr_anlik_bakiye FROM WT_CARI"))
        Assert.Empty(mesajlar)

        Dim liste As FrmFaturaListe = Acik(Of FrmFaturaListe)()
        liste.C1FlexGrid1.Row = 1
        liste.btn_sil.PerformClick()
        Assert.Equal({"Silmek İstediğinize Emin Misiniz?"}, mesajlar)
        Assert.Equal(0, Deger(Of Integer)("SELECT (SELECT COUNT(*) FROM WT_SHAREKET) + (SELECT COUNT(*) FROM WT_CHAREKET) + (SELECT COUNT(*) FROM WT_FATURABARKOD)"))
        ' Summed in SQL, so a quantity written back as text ("5,5") would not add up.
        Assert.Equal(105.5D, Deger(Of Decimal)("SELECT SUM(sm_miktar) FROM WT_STOKMIKTAR WHERE sm_stok_id IN (2, 3)"))
        Assert.Equal(1000D, Deger(Of Decimal)("SELECT cr_anlik_bakiye FROM WT_CARI"))
        Assert.Equal("1.5|1.5", Deger(Of String)("SELECT csm_verilen || '|' || cms_kalan FROM WT_CARISTOKMIKTAR"))
    End Sub

    <Fact>
    Public Sub CampaignTypesGiveTheirDiscountAndFreeGoods()
        ' Every campaign: limit 100, 10 %, 5 off, 1 free for each 5; the line is 12 of S4 at 10.
        Dim beklenen As New Dictionary(Of Integer, Decimal()) From {
            {1, {12, 0}}, {2, {60, 0}}, {3, {5, 0}}, {4, {12, 0}}, {5, {5, 0}}, {6, {0, 2}}, {7, {12, 2}}, {8, {60, 2}}, {9, {12, 2}},
            {10, {5, 2}}, {11, {5, 2}}, {12, {72, 0}}, {13, {17, 0}}, {14, {17, 0}}, {15, {72, 0}}, {16, {17, 0}}, {17, {17, 0}},
            {24, {0, 0}}, {26, {5, 0}}, {30, {0, 0}}}
        For Each k In beklenen
            ' 24: type 4 below its limit of 200; 26: type 16 below it; 30: type 3 taking 500 off 120.
            Dim cesit As Integer = If(k.Key = 24, 4, If(k.Key = 26, 16, If(k.Key = 30, 3, k.Key)))
            Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_KAMPANYA VALUES ({0}, 'K{0}', {1}, 10, {2}, {3}, 5, 1)", k.Key, cesit, If(k.Key = 30, 500, 5), If(k.Key < 24, 100, 200)))
            Factory.Nesne.ExecQuery(String.Format("INSERT INTO WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_prm_stk_id, sk_cr_id) VALUES ({0}, 4, 3, 5)", k.Key))
        Next
        Dim fatura As New FrmFatura With {.sira = New DbCHareket().maxSira()}
        fatura.Show()
        For Each k In beklenen
            Satir(fatura, "8690004", "12", "K" & k.Key)
            Dim satirId As String = String.Format("(SELECT shar_id FROM WT_SHAREKET WHERE shar_sk_id = {0})", k.Key)
            Assert.Equal(k.Value(0), Deger(Of Decimal)("SELECT shar_isk_tutar FROM WT_SHAREKET WHERE shar_id = " & satirId))
            Assert.Equal(k.Value(1), Deger(Of Decimal)("SELECT COALESCE(SUM(shar_stk_miktar), 0) FROM WT_SHAREKET WHERE shar_stk_id = 3 AND shar_sk_id = -1 AND shar_isk5 = " & satirId))
        Next
        Assert.Equal({"İskonto fatura tutarından büyük olduğu için uygulanamıyor."}, mesajlar)
        Assert.Equal(100D - 6 * 2, Deger(Of Decimal)("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id = 3"))

        ' An invoice without lines has nothing to take off.
        Using bos As New FrmFaturaAna With {.sira = fatura.sira + 1}
            bos.Show()
            bos.btn_cikar.PerformClick()
        End Using

        ' Taking the type 6 line off the invoice takes its free goods too, and both stocks come back.
        Dim ana As New FrmFaturaAna With {.sira = fatura.sira}
        ana.Show()
        ana.ExGridView1.CurrentRowIndex = 5
        ana.btn_cikar.PerformClick()
        Assert.Equal("90.0|772.0", Deger(Of String)("SELECT GROUP_CONCAT(sm_miktar, '|') FROM WT_STOKMIKTAR WHERE sm_stok_id IN (3, 4)"))

        ' Free goods of the item sold: both the line and its free goods come off its stock.
        Factory.Nesne.ExecQuery("INSERT INTO WT_KAMPANYA VALUES (31, 'K31', 6, 10, 5, 100, 5, 1)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_prm_stk_id, sk_cr_id) VALUES (31, 4, 4, 5)")
        Satir(fatura, "8690004", "12", "K31")
        Assert.Equal(772D - 12 - 2, Deger(Of Decimal)("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id = 4"))

        ' A deposit item, 2 of S3 for each S4: the customer's first deposit balance holds 24.
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKDEPOZITO VALUES (4, 3, 2, 1)")
        Satir(fatura, "8690004", "12")
        Assert.Equal("24.0|0.0|24.0", Deger(Of String)("SELECT csm_verilen || '|' || csm_alinan || '|' || cms_kalan FROM WT_CARISTOKMIKTAR"))
        ' 1 of S1 for each kilo of S2: 2,5 kg start a deposit line of 2,5, and 3 kg more make it 5,5.
        ' Taking the 3 kg line off leaves 2,5 on the line and on the customer's balance.
        Const Depozito As String = "SELECT shar_stk_miktar || '|' || cms_kalan FROM WT_SHAREKET, WT_CARISTOKMIKTAR WHERE shar_stk_id = 1 AND csm_stok_id = 1"
        Dim cikar = Function(sondan As Integer) As String
                        Using form As New FrmFaturaAna With {.sira = fatura.sira}
                            form.Show()
                            form.ExGridView1.CurrentRowIndex = form.ExGridView1.RowCount - sondan
                            form.btn_cikar.PerformClick()
                        End Using
                        Return Deger(Of String)(Depozito)
                    End Function
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKDEPOZITO VALUES (2, 1, 1, 1)")
        Satir(fatura, "271234502500")
        Assert.Equal(2.5D, Deger(Of Decimal)("SELECT shar_stk_miktar FROM WT_SHAREKET WHERE shar_stk_id = 1"))
        Satir(fatura, "271234503000")
        Assert.Equal("2.5|2.5", cikar(1))
        ' 5 of S4 with K32 give 1 kg of S2 free, whose deposit makes the line 3,5; taking the S4 line off
        ' takes the free goods and their deposit back off the line and the balance.
        Factory.Nesne.ExecQuery("INSERT INTO WT_KAMPANYA VALUES (32, 'K32', 6, 10, 5, 100, 5, 1)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_prm_stk_id, sk_cr_id) VALUES (32, 4, 2, 5)")
        Satir(fatura, "8690004", "5", "K32")
        Assert.Equal("3.5|3.5", Deger(Of String)(Depozito))
        Assert.Equal("2.5|2.5", cikar(2))
    End Sub

    <Fact>
    Public Sub DiscountsCascadeVatAndWithholdingAreTotalledAndTheRiskLimitStopsALine()
        ' S1 also has a box barcode of 24, which sorts above the one it is sold with.
        Factory.Nesne.ExecQuery("INSERT INTO WT_BARKOD VALUES ('9690001', 1, 2)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_BIRIM (birim_kod, birim_stk_id, birim_ad, birim_katsayi) VALUES (2, 1, 'Koli', 24)")
        Dim ana As FrmFaturaAna = YeniFatura(
            Sub(f)
                Satir(f, "8690001", "")
                Assert.Equal({"Miktar alanını boş geçemezsiniz"}, mesajlar)
                ' 2 × 50 = 100 less 10 % then 5 %: 14,50; VAT 18 % of 85,50 = 15,39, of which
                ' withholding type 2 (9/10) 13,851.
                f.txt_miktar.Text = "2" : f.txtIsk1.Text = "10" : f.txtIsk2.Text = "5"
                f.btn_kaydet.PerformClick()
                Satir(f, "271234506000")        ' 6 kg, more than the van holds: not counted
                MdlMain._crRiskLimiti = 1150    ' balance 1000 + this invoice
                Satir(f, "8690001", "2")        ' 1000 + 100,89 + 118 > 1150: refused
                Satir(f, "281234500010")        ' 1000 + 100,89 + 47,20 = 1148,09: taken
            End Sub)
        Assert.Equal({"Miktar alanını boş geçemezsiniz", "Araçta Yeterince Stok Bulunmamakta", "Risk Limitini aştı ! işlem iptal edildi !"}, mesajlar)
        Assert.Equal("10.0|5.0|0.0|14.5|15.39|2|13.851|100.89", Deger(Of String)("SELECT shar_isk1 || '|' || shar_isk2 || '|' || shar_isk3 || '|' || shar_isk_tutar || '|' || shar_kdv_tutar || '|' || shar_tevkifat_tip || '|' || shar_tevkifat || '|' || shar_tutar FROM WT_SHAREKET WHERE shar_stk_id = 1"))
        Assert.Equal(148.09D, MdlMain.AktifFaturaTutari)
        ' Gross 140, discount 14,50, VAT 22,59, withholding 13,85: 140 + 22,59 - 14,50 - 13,85.
        Assert.Equal({"140,00", "14,50", "125,50", "22,59", "13,85", "134,24"}, {ana.txt_toplam, ana.txt_iskonto, ana.txt_ara, ana.txt_kdv, ana.txtTevkifat, ana.txt_genel}.Select(Function(t) t.Text))

        ' Editing the S1 line (double-click) and saving it again keeps its quantity and discounts.
        MdlMain._crRiskLimiti = 0
        ana.ExGridView1.CurrentRowIndex = 0
        Cagir(ana, "ExGridView1_DoubleClick", ana.ExGridView1, EventArgs.Empty)
        Dim duzelt As FrmFatura = Acik(Of FrmFatura)()
        Assert.Equal({"10,0000", "5,0000", "0,0000"}, {duzelt.txtIsk1.Text, duzelt.txtIsk2.Text, duzelt.txtIsk3.Text})
        duzelt.btn_kaydet.PerformClick()
        Assert.Equal(3, mesajlar.Count)
        Assert.Equal("2.0|10.0|5.0|0.0|100.89", Deger(Of String)("SELECT shar_stk_miktar || '|' || shar_isk1 || '|' || shar_isk2 || '|' || shar_isk3 || '|' || shar_tutar FROM WT_SHAREKET WHERE shar_stk_id = 1"))
    End Sub

    <Fact>
    Public Sub BarcodesSearchesBulkSelectionAndTheVehicleStockCheck()
        ' Campaign 40 gives S4 itself free, 1 for each 2; 41 gives S1 10 % and 5 off from 100.
        Factory.Nesne.ExecQuery("INSERT INTO WT_KAMPANYA VALUES (40, 'K40', 6, 0, 0, 0, 2, 1), (41, 'K41', 17, 10, 5, 100, 0, 0)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_prm_stk_id, sk_cr_id) VALUES (40, 4, 4, 5), (41, 1, 0, 5)")
        Dim fatura As New FrmFatura With {.sira = New DbCHareket().maxSira()}
        fatura.Show()
        Satir(fatura, "999")                ' unknown: nothing found, so nothing to save
        Assert.Equal({"Ürün adını boş geçemezsiniz!"}, mesajlar)

        fatura.txt_barkod.Text = "869" : fatura.btn_barkod.PerformClick()
        Assert.Equal({"8690001", "8690004"}, Liste(fatura, "Barkod"))
        fatura.TabControl1.SelectedIndex = 0 : fatura.anaGrp.SelectedIndex = 2     ' Gida
        fatura.txt_ad.Text = "" : fatura.btn_ad.PerformClick()
        Assert.Equal({"S2"}, Liste(fatura, "Stok Kodu"))
        fatura.TabControl1.SelectedIndex = 0 : fatura.anaGrp.SelectedIndex = 1     ' Icecek
        fatura.txtStokKodu.Text = "S" : fatura.Button4.PerformClick()
        Assert.Equal({"S1", "S3", "S4"}, Liste(fatura, "Stok Kodu"))

        fatura.TabControl1.SelectedIndex = 0 : fatura.anaGrp.SelectedIndex = 0
        Satir(fatura, "S2", "5,5")          ' a stock code finds its barcode; all of S2 on the van
        ' Toplu Seçim: by name, quantities typed in the Satılan column, then Ekle.
        fatura.TabControl1.SelectedIndex = 2
        fatura.cmbFiltre.SelectedIndex = 1 : fatura.txtFilter.Text = "" : fatura.Button2.PerformClick()
        Dim grid = fatura.C1FlexGrid1
        For i As Integer = 1 To grid.Rows.Count - 1
            If grid(i, 0) = "S4" Then grid(i, 3) = 4D : grid(i, 4) = "40"
            If grid(i, 0) = "S2" Then grid(i, 3) = 1D
            If grid(i, 0) = "S1" Then grid(i, 3) = 3D : grid(i, 4) = "41"
        Next
        fatura.Button3.PerformClick()
        Assert.Equal({"Ürün adını boş geçemezsiniz!", "Araçta Yeterince Stok Bulunmamakta", "İşlem Tamamlandı !"}, mesajlar)
        Assert.Equal(20D, Deger(Of Decimal)("SELECT shar_isk_tutar FROM WT_SHAREKET WHERE shar_stk_id = 1"))   ' 3 × 50: 15 and 5
        Assert.Equal("1:3.0|2:5.5|4:4.0|4:2.0", Deger(Of String)("SELECT GROUP_CONCAT(shar_stk_id || ':' || shar_stk_miktar, '|') FROM (SELECT * FROM WT_SHAREKET ORDER BY shar_stk_id, shar_satir)"))
        ' S2 is sold out: its stock row stays, at 0; S4 gives 4 and 2 free.
        Assert.Equal("0.0|994.0", Deger(Of String)("SELECT GROUP_CONCAT(sm_miktar, '|') FROM (SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id IN (2, 4) ORDER BY sm_stok_id)"))
    End Sub

    Private Shared Function Liste(ByVal fatura As FrmFatura, ByVal kolon As String) As String()
        Return CType(fatura.DataGrid1.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CStr(r(kolon))).OrderBy(Function(k) k).ToArray()
    End Function

    <Fact>
    Public Sub SavedInvoiceIsMergedReopenedAndLosesALineAndItsVat()
        Config.GetConfig.Add(CParams.faturaTarihiDegisebilir, "2026-12-01 09:00:00")   ' one date on every line
        Dim ana As FrmFaturaAna = YeniFatura(Sub(f)
                                                 Satir(f, "8690004", "2") : Satir(f, "8690004", "3")
                                                 Satir(f, "271234505500")   ' all of S2 on the van
                                             End Sub)
        ana.btnBirlestir.PerformClick()
        Assert.Equal("1:2:5.5|2:4:5.0", Deger(Of String)("SELECT GROUP_CONCAT(shar_satir || ':' || shar_stk_id || ':' || shar_stk_miktar, '|') FROM WT_SHAREKET"))
        Assert.Equal(2, Deger(Of Integer)("SELECT COUNT(*) FROM WT_FATURABARKOD"))

        Dim liste As FrmFaturaListe = Acik(Of FrmFaturaListe)()
        liste.C1FlexGrid1.Row = 1
        Cagir(liste, "C1FlexGrid1_DoubleClick", liste.C1FlexGrid1, EventArgs.Empty)
        ana = Acik(Of FrmFaturaAna)()
        Assert.Equal("771,80", ana.txt_genel.Text)       ' 50 + 9 + 660 + 52,80
        ana.ExGridView1.CurrentRowIndex = 0
        ana.btn_cikar.PerformClick()                        ' the sold-out S2 line
        Assert.Equal(5.5D, Deger(Of Decimal)("SELECT SUM(sm_miktar) FROM WT_STOKMIKTAR WHERE sm_stok_id = 2"))
        Assert.Equal("59,00", ana.txt_genel.Text)
        ana.CheckBox1.CheckState = CheckState.Checked       ' Kdv Çıkar
        Assert.Equal({"50,00", "0,00"}, {ana.txt_genel.Text, ana.txt_kdv.Text})
        ana.btn_kaydet.PerformClick()
        Assert.Equal({"Tamamlandı ! Lütfen evrağa yeniden giriniz !", "Çıkarmak İstediğinize Emin Misiniz?"}, mesajlar)
        Assert.Equal(0D, Deger(Of Decimal)("SELECT SUM(shar_kdv_tutar) FROM WT_SHAREKET"))
        Assert.Equal(50D, Deger(Of Decimal)("SELECT char_meblag FROM WT_CHAREKET"))
        Assert.Equal(1050D, Deger(Of Decimal)("SELECT cr_anlik_bakiye FROM WT_CARI"))
    End Sub

    <Fact>
    Public Sub UnprintedInvoicesHoldTheListUntilYazdirAndDeletingNeedsPermission()
        File.WriteAllLines(Path.Combine(klasor, "FATURATEST.HED"), {"Dizayn Tipi         :DOS", "Font Name           :Arial", "Font Size           :9,00",
            "Dizayn Dosyası      :C:\Speedy\Tasarim\FATURATEST.DES", "File Path           :LPT5", "Toplam Satir Sayisi :3", "Hareket Satir Sayisi:1",
            "Hareket Baslangıç K.:2", "Alt Toplamlar Sabit :True", "Alt Toplamlar Kolon :51", "Satır Birleştir     :False"})
        File.WriteAllLines(Path.Combine(klasor, "FATURATEST.DES"), {"BTN;FİRMA ÜNVANI 1.SATIR;0;1;20;-1;False", "STN;STOK ADI;0;2;12;-1;False",
            "STN;SATICI KODU;13;2;3;-1;False", "STN;SATICI ADI;17;2;4;-1;False", "BTN;FATURA GENEL TOPLAM;0;3;8;-1;True"})
        File.Delete(Bluebird.Printer.Printer.OutputFile)
        For Each ayar As CParams In {CParams.Stok_Evrak_Silebilir, CParams.sharedeleteisFA}
            Config.GetConfig.Add(ayar, "false")
        Next
        Config.GetConfig.Add(CParams.SipFatListesi, "True")
        MdlMain.InitSettings()
        YeniFatura(Sub(f) Satir(f, "8690004", "2")).btn_kaydet.PerformClick()
        Dim liste As FrmFaturaListe = Acik(Of FrmFaturaListe)()
        liste.C1FlexGrid1.Row = 1
        liste.btn_sil.PerformClick()
        liste.Close()
        Assert.False(liste.IsDisposed)

        Dim ana As New FrmFaturaAna With {.sira = 1}
        ana.Show()
        ana.btn_cikar.PerformClick()
        Assert.Equal({"Yetkiniz Yok !", "Yazdırılmamış evrağınız bulunmakta lütfen yazdırın !", "Yetkiniz Yok !"}, mesajlar)
        Assert.Equal(1, Deger(Of Integer)("SELECT COUNT(*) FROM WT_SHAREKET"))
        ana.Dispose()

        liste.tsrm.SelectedIndex = liste.tsrm.Items.IndexOf("FATURATEST")
        liste.btn_yazdir.PerformClick()
        Assert.Equal({"Cinar Gida", "Kola         P1  Ali", "   23,60"}, File.ReadAllLines(Bluebird.Printer.Printer.OutputFile))
        Assert.True(Deger(Of Boolean)("SELECT char_yazdirildi FROM WT_CHAREKET"))
        liste.Close()
        Assert.True(liste.IsDisposed)
    End Sub

End Class
