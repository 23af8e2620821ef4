Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports Xunit

''' <summary>
''' A salesman's work at a customer: route list and statement, orders, returns and
''' collections, through the forms' own code on a TORRIFEN.sdf made by the program's start, holding
''' the rows Veri Alma brings from the sync stand-in's demo data (van depot 2, salesman P01).
''' </summary>
Public Class BelgeTests
    Implements IDisposable

    Private Const Ozel As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly klasor As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)
    Private ReadOnly mesajlar As New List(Of String)
    Private ReadOnly cevaplar As New Queue(Of String)
    Private ReadOnly ayarlar As New Dictionary(Of String, String)(AyarDeposu())
    Private seri As String = ""
    Private WithEvents saat As New Timer With {.Interval = 50}

    Public Sub New()
        Dim gun As Integer = DatePart(DateInterval.Weekday, Now, FirstDayOfWeek.Monday)
        File.Delete(Path.Combine(klasor, "TORRIFEN.sdf"))
        Baslat()
        Ekle("WT_SATICI (s_id, s_kod, s_ad, s_depoKod)", {1, "P01", "Ahmet Satıcı", "34ABC01"})
        Ekle("WT_DEPO (depo_id, depo_kod, depo_ad)", {1, "1", "Merkez Depo"}, {2, "2", "Araç 34 ABC 01"})
        Ekle("WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv, stk_fiyat)", {101, "S001", "Maden Suyu 200 ml", 1, 11D}, {102, "S002", "Meyve Suyu 1 L", 10, 25.75D})
        Ekle("WT_BIRIM (birim_kod, birim_stk_id, birim_ad, birim_katsayi)", {1, 101, "Adet", 1D}, {1, 102, "Adet", 1D})
        Ekle("WT_BARKOD (b_barkod, b_stk_id, b_brm_id)", {"8690000000011", 101, 1}, {"8690000000035", 102, 1})
        Ekle("WT_STOKMIKTAR (sm_stok_id, sm_depo_id, sm_miktar)", {101, 1, 192D}, {101, 2, 42D}, {102, 1, 96D}, {102, 2, 24D})
        Ekle("WT_CARI (cr_id, cr_kod, cr_ad, cr_eski_bakiye, cr_anlik_bakiye, cr_isk1, cr_isk2, cr_isk3, cr_isk4, cr_isk5, cr_isk_kod)",
             {201, "C001", "Yıldız Market Ltd. Şti.", 1000D, 1000D, 0D, 0D, 0D, 0D, 0D, ""}, {202, "C002", "Güneş Bakkal", 150.5D, 150.5D, 0D, 0D, 0D, 0D, 0D, ""},
             {203, "C003", "Deniz Büfe", 0D, 0D, 0D, 0D, 0D, 0D, 0D, ""})
        Ekle("WT_CADRES (ca_id, ca_no, ca_adres, ca_tel)", {201, 1, "Adres C001", "216"}, {202, 1, "Adres C002", "216"}, {203, 1, "Adres C003", "216"})
        ' Today's route of week 1 holds C001 and C002, that of week 2 only C002; C003 is on no route.
        Ekle("WT_ROUTE (r_id, c_id, ca_id, c_statu, c_eski_bakiye, c_yeni_bakiye, c_hafta, c_gun)",
             {1, 201, 1, 0, 0D, 0D, 1, gun}, {2, 202, 1, 0, 0D, 0D, 1, gun}, {3, 202, 1, 0, 0D, 0D, 2, gun})
        Ekle("WT_BANKA (banka_id, banka_kod, banka_ad)", {1, "B01", "Ziraat Bankası"}, {2, "B02", "İş Bankası"})
        Ekle("WT_CARIFOY (tarih, cariKodu, cariAdi, belgeNo, evrakCinsi, borc, alacak, tutar)", {"2026-12-10", "C001", "Yıldız Market", "F-1001", "Satış Faturası", 1200D, 0D, 1200D},
             {"2026-12-13", "C001", "Yıldız Market", "T-0501", "Tahsilat", 0D, 700D, -700D})
        Config.GetConfig.Add(CParams.PlasiyerNo, "P01")
        Config.GetConfig.Add(CParams.Depo, "2")
        Baslat()
        ' A print design as the back office's designer makes it and Veri Alma leaves it beside the program.
        File.WriteAllLines(Path.Combine(klasor, "BELGETEST.HED"), {"Dizayn Tipi         :DOS", "Font Name           :Arial", "Font Size           :9,00",
            "Dizayn Dosyası      :C:\Speedy\Tasarim\BELGETEST.DES", "File Path           :LPT5", "Toplam Satir Sayisi :6", "Hareket Satir Sayisi:3",
            "Hareket Baslangıç K.:3", "Alt Toplamlar Sabit :True", "Alt Toplamlar Kolon :51", "Satır Birleştir     :False"})
        File.WriteAllLines(Path.Combine(klasor, "BELGETEST.DES"), {"BTN;FİRMA ÜNVANI 1.SATIR;0;1;20;-1;False", "STN;STOK ADI;0;3;12;-1;False", "STN;1.BİRİME GÖRE MİKTAR;12;3;6;-1;False"})
        File.Delete(Bluebird.Printer.Printer.OutputFile)
        If Logging.GetLog.LogFile Is Nothing Then Logging.GetLog.LogFile = Path.Combine(klasor, "TORRIFEN.log")
        saat.Start()
    End Sub

    ' Closes what the jobs left open and leaves the settings and MdlMain as the test found them.
    Public Sub Dispose() Implements IDisposable.Dispose
        saat.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            f.Dispose()
        Next
        AyarDeposu.Clear()
        For Each ayar As KeyValuePair(Of String, String) In ayarlar
            AyarDeposu.Add(ayar.Key, ayar.Value)
        Next
        MdlMain.InitSettings()
        MdlMain._siparisMiktar = 0 : MdlMain._sipKayit = False : MdlMain._depoID = 0 : MdlMain._CariRouteListesi = Nothing
        MdlMain._cariKod = "" : MdlMain._cariAd = "" : MdlMain._cariAdres = "" : MdlMain._cariAdresNo = -1
        File.Delete(Path.Combine(klasor, "BELGETEST.HED"))
        File.Delete(Path.Combine(klasor, "BELGETEST.DES"))
    End Sub

    Private Shared Function AyarDeposu() As Dictionary(Of String, String)
        Return CType(GetType(Config).GetField("values", Ozel).GetValue(Config.GetConfig), Dictionary(Of String, String))
    End Function

    Private Shared Sub Baslat()
        Using f As New FrmAnaMenu
            GetType(FrmAnaMenu).GetMethod("FrmAnaMenu_Load", Ozel).Invoke(f, {f, EventArgs.Empty})
        End Using
    End Sub

    Private Shared Sub Ekle(ByVal tablo As String, ByVal ParamArray satirlar As Object()())
        For Each satir As Object() In satirlar
            Dim adlar As String = String.Join(", ", satir.Select(Function(d, i) "@p" & i))
            Factory.Nesne.ExecQuery("INSERT INTO " & tablo & " VALUES (" & adlar & ")", satir.Select(Function(d, i) Prm.Get("@p" & i, d)).ToArray)
        Next
    End Sub

    Private Shared Function Sayi(ByVal sql As String) As Decimal
        Return Factory.Nesne.ExecScalar(Of Decimal)(sql)
    End Function

    ' A touch (or the event olay) and an Enter, raised by the control as the screen raises them.
    Private Shared Sub Dokun(ByVal c As Control, Optional ByVal olay As String = "OnClick")
        c.GetType.GetMethod(olay, Ozel).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Sub Enter(ByVal c As Control, Optional ByVal metin As String = Nothing)
        If metin IsNot Nothing Then c.Text = metin
        c.GetType.GetMethod("OnKeyDown", Ozel).Invoke(c, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ' Opens the customer as the route list does and touches a button of the customer menu.
    Private Shared Sub MusteriAc(ByVal kod As String, ByVal dugme As Func(Of FrmCariAnaMenu, Control))
        MdlMain.routeBul(kod, False)
        Dim menu As New FrmCariAnaMenu
        menu.Show()
        Dokun(dugme(menu))
    End Sub

    Private Shared Function Acik(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    ' Answers the dialogs as the salesman does: the document dialog gets the series seri and takes its
    ' suggested number; a message is noted and answered with the next of cevaplar, else its first button.
    Private Sub saat_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles saat.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If f.Tag IsNot Nothing OrElse Not f.Modal Then Continue For
            f.Tag = "cevaplandi"
            If TypeOf f Is frmBelgeGiris Then
                Dim b As frmBelgeGiris = CType(f, frmBelgeGiris)
                b.txtSeri.Text = seri
                b.txtBelgeno.Text = "B-" & seri
                Dokun(b.txtSira, "OnGotFocus")
                Enter(b.txtSira)
            ElseIf f.GetType.Name = "MessageBoxForm" Then
                mesajlar.Add(CStr(f.GetType.GetField("msgbox_text", Ozel).GetValue(f)))
                Dim cevap As String = If(cevaplar.Count > 0, cevaplar.Dequeue, "")
                Dim dugmeler As Button() = f.Controls.OfType(Of Button).ToArray
                Call If(dugmeler.FirstOrDefault(Function(d) d.Text = cevap), dugmeler.First).PerformClick()
            End If
        Next
    End Sub

    <Fact>
    Public Sub VisitOpensTheCustomerFromTodaysRouteAndPrintsTheStatement()
        Dim liste As New FrmCariList
        liste.Show()
        Assert.Equal(2, liste.DataGrid1.BindingContext(liste.DataGrid1.DataSource).Count)
        liste.cmbHafta.SelectedIndex = 1
        Assert.Equal(1, liste.DataGrid1.BindingContext(liste.DataGrid1.DataSource).Count)
        liste.cmbHafta.SelectedIndex = 0
        ' "?" filters the names; Ekstre prints the customer's statement with a running balance.
        liste.txtCari.Text = "Yıldız"
        liste.Button1.PerformClick()
        Assert.Equal(1, CType(liste.DataGrid1.DataSource, DataTable).DefaultView.Count)
        liste.Button2.PerformClick()
        Dim ekstre As String() = File.ReadAllLines(Bluebird.Printer.Printer.OutputFile)
        Assert.Contains("Müşteri : C001", ekstre)
        Assert.EndsWith("500,00", ekstre.Last(Function(s) s.Contains("T-0501")))
        ' Enter opens the one the text names by code or name, and nothing when no one on the route has it.
        Enter(liste.txtCari, "ZZZ")
        Assert.Empty(Application.OpenForms.OfType(Of FrmCariAnaMenu))
        Enter(liste.txtCari, "C002")
        Assert.NotNull(Acik(Of FrmCariAnaMenu))
        Assert.Equal({"Güneş Bakkal", "Adres C002"}, {MdlMain._cariAd, MdlMain._cariAdres})
        ' A customer on no route is found only out of the route (Rut Dışı).
        MdlMain._cariKod = ""
        MdlMain.routeBul("C003", False)
        Assert.Equal("", MdlMain._cariKod)
        MdlMain.routeBul("C003", True)
        Assert.Equal("Deniz Büfe", MdlMain._cariAd)
    End Sub

    <Fact>
    Public Sub OrderIsTakenSavedPrintedAndDeletedOnlyWithPermission()
        MusteriAc("C001", Function(m) m.sip)
        seri = "S"
        Acik(Of FrmSiparisListe).btn_yeni.PerformClick()
        Dim sip As FrmSiparis = Acik(Of FrmSiparis)()
        ' An unknown barcode finds no product, and a product without a quantity is not saved.
        Enter(sip.txt_barkod, "8690000009999")
        sip.btn_kaydet.PerformClick()
        Enter(sip.txt_barkod, "8690000000011")
        Assert.Equal("Maden Suyu 200 ml", sip.txt_ad.Text)
        sip.txt_miktar.Text = ""
        sip.btn_kaydet.PerformClick()
        Assert.Equal({"Ürün adını boş geçemezsiniz!", "Miktar ve Fiyat alanını boş geçemezsiniz"}, mesajlar)
        Enter(sip.txt_miktar, "5")
        Enter(sip.txt_barkod, "8690000000035")
        Enter(sip.txt_miktar, "2")
        sip.sipListe.PerformClick()
        Acik(Of FrmSiparisAna).btn_kaydet.PerformClick()
        ' Two lines; the header has the document dialog's series and number and their total. An order
        ' leaves the van's stock alone.
        Assert.Equal({2D, 112.2D, 42D}, {Sayi("SELECT COUNT(*) FROM WT_SIPARIS"), Sayi("SELECT SUM(char_meblag) FROM WT_CHAREKET"), Sayi("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id = 101 AND sm_depo_id = 2")})
        Assert.Equal(1D, Sayi("SELECT COUNT(*) FROM WT_CHAREKET WHERE char_cins = 1 AND char_evr_seri = 'S' AND char_evr_sira = 1 AND char_belgeno = 'B-S'"))
        Dim liste As FrmSiparisListe = Acik(Of FrmSiparisListe)()
        liste.tsrm.SelectedItem = "BELGETEST"
        liste.C1FlexGrid1.Row = 1
        liste.btn_yazdir.PerformClick()
        Assert.Contains("Meyve Suyu 1  2,00", File.ReadAllLines(Bluebird.Printer.Printer.OutputFile))
        Config.GetConfig.Add(CParams.YetkilendirmeAktif, "false")
        liste.btn_sil.PerformClick()
        Assert.Equal("Yetkiniz Yok !", mesajlar.Last)
        Config.GetConfig.Add(CParams.YetkilendirmeAktif, "true")
        cevaplar.Enqueue("Yes")
        liste.btn_sil.PerformClick()
        Assert.Equal(0D, Sayi("SELECT COUNT(*) FROM WT_SIPARIS") + Sayi("SELECT COUNT(*) FROM WT_CHAREKET"))
    End Sub

    <Fact>
    Public Sub OrderCampaignsGiveTheirDiscountOnTheLineAndInTheBulkList()
        ' Type 17 for both items: from 100, 10 % and then 5 off; type 1 for the customer: 10 % on every line.
        Ekle("WT_KAMPANYA", {50, "K50", 17, 10D, 5D, 100D, 0, 0}, {51, "K51", 17, 10D, 5D, 100D, 0, 0}, {52, "K52", 1, 10D, 0D, 0D, 0, 0})
        Ekle("WT_STOKKAMPANYA (sk_kmp_id, sk_stk_id, sk_prm_stk_id, sk_cr_id)", {50, 101, 0, 201}, {51, 102, 0, 201})
        Ekle("WT_CARIKAMPANYA (ck_cr_id, ck_kmp_id)", {201, 52})
        MusteriAc("C001", Function(m) m.sip)
        seri = "S"
        Acik(Of FrmSiparisListe).btn_yeni.PerformClick()
        Dim sip As FrmSiparis = Acik(Of FrmSiparis)()
        Enter(sip.txt_barkod, "8690000000011")
        sip.txt_miktar.Text = "12" : sip.kampanya.SelectedIndex = 1
        ' Toplu Sipariş: the campaign column of S002 is entered before the order tab's line is saved.
        sip.TabControl1.SelectedIndex = 2
        sip.cmbFiltre.SelectedIndex = 1 : sip.txtFilter.Text = "Meyve" : sip.Button2.PerformClick()
        sip.C1FlexGrid1.Row = 1 : sip.C1FlexGrid1.Col = 4
        ' The bulk list is saved while S001 waits on the order tab, which is saved after it.
        sip.C1FlexGrid1(1, 3) = 4D : sip.C1FlexGrid1(1, 4) = "51"
        sip.Button3.PerformClick()
        sip.TabControl1.SelectedIndex = 0
        sip.btn_kaydet.PerformClick()
        ' 12 × 11 = 132: 13,20 and 5; 4 × 25,75 = 103: 10,30 and 5.
        Assert.Equal("101:50:18.2|102:51:15.3", Factory.Nesne.ExecScalar(Of String)("SELECT GROUP_CONCAT(sip_stk_id || ':' || sip_sk_id || ':' || sip_isk_tutar, '|') FROM (SELECT * FROM WT_SIPARIS ORDER BY sip_stk_id)"))
        ' The customer's campaign, chosen in the order list, rewrites each line with 10 % of what is
        ' left after the line's own discount: 18,20 + 11,38 on 132, 1 % VAT.
        sip.sipListe.PerformClick()
        Dim ana As FrmSiparisAna = Acik(Of FrmSiparisAna)()
        ana.kampanya.SelectedIndex = 1
        ana.btn_kaydet.PerformClick()
        Assert.Equal("29.58:1.02:103.44|24.07:7.89:86.83", Factory.Nesne.ExecScalar(Of String)("SELECT GROUP_CONCAT(sip_isk_tutar || ':' || sip_kdv_tutar || ':' || sip_tutar, '|') FROM (SELECT * FROM WT_SIPARIS ORDER BY sip_stk_id)"))
    End Sub

    ''' <summary>
    ''' SiparisMiktar decides what an order beyond the van's stock (42 of S001, 234 in all depots) does.
    ''' </summary>
    <Fact>
    Public Sub OrderStockWarningFollowsTheSiparisMiktarSetting()
        Dim sira As Integer = 0
        ' Whether the line is saved, and the messages on the way.
        Dim sor = Function(ayar As String, miktar As Decimal, cevap As String) As String
                      Config.GetConfig.Add(CParams.SiparisMiktar, ayar)
                      MdlMain.InitSettings()
                      mesajlar.Clear()
                      If cevap <> "" Then cevaplar.Enqueue(cevap)
                      sira += 1
                      Dim db As New DbSiparis
                      db.hareketEkle(sira, 1, Cevir.DateToString(Now), "S001", miktar, 11D, 0D, 0D, 0D, 0D, 0D, 1D, 0, "TL", 1D, 0D, 11D * miktar, 0D, 0D, 11D * miktar)
                      Return (db.hareketKontrol(sira, 1) > 0) & String.Concat(mesajlar.Select(Function(m) "|" & m))
                  End Function
        Const Depoda As String = "|İstenen Miktar Depodaki Miktardan Fazla", Hepsinde As String = "|İstenen Miktar Tüm Depolardaki Miktardan Fazla"
        Const Soru As String = Depoda & ", Genel Miktara Bakmak İster Misiniz?"
        Assert.Equal("True", sor("Uyarma", 50D, ""))
        Assert.Equal("True" & Depoda, sor("Uyar & Devam et", 50D, ""))
        Assert.Equal("True" & Hepsinde, sor("Uyar & Devam et", 300D, ""))
        Assert.Equal("True", sor("Uyar & İşlemi Durdur", 40D, ""))
        Assert.Equal("False" & Soru, sor("Uyar & İşlemi Durdur", 50D, "No"))
        Assert.Equal("True" & Soru, sor("Uyar & İşlemi Durdur", 50D, "Yes"))
        Assert.Equal("False" & Soru & Hepsinde, sor("Uyar & İşlemi Durdur", 300D, "Yes"))
    End Sub

    <Fact>
    Public Sub ReturnPutsTheGoodsBackInTheVanUntilItIsDeleted()
        Dim stok As String = "SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_depo_id = 2 AND sm_stok_id = "
        MusteriAc("C001", Function(m) m.iad)
        seri = "I"
        Acik(Of FrmIadeListe).btn_yeni.PerformClick()
        Dim iade As FrmIade = Acik(Of FrmIade)()
        Enter(iade.txt_barkod, "8690000000035")
        Enter(iade.txt_miktar, "")
        Assert.Equal({"Miktar alanını boş geçemezsiniz"}, mesajlar)
        Enter(iade.txt_miktar, "3")
        iade.iadeCesit.Text = "Bozuk"
        Enter(iade.txt_barkod, "8690000000011")
        iade.txt_miktar.Text = "2"
        iade.btn_kaydet.PerformClick()
        ' Each line has the return dialog's series and number, its goods go back to the van, and the
        ' balance falls by their value with VAT.
        Assert.Equal(2D, Sayi("SELECT COUNT(*) FROM WT_IADE WHERE iade_evrak_seri = 'I' AND iade_evrak_sira = 1"))
        Assert.Equal("Bozuk", Factory.Nesne.ExecScalar(Of String)("SELECT iade_cesit FROM WT_IADE WHERE iade_stk_id = 101"))
        Assert.Equal({27D, 44D}, {Sayi(stok & "102"), Sayi(stok & "101")})
        Assert.Equal(892.805D, Sayi("SELECT cr_anlik_bakiye FROM WT_CARI WHERE cr_kod = 'C001'"))
        iade.iadeListe.PerformClick()
        Dim liste As FrmIadeListe = Acik(Of FrmIadeListe)()
        Assert.Equal("5", liste.toplam.Text)
        liste.tsrm.SelectedItem = "BELGETEST"
        liste.C1FlexGrid1.Row = 1
        liste.btn_yazdir.PerformClick()
        Assert.Equal({"Meyve Suyu 1  3,00", "Maden Suyu 2  2,00"}, File.ReadAllLines(Bluebird.Printer.Printer.OutputFile).Where(Function(s) s.Contains(",00")))
        ' Editing a line keeps its kind, and the van holds the new quantity in place of the old.
        liste.C1FlexGrid1.Row = 2
        Dokun(liste.C1FlexGrid1, "OnDoubleClick")
        iade = Acik(Of FrmIade)()
        Assert.Equal("Bozuk", iade.iadeCesit.Text)
        Enter(iade.txt_miktar, "5")
        Assert.Equal(New Object() {"Bozuk", 47D}, {Factory.Nesne.ExecScalar(Of String)("SELECT iade_cesit FROM WT_IADE WHERE iade_sira = 2"), Sayi(stok & "101")})
        iade.iadeListe.PerformClick()
        liste = Acik(Of FrmIadeListe)()
        Config.GetConfig.Add(CParams.fazla_teslimat_izni, "false")
        liste.C1FlexGrid1.Row = 2
        liste.btn_sil.PerformClick()
        Assert.Equal("Yetkiniz Yok !", mesajlar.Last)
        Config.GetConfig.Add(CParams.fazla_teslimat_izni, "true")
        liste.btn_sil.PerformClick()
        Assert.Equal(1D, Sayi("SELECT COUNT(*) FROM WT_IADE"))
        Assert.Equal(42D, Sayi(stok & "101"))
    End Sub

    <Fact>
    Public Sub CollectionIsTakenPrintedEditedAndDeletedWithTheDocumentTotal()
        Dim toplam As String = "SELECT char_meblag FROM WT_CHAREKET WHERE char_cins = 3"
        Dim bakiye As String = "SELECT cr_anlik_bakiye FROM WT_CARI WHERE cr_kod = 'C001'"
        MusteriAc("C001", Function(m) m.tahs)
        ' The empty list: a tap and Yazdır find no row.
        Dokun(Acik(Of FrmTahsilatListe).ExGridView2)
        Acik(Of FrmTahsilatListe).btnPrint.PerformClick()
        seri = "T"
        Acik(Of FrmTahsilatListe).btn_yeni.PerformClick()
        Dim tah As frmYeniTahsilat = Acik(Of frmYeniTahsilat)()
        Enter(tah.txt_nakit, "100")
        tah.TabControl1.SelectedIndex = 1
        tah.cmbBanka.SelectedIndex = 1
        Enter(tah.kartTutar, "50")
        Assert.Equal({150D, 850D}, {Sayi(toplam), Sayi(bakiye)})
        ' The form's Sil takes back the line just saved on its tab, and the document's total with it.
        Dokun(tah.PictureBox1)
        Assert.Equal({100D, 900D}, {Sayi(toplam), Sayi(bakiye)})
        tah.cmbBanka.SelectedIndex = 1
        Enter(tah.kartTutar, "50")
        Assert.Equal({150D, 850D}, {Sayi(toplam), Sayi(bakiye)})
        Assert.Equal("B02", Factory.Nesne.ExecScalar(Of String)("SELECT tah_banka_ad FROM WT_TAHSILAT WHERE tah_cesit = 'Kredi Kartı'"))
        Dokun(tah.PictureBox4)
        Dim liste As FrmTahsilatListe = Acik(Of FrmTahsilatListe)()
        liste.ExGridView2.CurrentRowIndex = 0
        Dokun(liste.ExGridView2)
        liste.btnPrint.PerformClick()
        Dim fis As String() = File.ReadAllLines(Bluebird.Printer.Printer.OutputFile)
        Assert.Contains("T-1", fis.Select(Function(s) s.Trim))
        Assert.Contains("             Genel Toplam:150,00", fis)
        ' Editing the cash line keeps the other lines in the document's total.
        liste.ExGridView1.CurrentRowIndex = 0
        Dokun(liste.ExGridView1, "OnDoubleClick")
        tah = Acik(Of frmYeniTahsilat)()
        Assert.Equal(100D, CDec(tah.txt_nakit.Text))
        Enter(tah.txt_nakit, "120")
        Assert.Equal({170D, 830D}, {Sayi(toplam), Sayi(bakiye)})
        Dokun(tah.PictureBox4)
        liste = Acik(Of FrmTahsilatListe)()
        liste.ExGridView2.CurrentRowIndex = 0
        Dokun(liste.ExGridView2)
        Config.GetConfig.Add(CParams.CK_FHsilmeRedKullanici, "false")
        liste.btn_sil.PerformClick()
        Assert.Equal("Yetkiniz Yok !", mesajlar.Last)
        Config.GetConfig.Add(CParams.CK_FHsilmeRedKullanici, "true")
        Assert.Equal("Kredi Kartı", liste.ExGridView1(0, 2))
        liste.btn_sil.PerformClick()
        Assert.Equal({120D, 880D}, {Sayi(toplam), Sayi(bakiye)})
        ' Editing its only line keeps the document's own series, number and date while a later one is current.
        Config.GetConfig.Add(CParams.TahsilatSira, "2")
        Config.GetConfig.Add(CParams.TahsilatTarih, Today.AddDays(1))
        liste.ExGridView1.CurrentRowIndex = 0
        Dokun(liste.ExGridView1, "OnDoubleClick")
        Enter(Acik(Of frmYeniTahsilat).txt_nakit, "90")
        Assert.Equal("T|1|90|" & Today.ToString("yyyy-MM-dd"), Factory.Nesne.ExecScalar(Of String)("SELECT char_evr_seri || '|' || char_evr_sira || '|' || CAST(char_meblag AS INT) || '|' || SUBSTR(char_tarih, 1, 10) FROM WT_CHAREKET WHERE char_cins = 3"))
    End Sub

    <Fact>
    Public Sub CollectionKindsKeepTheirFieldsAndRefuseBadAmountsAndRepeatedCheques()
        MdlMain.routeBul("C002", False)
        Config.GetConfig.Add(CParams.TahsilatSeri, "T")
        Dim tah As New frmYeniTahsilat
        tah.Show()
        Enter(tah.txt_nakit, "12a")
        Assert.Equal({"Girmiş Olduğunuz Nakit Tutar Uygun Değildir"}, mesajlar)
        ' The customer's own cheque is drawn by the customer; the same cheque again is refused.
        tah.TabControl1.SelectedIndex = 2
        For Each cevap As String In {"", "No"}
            tah.cekTip.SelectedIndex = 0
            tah.txtBanka.Text = "Akbank" : tah.txtSube.Text = "Moda" : tah.TxtCek.Text = "C1"
            If cevap <> "" Then cevaplar.Enqueue(cevap)
            Enter(tah.cekTutar, "75,5")
        Next
        Assert.Equal("Bu Çeki Tekrar Kaydetmek İstediğinize Emin Misiniz?", mesajlar.Last)
        tah.TabControl1.SelectedIndex = 3
        tah.txt_banka.Text = "Garanti" : tah.txt_sube.Text = "Kadıköy" : tah.txt_hesap.Text = "TR01"
        Enter(tah.havaleTutar, "30")
        tah.TabControl1.SelectedIndex = 4
        tah.txtSenetNo.Text = "S9"
        Enter(tah.senetTutar, "25")
        Dim satirlar As DataRow() = Factory.Nesne.FillData("SELECT tah_cesit, tah_cek_tip, tah_keside_eden, tah_hesap_no, tah_cek_no FROM WT_TAHSILAT ORDER BY tah_satir").Select
        Assert.Equal({"Çek", "Havale", "Senet"}, satirlar.Select(Function(r) CStr(r(0))))
        Assert.Equal({"0", "Güneş Bakkal", "TR01", "S9"}, {CStr(satirlar(0)(1)), CStr(satirlar(0)(2)), CStr(satirlar(1)(3)), CStr(satirlar(2)(4))})
        Assert.Equal({130.5D, 20D}, {Sayi("SELECT char_meblag FROM WT_CHAREKET WHERE char_cins = 3 AND char_evr_seri = 'T'"), Sayi("SELECT cr_anlik_bakiye FROM WT_CARI WHERE cr_kod = 'C002'")})
    End Sub
End Class
