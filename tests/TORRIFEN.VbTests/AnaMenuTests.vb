Imports System.IO
Imports System.Reflection
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's start (FrmAnaMenu_Load, MdlMain.InitSettings) in its own folder, which under the
''' tests is the test bin folder.
''' </summary>
Public Class AnaMenuTests
    Implements IDisposable

    ''' <summary>
    ''' The program's folder: the start reads and writes TORRIFEN.sdf, ayarlar.ini, kdvlist and
    ''' Config.ini beside the assembly that holds FrmAnaMenu, which under the tests is this bin
    ''' folder.
    ''' </summary>
    Private ReadOnly klasor As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)

    Public Sub New()
        ' Every test starts with no database, barcode settings or VAT list, so each start behaves
        ' as a first start; File.Delete does nothing for a file that is not there.
        For Each dosya As String In {"TORRIFEN.sdf", "ayarlar.ini", "kdvlist"}
            File.Delete(Path.Combine(klasor, dosya))
        Next
        ' These MdlMain lists are shared, and without clearing they would keep entries from an
        ' earlier test.
        MdlMain.BarkodTipleri.Clear()
        MdlMain.kdvDahilHaricList.Clear()
    End Sub

    ''' <summary>
    ''' Leaves the settings and MdlMain as a first start finds them, for the other tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' An empty value for each of these settings means the next start reads no van stock
        ' choice, order quantity rule, exit password, salesman or depot.
        For Each ayar As CParams In {CParams.AracStok, CParams.SiparisMiktar, CParams.CikisSifresi, CParams.PlasiyerNo, CParams.Depo}
            Config.GetConfig.Add(ayar, "")
        Next
        Config.GetConfig.Add(CParams.OndalikBasamakSayisi, "2")
        Config.GetConfig.Add(CParams.TahsilatListesi, "False")
        File.Delete(Path.Combine(klasor, "kdvlist"))
        MdlMain.kdvDahilHaricList.Clear()
        ' InitSettings runs only after kdvlist is gone, so MdlMain's formats and flags follow the
        ' settings just put back.
        MdlMain.InitSettings()
        MdlMain.BarkodTipleri.Clear()
    End Sub

    ''' <summary>
    ''' FrmAnaMenu_Load is private, so it is called by reflection; this runs the program's start
    ''' without showing the menu.
    ''' </summary>
    Private Shared Function Baslat() As FrmAnaMenu
        Dim f As New FrmAnaMenu
        GetType(FrmAnaMenu).GetMethod("FrmAnaMenu_Load", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        Return f
    End Function

    <Fact>
    Public Sub FirstStartCreatesTheWholeSchema()
        Baslat()
        Assert.True(File.Exists(Path.Combine(klasor, "TORRIFEN.sdf")))
        ' 35 is the number of WT tables the start creates; the count comes from sqlite_master, so
        ' the .sdf is an SQLite file.
        Assert.Equal(35, Factory.Nesne.ExecScalar(Of Integer)("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name LIKE 'WT%'"))
        ' A table from the end of the list, with the primary key that its ALTER TABLE adds.
        Factory.Nesne.ExecQuery("INSERT INTO WT_SATICIDEPO (sd_skod, sd_dkod) VALUES (@s, @d)", Prm.Get("@s", "P1", SqlDbType.NVarChar), Prm.Get("@d", "D1", SqlDbType.NVarChar))
        ' The same salesman and depot pair a second time must be refused by the key.
        Assert.ThrowsAny(Of Exception)(Sub() Factory.Nesne.ExecQuery("INSERT INTO WT_SATICIDEPO (sd_skod, sd_dkod) VALUES (@s, @d)", Prm.Get("@s", "P1", SqlDbType.NVarChar), Prm.Get("@d", "D1", SqlDbType.NVarChar)))
    End Sub

    <Fact>
    Public Sub SecondStartOpensTheExistingFileAndReadsSalesmanAndDepot()
        ' The rows added after the first start must still be there after the second, and the
        ' single WT_SATICI row shows the second start kept the file as it was.
        Baslat()
        Factory.Nesne.ExecQuery("INSERT INTO WT_SATICI (s_id, s_kod, s_ad, s_depoKod) VALUES (7, @kod, @ad, @depo)", Prm.Get("@kod", "P7", SqlDbType.NVarChar), Prm.Get("@ad", "Ayşe Şahin", SqlDbType.NVarChar), Prm.Get("@depo", "34 ABC 12", SqlDbType.NVarChar))
        Factory.Nesne.ExecQuery("INSERT INTO WT_DEPO (depo_id, depo_kod, depo_ad) VALUES (3, @kod, @ad)", Prm.Get("@kod", "D3", SqlDbType.NVarChar), Prm.Get("@ad", "Araç Deposu", SqlDbType.NVarChar))
        Config.GetConfig.Add(CParams.PlasiyerNo, "P7")
        Config.GetConfig.Add(CParams.Depo, "D3")

        Baslat()
        Assert.Equal("Ayşe Şahin", MdlMain._saticiAd)
        Assert.Equal(7, MdlMain._saticiId)
        Assert.Equal("Araç Deposu", MdlMain._depoAd)
        Assert.Equal(3, MdlMain._depoID)
        Assert.Equal(1, Factory.Nesne.ExecScalar(Of Integer)("SELECT COUNT(*) FROM WT_SATICI"))
    End Sub

    <Fact>
    Public Sub AyarlarIniBarcodeTypesSplitWeighedAndCountedBarcodes()
        ' Each section gives the two-digit flag, the product part of 7 digits (flag included) and
        ' a quantity part of 5 digits.
        File.WriteAllLines(Path.Combine(klasor, "ayarlar.ini"), {"[AGIRLIKLI]", "bayrak:27", "urun:7", "miktar:5", "[ADETLI]", "bayrak:28", "urun:7", "miktar:5"})
        Baslat()

        Dim tartili As String() = MdlMain.BarkodDuzenle("271234500150")
        Assert.Equal("2712345", tartili(0))
        ' "00150" after "2712345" becomes 0.15 for a weighed barcode, while "00012" on a counted
        ' one becomes 12; a barcode with neither flag stays whole with quantity 1.
        Assert.Equal(0.15, CDbl(tartili(1)))
        Dim adetli As String() = MdlMain.BarkodDuzenle("281234500012")
        Assert.Equal("2812345", adetli(0))
        Assert.Equal(12.0, CDbl(adetli(1)))
        Dim diger As String() = MdlMain.BarkodDuzenle("8690000000001")
        Assert.Equal("8690000000001", diger(0))
        Assert.Equal(1.0, CDbl(diger(1)))
    End Sub

    <Fact>
    Public Sub InitSettingsReadsTheSettingsAndKdvlist()
        ' Each kdvlist line is "rate-flag"; rate 8 maps to True and 18 to False.
        File.WriteAllLines(Path.Combine(klasor, "kdvlist"), {"8-True", "18-False"})
        Config.GetConfig.Add(CParams.AracStok, "Evet")
        Config.GetConfig.Add(CParams.OndalikBasamakSayisi, "3")
        Config.GetConfig.Add(CParams.SiparisMiktar, "Uyar & İşlemi Durdur")
        Config.GetConfig.Add(CParams.CikisSifresi, "4321")
        Config.GetConfig.Add(CParams.TahsilatListesi, "True")

        MdlMain.InitSettings()
        ' "Evet" gives 0, three decimal places give both formats three zeros after the point, and
        ' "Uyar & İşlemi Durdur" gives 2.
        Assert.Equal(0, MdlMain._aracStok)
        Assert.Equal("#,###,##0.000", MdlMain._maximumDigitFormat)
        Assert.Equal("##0.000", MdlMain._maximumDigitFormat2)
        Assert.Equal(2, MdlMain._siparisMiktar)
        Assert.Equal("4321", MdlMain._cikis_sifresi)
        Assert.True(MdlMain._YazdirilanlarDegistirilmesin)
        Assert.False(MdlMain._YazdirilmadanCikilmansin)
        Assert.True(MdlMain.kdvDahilHaricList(8))
        Assert.False(MdlMain.kdvDahilHaricList(18))
        Assert.Contains("CikisSifresi=4321", File.ReadAllLines(Path.Combine(klasor, "Config.ini")))
    End Sub

    <Fact>
    Public Sub MainMenuClosesOnlyWithTheExitPassword()
        Config.GetConfig.Add(CParams.CikisSifresi, "")
        Dim f As New FrmAnaMenu
        f.Show()

        ' Close opens FrmCikisEkran modally and blocks, so the answer is armed first; İptal leaves
        ' the menu open, while "1981" lets it close and dispose.
        SifreGir(Nothing)
        f.Close()
        Assert.False(f.IsDisposed)

        SifreGir("1981")
        f.Close()
        Assert.True(f.IsDisposed)
    End Sub

    ''' <summary>
    ''' Answers the next FrmCikisEkran that opens: types sifre and presses Tamam, or presses İptal
    ''' when sifre is Nothing.
    ''' </summary>
    Private Shared Sub SifreGir(ByVal sifre As String)
        ' A forms Timer ticks on the UI thread even inside a modal dialog's loop; ticks before the
        ' exit screen opens return at once.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim ekran As Form = Application.OpenForms.OfType(Of FrmCikisEkran)().FirstOrDefault()
                               If ekran Is Nothing Then Return
                               ' Disposing stops the timer, so the dialog is answered once only.
                               t.Dispose()
                               If sifre Is Nothing Then
                                   CType(ekran.Controls.Find("btnIptal", True)(0), Button).PerformClick()
                               Else
                                   ekran.Controls.Find("txtSifre", True)(0).Text = sifre
                                   CType(ekran.Controls.Find("btnTamam", True)(0), Button).PerformClick()
                               End If
                           End Sub
        t.Start()
    End Sub
End Class
