Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Veri Alma and Veri Gönderme as the main menu runs them (frmMikroSend shown modally, closing
''' itself when the Synchronizer is done), against the SyncService stand-in started here on a
''' port of its own with a fresh server.db, after the program's start on a fresh TORRIFEN.sdf; and
''' the jobs that then run on what Veri Alma brought, in the same session.
''' </summary>
Public Class SyncTests
    Implements IDisposable

    Private Const Adres As String = "http://localhost:5381/WebService.asmx"
    Private ReadOnly klasor As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)
    Private ReadOnly sunucuKlasor As String = Path.Combine(Path.GetTempPath(), "SyncTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly ayarlar As Dictionary(Of String, String) = AyarSozlugu()
    Private ReadOnly eskiAyarlar As New Dictionary(Of String, String)(ayarlar)
    Private ReadOnly eskiCari As Object() = {MdlMain._cariKod, MdlMain._cariAdresNo, MdlMain._fatKayit, MdlMain._tahKayit, MdlMain._cariAd}
    Private ReadOnly acikFormlar As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
    Private ReadOnly mesajlar As New List(Of String)
    Private WithEvents saat As New Timer With {.Interval = 50}
    Private ReadOnly menu As New FrmAnaMenu
    Private sunucu As SyncService.SyncServer

    Public Sub New()
        sunucu = New SyncService.SyncServer(5381, sunucuKlasor)
        For Each dosya As String In {"TORRIFEN.sdf", "kdvlist"}
            File.Delete(Path.Combine(klasor, dosya))
        Next
        MdlMain.BarkodTipleri.Clear()
        MdlMain.kdvDahilHaricList.Clear()
        Config.GetConfig.Add(CParams.SRV_URL, Adres)
        ' The Synchronizer is one for the whole run: it reads the address again, as at a start.
        Synchronizer.Get.Initialize()
        Calistir(menu, "FrmAnaMenu_Load", Nothing, EventArgs.Empty)
        saat.Start()
    End Sub

    ''' <summary>
    ''' Stops the service and puts back the settings, the Synchronizer's address, MdlMain and the
    ''' program's folder as they were.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        saat.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(acikFormlar).ToArray()
            f.Dispose()
        Next
        menu.Dispose()
        If sunucu IsNot Nothing Then sunucu.Dispose()
        ayarlar.Clear()
        For Each ayar As KeyValuePair(Of String, String) In eskiAyarlar
            ayarlar.Add(ayar.Key, ayar.Value)
        Next
        Config.GetConfig.Save()
        Synchronizer.Get.Initialize()
        For Each dosya As String In {"TORRIFEN.sdf", "kdvlist"}
            File.Delete(Path.Combine(klasor, dosya))
        Next
        MdlMain.kdvDahilHaricList.Clear()
        MdlMain.InitSettings()
        MdlMain.BarkodTipleri.Clear()
        MdlMain._cariKod = eskiCari(0)
        MdlMain._cariAdresNo = eskiCari(1)
        MdlMain._fatKayit = eskiCari(2)
        MdlMain._tahKayit = eskiCari(3)
        MdlMain._cariAd = eskiCari(4)
        MdlMain._siparisMiktar = 0 : MdlMain._depoID = 0 : MdlMain._depoAd = "" : MdlMain._saticiId = -1 : MdlMain._saticiKod = "" : MdlMain._saticiAd = ""
        MdlMain._CariRouteListesi = Nothing
        Directory.Delete(sunucuKlasor, True)
    End Sub

    ''' <summary>
    ''' Config's own table of settings: it has no Remove, so Dispose puts the table back whole.
    ''' </summary>
    Private Shared Function AyarSozlugu() As Dictionary(Of String, String)
        Return GetType(Config).GetField("values", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Config.GetConfig)
    End Function

    ''' <summary>
    ''' Opens frmMikroSend as the main menu's Veri Alma / Veri Gönderme do and returns the last
    ''' message it showed.
    ''' </summary>
    Private Shared Function Aktar(ByVal islem As frmMikroSend.Tip) As String
        Dim f As New frmMikroSend
        f.Islem = islem
        f.ShowDialog()
        Return f.Controls.Find("lblMessage", True)(0).Text
    End Function

    ''' <summary>
    ''' Runs sql on the service's server.db; each row comes back as its fields joined by tabs.
    ''' </summary>
    Private Function Sunucuda(ByVal sql As String) As String()
        Dim satirlar As New List(Of String)
        Using cnn As New SqliteConnection("Data Source=" & Path.Combine(sunucuKlasor, "server.db"))
            cnn.Open()
            Using rd As SqliteDataReader = New SqliteCommand(sql, cnn).ExecuteReader()
                While rd.Read()
                    satirlar.Add(String.Join(vbTab, Enumerable.Range(0, rd.FieldCount).Select(Function(i) Convert.ToString(rd.GetValue(i), CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Return satirlar.ToArray()
    End Function

    Private Shared Function Say(ByVal sql As String) As Integer
        Return Factory.Nesne.ExecScalar(Of Integer)(sql)
    End Function

    ''' <summary>A private method or event handler of a form, as the form's events call it.</summary>
    Private Shared Sub Calistir(ByVal nesne As Object, ByVal ad As String, ByVal ParamArray args As Object())
        nesne.GetType().GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(nesne, args)
    End Sub

    ''' <summary>Types text into a box of the form and presses Enter there (its KeyDown handler).</summary>
    Private Shared Sub Gir(ByVal f As Form, ByVal kutu As String, ByVal metin As String, ByVal handler As String)
        f.Controls.Find(kutu, True)(0).Text = metin
        Calistir(f, handler, f, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Answers each message box with OK as it opens and keeps its text.</summary>
    Private Sub saat_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles saat.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Tag Is Nothing).ToArray()
            f.Tag = True
            mesajlar.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    ''' <summary>
    ''' Veri Alma from the main menu, then customer C001 opened from the route, as the route list
    ''' opens it, with its menu.
    ''' </summary>
    Private Function VeriAlVeMusteri() As FrmCariAnaMenu
        Calistir(menu, "picVeriAl_Click", menu, EventArgs.Empty)
        MdlMain.routeBul("C001", False)
        Dim cariMenu As New FrmCariAnaMenu
        cariMenu.Show()
        Return cariMenu
    End Function

    <Fact>
    Public Sub StartTakesTheDeviceSettingsAndVeriAlmaFillsTheFreshDatabase()
        Assert.Equal("P01", Config.GetConfig.GetValue(CParams.PlasiyerNo))
        Assert.Equal("2", MdlMain._depoKod)
        Assert.Equal("4321", MdlMain._cikis_sifresi)
        Assert.Equal(0, MdlMain._aracStok)
        Assert.Equal(0, Say("SELECT COUNT(*) FROM WT_STOK"))

        Assert.Equal("Veri alma tamamlandı.", Aktar(frmMikroSend.Tip.VeriAl))
        Dim adetler As New Dictionary(Of String, Integer) From {{"WT_STOK", 3}, {"WT_BARKOD", 4}, {"WT_CARI", 2}, {"WT_CADRES", 2},
            {"WT_ROUTE", 8}, {"WT_DEPO", 2}, {"WT_STOKMIKTAR", 6}, {"WT_SATICI", 2}, {"WT_BANKA", 2}, {"WT_CARIFOY", 3}}
        For Each tablo As KeyValuePair(Of String, Integer) In adetler
            Assert.True(tablo.Value = Say("SELECT COUNT(*) FROM " & tablo.Key), tablo.Key)
        Next
        ' Salesman P01's route only; S001 in the van depot 2: 48 moved in, 6 sold.
        Assert.Equal(0, Say("SELECT COUNT(*) FROM WT_ROUTE WHERE c_id NOT IN (201, 202)"))
        Assert.Equal(42, Say("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id = 101 AND sm_depo_id = 2"))
        Assert.Equal({"1-True", "2-False"}, File.ReadAllLines(Path.Combine(klasor, "kdvlist")))
        Assert.NotEqual("", Config.GetConfig.GetValue(CParams.SonSenkron))
    End Sub

    <Fact>
    Public Sub SecondVeriAlmaReplacesTheChangedRowsByKey()
        Aktar(frmMikroSend.Tip.VeriAl)
        ' The back office renames a stock.
        Sunucuda("UPDATE STOKLAR SET sto_isim = 'Maden Suyu 330 ml', sto_lastup_date = datetime('now', 'localtime') WHERE sto_kod = 'S001'")

        Assert.Equal("Veri alma tamamlandı.", Aktar(frmMikroSend.Tip.VeriAl))
        Assert.Equal(3, Say("SELECT COUNT(*) FROM WT_STOK"))
        Assert.Equal("Maden Suyu 330 ml", Factory.Nesne.ExecScalar(Of String)("SELECT stk_ad FROM WT_STOK WHERE stk_kod = 'S001'"))
        Assert.Equal(4, Say("SELECT COUNT(*) FROM WT_BARKOD"))
    End Sub

    <Fact>
    Public Sub VeriGondermeSendsEachSavedDocumentOnceAndMarksItSent()
        Aktar(frmMikroSend.Tip.VeriAl)
        MdlMain._cariKod = "C001"
        MdlMain._cariAdresNo = 1
        Dim tarih As String = Cevir.DateToString(Now)
        ' An invoice with two lines (FrmFatura.faturaEkle: 10 x 11 and 2 x 25, VAT 10), in the
        ' series frmBelgeGiris stores.
        Config.GetConfig.Add(CParams.FaturaSeri, "A")
        Dim sira As Integer = Math.Max(New DbCHareket().maxSira, New DbShareket().maxSira)
        Dim satirlar As New DbShareket
        MdlMain._fatKayit = False
        satirlar.hareketEkle(sira, 2, 1, 1, tarih, "S001", 10, 11, 0, 0, 0, 0, 0, 10, 0, "", 0, 0, 110, 11, 0, 121, MdlMain._depoKod, "", "", 1, Now, 0, 0, 0)
        satirlar.hareketEkle(sira, 2, 1, 2, tarih, "S002", 2, 25, 0, 0, 0, 0, 0, 10, 0, "", 0, 0, 50, 5, 0, 55, MdlMain._depoKod, "", "", 1, Now, 0, 0, 0)
        Call New DbCHareket().hareketEkle("C001", sira, "", 2, 1, tarih, 160, 16, 0, 176, 0, DbCHareket.EvrakTipi.Satis)
        ' A cash collection (frmYeniTahsilat.tahsilatKaydet).
        Dim tahSira As Integer = Math.Max(New DbCHareket().maxSira, New DbShareket().maxSira)
        Call New DbTahsilat().hareketEkle(tahSira, 1, "Nakit", "", 0, "", "", "", "", "", "", 150.5D, MdlMain._depoKod)
        Assert.True(MdlMain._tahKayit)
        Call New DbCHareket().hareketEkle("C001", tahSira, "", 3, 0, tarih, 150.5D, 0, 0, 150.5D, 0, DbCHareket.EvrakTipi.Tahsilat)
        ' A return of two S002 (FrmIade.iadeEkle).
        Dim iade As New DbIade
        iade.hareketEkle(iade.maxSira(), "İade", "S002", 2, CStr(25.75D), "C001", "", 1, Now, 0, 0, 0, 0, 0, 25.75D)

        Assert.Equal("Veri gönderme tamamlandı. 3 evrak gönderildi.", Aktar(frmMikroSend.Tip.VeriBosalt))
        Assert.Equal({"21" & vbTab & "A" & vbTab & "C001" & vbTab & "176" & vbTab & "2" & vbTab & "1",
                      "30" & vbTab & "" & vbTab & "C001" & vbTab & "150.5" & vbTab & "2" & vbTab & "1"},
                     Sunucuda("SELECT DOCUMENT_TYPE, INVOICE_SERIES, CUSTOMER_CODE, GENERAL_TOTAL, STORE_CODE, SENT_FLAG FROM INVOICE_HEADER ORDER BY ID"))
        Assert.Equal({"1" & vbTab & "S001" & vbTab & "10" & vbTab & "121", "2" & vbTab & "S002" & vbTab & "2" & vbTab & "55"},
                     Sunucuda("SELECT LINE_NUMBER, PRODUCT_CODE, AMOUNT, LINE_NET_TOTAL FROM INVOICE_DETAILS ORDER BY LINE_NUMBER"))
        Assert.Equal({"0" & vbTab & "150.5"}, Sunucuda("SELECT DOCUMENT_TYPE, TOTAL FROM RECEIVING"))
        Assert.Equal({"0" & vbTab & "S002" & vbTab & "2" & vbTab & "C001" & vbTab & "2"},
                     Sunucuda("SELECT DOCUMENT_TYPE, PRODUCT_CODE, AMOUNT, CUSTOMER_CODE, STORE_ID FROM STOCK_MOVEMENT"))
        Assert.Equal(0, Say("SELECT (SELECT COUNT(*) FROM WT_CHAREKET WHERE char_send_state = 0) + (SELECT COUNT(*) FROM WT_SHAREKET WHERE shar_send_state = 0) " &
                            "+ (SELECT COUNT(*) FROM WT_IADE WHERE iade_send_state = 0)"))

        Assert.Equal("Gönderilecek evrak yok.", Aktar(frmMikroSend.Tip.VeriBosalt))
        Assert.Equal({"2"}, Sunucuda("SELECT COUNT(*) FROM INVOICE_HEADER"))
    End Sub

    <Fact>
    Public Sub FirstSessionSellsByBarcodeAndByTheBoxRightAfterVeriAlma()
        Calistir(menu, "picVeriAl_Click", menu, EventArgs.Empty)
        Assert.Equal({2, 1}, {MdlMain._depoID, MdlMain._saticiId})
        ' Key 1 opens today's route, whichever day it is; Enter opens the customer it names.
        Calistir(menu, "FrmAnaMenu_KeyDown", menu, New KeyEventArgs(Keys.D1))
        Gir(Application.OpenForms.OfType(Of FrmCariList)().Single(), "txtCari", "C001", "txtCari_KeyDown")
        Assert.Equal("C001", MdlMain._cariKod)
        Dim fatura As New FrmFatura With {.sira = New DbCHareket().maxSira()}
        fatura.Show()
        ' A piece, then a box (Koli) of 24.
        For Each barkod As String In {"8690000000011", "8690000000028"}
            Gir(fatura, "txt_barkod", barkod, "txt_barkod_KeyDown")
            fatura.txt_miktar.Text = "1"
            fatura.btn_kaydet.PerformClick()
        Next
        Assert.Empty(mesajlar)
        Assert.Equal("1.0|24.0", Factory.Nesne.ExecScalar(Of String)("SELECT GROUP_CONCAT(shar_stk_miktar, '|') FROM (SELECT shar_stk_miktar FROM WT_SHAREKET WHERE shar_stk_id = 101 ORDER BY shar_satir)"))
        Assert.Equal(42 - 25, Say("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_stok_id = 101 AND sm_depo_id = 2"))
    End Sub

    <Fact>
    Public Sub VisitCloseListsTheDownloadedReasonsAndSavesTheKm()
        Calistir(VeriAlVeMusteri(), "btnAnaListe_Click", Nothing, EventArgs.Empty)
        Dim f As FrmCariKapanis = Application.OpenForms.OfType(Of FrmCariKapanis)().Single()
        Assert.Equal({"1-Satış Yapıldı", "2-Sipariş Alındı", "3-Müşteri Kapalı", "4-İhtiyaç Yok"}, f.kapamaSebebi.Items.Cast(Of String)())
        f.kapamaSebebi.SelectedIndex = 2
        Gir(f, "km", "1250", "km_KeyDown")
        Assert.Empty(mesajlar)
        Assert.Equal("1|201|3|1250", Factory.Nesne.ExecScalar(Of String)("SELECT km_s_id || '|' || km_cr_id || '|' || km_statu || '|' || CAST(km AS int) FROM WT_KM"))
    End Sub

    <Fact>
    Public Sub ShelfCountTakesKalanFromTheDownloadedCustomerSales()
        Calistir(VeriAlVeMusteri(), "PictureBox1_Click", Nothing, EventArgs.Empty)
        Dim f As frmCariSayim = Application.OpenForms.OfType(Of frmCariSayim)().Single()
        ' C001 bought 6 of S001 and gave 1 back.
        Gir(f, "txtBarkod", "8690000000011", "txtBarkod_KeyDown")
        Assert.Equal(5D, CDec(f.txtKalan.Text))
        f.txtMiktar.Text = "2"
        Assert.Equal(3D, CDec(f.txtSatis.Text))
        ' The back office sells C001 four more; a second Veri Alma in the session brings them.
        Sunucuda("INSERT INTO STOK_HAREKETLERI (sth_tarih, sth_stok_kod, sth_tip, sth_cikis_depo_no, sth_miktar, sth_cari_kodu, sth_normal_iade) " &
                 "VALUES ('2024-01-20 08:00:00', 'S001', 1, 2, 4, 'C001', 0)")
        Calistir(menu, "picVeriAl_Click", menu, EventArgs.Empty)
        Gir(f, "txtBarkod", "8690000000011", "txtBarkod_KeyDown")
        Assert.Equal(9D, CDec(f.txtKalan.Text))
    End Sub

    <Fact>
    Public Sub WithTheServerStoppedNothingIsExchanged()
        sunucu.Dispose()
        sunucu = Nothing
        Assert.False(Synchronizer.Get.isOnline)
        ' The start keeps the settings it has.
        Config.GetConfig.Add(CParams.PlasiyerNo, "P07")
        Synchronizer.Get.TerminalAyarYukle()
        Assert.Equal("P07", Config.GetConfig.GetValue(CParams.PlasiyerNo))

        ' frmMikroSend says so and stays open until its picture is tapped.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.OfType(Of frmMikroSend)().FirstOrDefault()
                               If f Is Nothing OrElse Not f.Controls.Find("lblMessage", True)(0).Text.Contains("Ofline") Then Return
                               t.Dispose()
                               Dim resim As Control = f.Controls.Find("PictureBox1", True)(0)
                               GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(resim, {EventArgs.Empty})
                           End Sub
        t.Start()
        Assert.Equal("Bağlantı Durumu Ofline. Transfer Yapılamadı.", Aktar(frmMikroSend.Tip.VeriBosalt))
    End Sub
End Class
