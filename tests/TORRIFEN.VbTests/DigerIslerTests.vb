Imports System.IO
Imports System.Reflection
Imports C1.Win.C1FlexGrid
Imports TORRIFEN.Data
Imports TORRIFEN.Functions
Imports Xunit

''' <summary>
''' The main menu's other jobs, through the forms' own handlers, on a TORRIFEN.sdf made by the
''' program's start with the rows Veri Alma brings from the demo server (two depots, the van's
''' stock, a customer on the route): vehicle load and unload, the count file, the customer shelf
''' count, the five reports and the visit close. Message boxes are answered as they open.
''' </summary>
Public Class DigerIslerTests
    Implements IDisposable

    ''' <summary>
    ''' Folder of the assembly that holds FrmAnaMenu; the constructor deletes the database, settings
    ''' and kdvlist files here before the program's start makes them again.
    ''' </summary>
    Private ReadOnly klasor As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)
    ''' <summary>
    ''' The live dictionary inside the Config singleton, not a copy, so each write here changes what
    ''' the forms read at once.
    ''' </summary>
    Private ReadOnly ayarlar As Dictionary(Of String, String) = AyarSozlugu()
    ''' <summary>
    ''' Field initializers run before the constructor body, so this copy holds the settings as they
    ''' were before PlasiyerNo and Depo are set; Dispose puts them back from it.
    ''' </summary>
    Private ReadOnly eskiAyarlar As New Dictionary(Of String, String)(ayarlar)
    ''' <summary>
    ''' Forms already open before the test; Dispose closes only the forms opened after this
    ''' snapshot.
    ''' </summary>
    Private ReadOnly acikFormlar As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
    ''' <summary>
    ''' Text of every message box Yanitla answered, in the order they opened, for the tests to
    ''' assert on.
    ''' </summary>
    Private ReadOnly mesajlar As New List(Of String)
    Private ReadOnly cevaplar As New Queue(Of String)
    Private ReadOnly dialoglar As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread while a modal dialog's message loop runs, so Yanitla
    ''' can answer dialogs that a handler opened while the test is still waiting inside that
    ''' handler.
    ''' </summary>
    Private ReadOnly saat As New Timer With {.Interval = 50}
    Private ReadOnly menu As FrmAnaMenu

    Public Sub New()
        ' File.Delete does not throw on a missing file, so a first run and a repeated run start
        ' from the same empty folder.
        For Each dosya As String In {"TORRIFEN.sdf", "ayarlar.ini", "kdvlist"}
            File.Delete(Path.Combine(klasor, dosya))
        Next
        MdlMain.kdvDahilHaricList.Clear()
        If Logging.GetLog.LogFile Is Nothing Then Logging.GetLog.LogFile = Path.Combine(klasor, "TORRIFEN.log")
        ' The timer must run before the first start, because any message box the start opens would
        ' otherwise block the constructor.
        AddHandler saat.Tick, AddressOf Yanitla
        saat.Start()
        ' The first start builds the database; that menu is thrown away at once, and the seed rows
        ' below go into the new tables.
        Baslat().Dispose()
        ' Depot 1 is the central store and depot 2 the van; every stock check below reads depot 2.
        Sql("INSERT INTO WT_DEPO (depo_id, depo_kod, depo_ad) VALUES (1, '1', 'Merkez Depo'), (2, '2', 'Araç 34 ABC 01')")
        Sql("INSERT INTO WT_SATICI (s_id, s_kod, s_ad, s_depoKod) VALUES (1, 'P01', 'Ahmet Satıcı', '34ABC01')")
        Sql("INSERT INTO WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv, stk_fiyat) VALUES (101, 'S001', 'Maden Suyu 200 ml', 1, 11), (102, 'S002', 'Meyve Suyu 1 L', 10, 25.75)")
        Sql("INSERT INTO WT_BARKOD (b_barkod, b_stk_id, b_brm_id) VALUES ('8690000000011', 101, 1), ('8690000000035', 102, 1)")
        ' Van stock before any test: 42 of product 101 and 24 of product 102. Every expected stock
        ' figure in the tests starts from these.
        Sql("INSERT INTO WT_STOKMIKTAR (sm_stok_id, sm_depo_id, sm_miktar) VALUES (101, 1, 192), (101, 2, 42), (102, 1, 96), (102, 2, 24)")
        ' Old balance 1000 and current balance 0 are the starting figures the balance report shows
        ' before cariBakiyeGuncelle runs.
        Sql("INSERT INTO WT_CARI (cr_id, cr_kod, cr_ad, cr_eski_bakiye, cr_anlik_bakiye) VALUES (201, 'C001', 'Yıldız Market', 1000, 0)")
        Sql("INSERT INTO WT_CADRES (ca_id, ca_no, ca_adres) VALUES (201, 1, 'Bağdat Cad. No 5')")
        Sql("INSERT INTO WT_ROUTE (r_id, c_id, ca_id, c_statu, c_hafta, c_gun) VALUES (1, 201, 1, 0, 1, 1)")
        ayarlar("PlasiyerNo") = "P01"
        ' The device works from depot 2, so the load and unload forms treat the van as their own
        ' depot.
        ayarlar("Depo") = "2"
        ' The second start reads the settings and rows made above; this is the menu every test
        ' drives.
        menu = Baslat()
    End Sub

    ''' <summary>
    ''' Closes what the test left open and puts the settings and the MdlMain globals back.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray is needed because disposing a form removes it from OpenForms while the loop
        ' runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(acikFormlar).ToArray()
            f.Dispose()
        Next
        menu.Dispose()
        saat.Dispose()
        ' Cleared and refilled in place, not replaced, because Config keeps its own reference to
        ' this dictionary.
        ayarlar.Clear()
        For Each a As KeyValuePair(Of String, String) In eskiAyarlar
            ayarlar.Add(a.Key, a.Value)
        Next
        ' Called again after the restore, as the Km test calls it after changing a setting.
        MdlMain.InitSettings()
        MdlMain._depoID = 0 : MdlMain._depoAd = "" : MdlMain._saticiId = -1 : MdlMain._saticiKod = "" : MdlMain._saticiAd = ""
        MdlMain._cariKod = "" : MdlMain._cariAd = "" : MdlMain._routeId = -1 : MdlMain._cariAdresNo = -1
    End Sub

    Private Shared Function AyarSozlugu() As Dictionary(Of String, String)
        ' Reads the private instance field values of Config.GetConfig by reflection; it throws if
        ' that field is renamed.
        Return CType(GetType(Config).GetField("values", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Config.GetConfig), Dictionary(Of String, String))
    End Function

    Private Shared Function Baslat() As FrmAnaMenu
        Dim f As New FrmAnaMenu
        ' The form is never shown, so its Load handler is called directly to run the start-up
        ' work.
        Calistir(f, "FrmAnaMenu_Load", f, EventArgs.Empty)
        Return f
    End Function

    Private Shared Sub Sql(ByVal komut As String)
        Factory.Nesne.ExecQuery(komut)
    End Sub

    Private Shared Function Deger(Of T)(ByVal sorgu As String) As T
        Return Factory.Nesne.ExecScalar(Of T)(sorgu)
    End Function

    ''' <summary>A private method or event handler of a form, as the form's events call it.</summary>
    Private Shared Function Calistir(ByVal nesne As Object, ByVal ad As String, ParamArray args As Object()) As Object
        ' Finds public or non-public instance methods by name only; an overloaded name throws
        ' AmbiguousMatchException, a missing one throws NullReferenceException, and an exception
        ' inside the handler comes back wrapped in TargetInvocationException.
        Return nesne.GetType().GetMethod(ad, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(nesne, args)
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal ad As String) As T
        ' Searches nested containers too and takes the first match; a missing name throws on the
        ' index.
        Return CType(f.Controls.Find(ad, True)(0), T)
    End Function

    ''' <summary>Types text into a box and presses Enter there (its KeyDown handler).</summary>
    Private Shared Sub Gir(ByVal f As Form, ByVal kutu As String, ByVal metin As String, ByVal handler As String)
        Ctl(Of Control)(f, kutu).Text = metin
        ' The form, not the box, is passed as sender, so handlers that read sender would not see
        ' the box.
        Calistir(f, handler, f, New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Acik(Of T As Form)() As T
        ' The last form of type T in OpenForms, which lets a test pick up the window a handler has
        ' just opened.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>
    ''' Answers an open message box with the next queued button (OK when none is queued, else its
    ''' last button) and keeps its text; hands any other open dialog to the next queued action.
    ''' </summary>
    Private Sub Yanitla(ByVal sender As Object, ByVal e As EventArgs)
        ' Only visible modal forms are answered; ToArray is needed because clicking a button
        ' closes the form and changes OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToArray()
            ' A message box is recognised by its private msgbox_text field; any modal form without
            ' it counts as another dialog.
            Dim metin As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If metin IsNot Nothing Then
                mesajlar.Add(CStr(metin.GetValue(f)))
                Dim dugme As String = If(cevaplar.Count > 0, cevaplar.Dequeue(), "OK")
                Dim dugmeler As Button() = f.Controls.OfType(Of Button)().ToArray()
                ' A queued button text the box lacks, or the default OK on a box with no OK
                ' button, falls back to the last button.
                Dim secilen As Button = If(dugmeler.FirstOrDefault(Function(b) b.Text = dugme), dugmeler.Last())
                secilen.PerformClick()
            ElseIf dialoglar.Count > 0 Then
                dialoglar.Dequeue()(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A main-menu key (2 load, 3 unload), then frmBelgeGiris as the salesman fills it: the series,
    ''' a date two days back, the number it proposes on entering the box, Enter.
    ''' </summary>
    Private Function SevkAc(ByVal tus As Keys, ByVal seri As String) As frmDepoSevk
        ' Queued before the key press, because the key handler does not return until this dialog
        ' has closed.
        dialoglar.Enqueue(Sub(f)
                              Ctl(Of Control)(f, "txtSeri").Text = seri
                              Ctl(Of DateTimePicker)(f, "dteTarih").Value = Today.AddDays(-2)
                              ' Calling the number box's GotFocus handler is what makes the dialog
                              ' propose the next document number, as entering the box would.
                              Calistir(f, "ExTextBox2_GotFocus", f, EventArgs.Empty)
                              Calistir(f, "txtSira_KeyDown", f, New KeyEventArgs(Keys.Enter))
                          End Sub)
        Calistir(menu, "FrmAnaMenu_KeyDown", menu, New KeyEventArgs(tus))
        ' The Enter in the dialog opens frmDepoSevk, picked up here as the newest one.
        Return Acik(Of frmDepoSevk)()
    End Function

    Private Shared Function Stok(ByVal stkId As Integer) As Decimal
        ' Always the van depot 2; the id is joined into the SQL as a number.
        Return Deger(Of Decimal)("SELECT sm_miktar FROM WT_STOKMIKTAR WHERE sm_depo_id = 2 AND sm_stok_id = " & stkId)
    End Function

    ''' <summary>Ticks rows of the Toplu grid the way typing a quantity does (AfterEdit).</summary>
    Private Shared Sub TopluMiktar(ByVal f As frmDepoSevk, ByVal arama As String, ByVal miktar As Decimal)
        Ctl(Of Control)(f, "txt_arama").Text = arama
        ' The search fills the Toplu grid, and row 1 is assumed to be the first product found.
        Calistir(f, "AramaIslemi")
        Dim grid As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "C1FlexGrid1")
        grid(1, 4) = miktar
        grid.Row = 1
        ' The grid is passed as sender with column 4, as an edit of the quantity cell would raise
        ' it.
        Calistir(f, "C1FlexGrid1_AfterEdit", grid, New RowColEventArgs(1, 4))
    End Sub

    <Fact>
    Public Sub AracYuklemeLoadsTheVanUnderTheDocumentsSeriesAndNoRollsItBack()
        Dim f As frmDepoSevk = SevkAc(Keys.D2, "AY")
        ' Opening the document stored its proposed number back in the settings.
        Assert.Equal("1", ayarlar("SevkSira"))
        Assert.Equal("Araç 34 ABC 01", Ctl(Of Control)(f, "kaynakDepo").Text)
        Gir(f, "barkod", "8690000000099", "barkod_KeyDown")
        ' An unknown barcode is refused with one message and nothing is entered.
        Assert.Equal({"Ürün Aracınızda Mevcut Değil."}, mesajlar)
        Gir(f, "barkod", "8690000000011", "barkod_KeyDown")
        Gir(f, "miktar", "10", "miktar_KeyDown")
        ' 42 in the van plus the 10 just loaded.
        Assert.Equal(52D, Stok(101))
        ' One line of the document the dialog numbered and dated: from the chosen depot into the van.
        Dim gun As String = Today.AddDays(-2).ToString("yyyy-MM-dd")
        ' 111.1 equals 10 × 11 with the 1% VAT of product 101: 110 × 1.01; depot 1 is the source
        ' and depot 2 the target.
        Assert.Equal("4|0|10.0|AY|1|1|2|111.1|" & gun, Deger(Of String)("SELECT shar_cins || '|' || shar_tip || '|' || shar_stk_miktar || '|' || shar_evrak_seri || '|' || shar_evrak_sira || '|' || shar_kdepo || '|' || shar_hdepo || '|' || shar_tutar || '|' || SUBSTR(shar_tarih, 1, 10) FROM WT_SHAREKET"))
        ' A second entry taken back with Sil is not taken back again by No.
        Gir(f, "barkod", "8690000000011", "barkod_KeyDown")
        Gir(f, "miktar", "5", "miktar_KeyDown")
        ' Row 1 is the second entry, the 5 just added, so Sil takes stock from 57 back to 52.
        Ctl(Of DataGrid)(f, "ExGridView1").CurrentRowIndex = 1
        cevaplar.Enqueue("Yes")
        Ctl(Of Button)(f, "Button1").PerformClick()
        Assert.Equal(52D, Stok(101))
        ' Toplu Yükleme: a load adds to the van, whatever the van held.
        TopluMiktar(f, "Meyve", 30D)
        ' Column 5 is the tick that the AfterEdit call set for the row.
        Assert.True(CBool(Ctl(Of C1FlexGrid)(f, "C1FlexGrid1")(1, 5)))
        cevaplar.Enqueue("Yes")
        Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
        Ctl(Of Button)(f, "BtnBosalt").PerformClick()
        ' 24 in the van plus 30 from the Toplu tab.
        Assert.Equal(54D, Stok(102))
        ' Liste: the van's stock by name.
        Ctl(Of Control)(f, "ad").Text = "M"
        Ctl(Of Button)(f, "BtnAd").PerformClick()
        ' Both product names start with M, so the name search lists two rows.
        Assert.Equal(2, CType(Ctl(Of DataGrid)(f, "ExGridView2").DataSource, DataTable).Rows.Count)
        ' No: this visit's single entries go back, and so does the document number.
        cevaplar.Enqueue("No")
        f.Close()
        Assert.True(f.IsDisposed)
        ' Only the single entry of 10 was taken back: 52 − 10.
        Assert.Equal(42D, Stok(101))
        Assert.Equal("1|" & gun, Deger(Of String)("SELECT COUNT(*) || '|' || MIN(SUBSTR(shar_tarih, 1, 10)) FROM WT_SHAREKET WHERE shar_cins = 4"))
        Assert.Equal("0", ayarlar("SevkSira"))
    End Sub

    <Fact>
    Public Sub AracBosaltmaCannotTakeMoreThanTheVanHolds()
        ' Key 3 opens the same form in unload mode under series AB.
        Dim f As frmDepoSevk = SevkAc(Keys.D3, "AB")
        Gir(f, "barkod", "8690000000011", "barkod_KeyDown")
        Gir(f, "miktar", "50", "miktar_KeyDown")
        ' 50 is more than the 42 in the van, so the entry is refused with no row and no stock
        ' change.
        Assert.Equal({"Varolan Miktardan Daha Fazla Boşaltamazsınız!"}, mesajlar)
        Assert.Equal(42D, Stok(101))
        Assert.Equal(0, Deger(Of Integer)("SELECT COUNT(*) FROM WT_SHAREKET"))
        Gir(f, "barkod", "8690000000011", "barkod_KeyDown")
        Gir(f, "miktar", "40", "miktar_KeyDown")
        ' 42 − 40; the row records the move from the van (depot 2) back to depot 1, the reverse of
        ' a load.
        Assert.Equal(2D, Stok(101))
        Assert.Equal("5|1|40.0|AB|2|1", Deger(Of String)("SELECT shar_cins || '|' || shar_tip || '|' || shar_stk_miktar || '|' || shar_evrak_seri || '|' || shar_kdepo || '|' || shar_hdepo FROM WT_SHAREKET"))
        ' Sil gives the stock back.
        cevaplar.Enqueue("Yes")
        Ctl(Of Button)(f, "Button1").PerformClick()
        Assert.Equal(42D, Stok(101))
        Assert.Equal(0, Deger(Of Integer)("SELECT COUNT(*) FROM WT_SHAREKET"))
        ' Toplu Boşaltma: a quantity above the van's stock is cleared; one within it is unloaded.
        TopluMiktar(f, "Meyve", 30D)
        ' 30 is above the 24 of product 102 in the van, so AfterEdit refuses it and clears the
        ' cell.
        Assert.Equal("Girmiş Olduğunuz Miktar Araçtaki Miktardan Daha Fazla", mesajlar.Last())
        Assert.Equal(DBNull.Value, Ctl(Of C1FlexGrid)(f, "C1FlexGrid1")(1, 4))
        TopluMiktar(f, "Meyve", 4D)
        cevaplar.Enqueue("Yes")
        Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
        Ctl(Of Button)(f, "BtnBosalt").PerformClick()
        ' 24 − 4 unloaded through the Toplu tab.
        Assert.Equal(20D, Stok(102))
        ' A ticked row whose quantity is then edited to 0 takes nothing off the van.
        TopluMiktar(f, "Meyve", 4D)
        ' Set directly without AfterEdit, so the row stays ticked while its quantity is 0.
        Ctl(Of C1FlexGrid)(f, "C1FlexGrid1")(1, 4) = 0D
        cevaplar.Enqueue("Yes")
        Ctl(Of TabControl)(f, "TabControl1").SelectedIndex = 1
        Ctl(Of Button)(f, "BtnBosalt").PerformClick()
        Assert.Equal(20D, Stok(102))
        cevaplar.Enqueue("Yes")
        f.Close()
        ' The Toplu unload of 4 and the ticked row edited to 0 both left rows under series AB.
        Assert.Equal("4.0|0.0", Deger(Of String)("SELECT GROUP_CONCAT(shar_stk_miktar, '|') FROM WT_SHAREKET WHERE shar_cins = 5 AND shar_evrak_seri = 'AB'"))
        Assert.Equal("1", ayarlar("SevkSira"))
    End Sub

    <Fact>
    Public Sub SayimWritesTheCountFileAndContinuesAListedOne()
        ' A path from the root of the current drive, where FrmSayim keeps its count files.
        Dim belgeler As String = "\My Documents"
        ' Recorded so the finally block removes the folder only if this test made it and it is
        ' empty.
        Dim yeniKlasor As Boolean = Not Directory.Exists(belgeler)
        Dim dosya As String = belgeler & "\DIGERTEST.sym"
        Directory.CreateDirectory(belgeler)
        Try
            File.Delete(dosya)
            Calistir(menu, "PictureBox2_Click_1", menu, EventArgs.Empty)
            Dim f As FrmSayim = Acik(Of FrmSayim)()
            Ctl(Of Control)(f, "txt_dosya").Text = "DIGERTEST"
            Ctl(Of Button)(f, "btn_basla").PerformClick()
            For Each satir As String() In {({"8690000000011", "7"}), ({"1234", "3"}), ({"8690000000035", "2"})}
                Ctl(Of Control)(f, "txt_barkod").Text = satir(0)
                ' Leaving the barcode box looks the product up; Enter in the quantity box then
                ' writes the line.
                Calistir(f, "txt_barkod_LostFocus", f, EventArgs.Empty)
                Gir(f, "txt_miktar", satir(1), "txt_miktar_KeyDown")
            Next
            ' The unknown barcode cleared the fields, so it was not written.
            Assert.Equal({"8690000000011;7", "8690000000035;2"}, File.ReadAllLines(dosya))
            ' A new name starts its own file, and the first name, started in this session, continues.
            For Each ad As String In {"DIGERTEST2", "DIGERTEST"}
                Ctl(Of Control)(f, "txt_dosya").Text = ad
                Ctl(Of Button)(f, "btn_basla").PerformClick()
                Ctl(Of Control)(f, "txt_barkod").Text = "8690000000035"
                Calistir(f, "txt_barkod_LostFocus", f, EventArgs.Empty)
                Gir(f, "txt_miktar", "1", "txt_miktar_KeyDown")
            Next
            Assert.Equal({"8690000000035;1"}, File.ReadAllLines(belgeler & "\DIGERTEST2.sym"))
            Assert.Equal({"8690000000011;7", "8690000000035;2", "8690000000035;1"}, File.ReadAllLines(dosya))
            f.Close()
            Calistir(menu, "PictureBox2_Click_1", menu, EventArgs.Empty)
            f = Acik(Of FrmSayim)()
            Dim liste As ComboBox = Ctl(Of ComboBox)(f, "cmb_file")
            ' The reopened form lists saved count files; choosing one continues it.
            liste.SelectedIndex = liste.Items.IndexOf("DIGERTEST")
            ' Separator index 1 writes a space instead of the semicolon, as the last expected line
            ' shows.
            Ctl(Of ComboBox)(f, "cmb_ayirac").SelectedIndex = 1
            Ctl(Of Button)(f, "btn_basla").PerformClick()
            Ctl(Of Control)(f, "txt_barkod").Text = "8690000000011"
            Calistir(f, "txt_barkod_LostFocus", f, EventArgs.Empty)
            Gir(f, "txt_miktar", "5", "txt_miktar_KeyDown")
            Assert.Equal({"8690000000011;7", "8690000000035;2", "8690000000035;1", "8690000000011 5"}, File.ReadAllLines(dosya))
        Finally
            File.Delete(dosya)
            File.Delete(belgeler & "\DIGERTEST2.sym")
            If yeniKlasor AndAlso Not Directory.EnumerateFileSystemEntries(belgeler).Any() Then Directory.Delete(belgeler)
        End Try
    End Sub

    <Fact>
    Public Sub CariSayimKeepsOneShelfCountPerProduct()
        ' A recorded sale of 20 of S001 to this customer; the shelf count takes this as the amount
        ' left to sell from.
        Sql("INSERT INTO WT_CARISATIS (stk_kod, cari_kod, miktar) VALUES ('S001', 'C001', 20)")
        MdlMain._cariKod = "C001" : MdlMain._cariAd = "Yıldız Market"
        Dim cariMenu As New FrmCariAnaMenu
        ' The customer menu is never shown; its click handler opens the shelf count form.
        Calistir(cariMenu, "PictureBox1_Click", cariMenu, EventArgs.Empty)
        Dim f As frmCariSayim = Acik(Of frmCariSayim)()
        Gir(f, "txtBarkod", "1234", "txtBarkod_KeyDown")
        Assert.Equal("Ürün Bulunamadı !", Ctl(Of Control)(f, "txtStokAdi").Text)
        Gir(f, "txtMiktar", "8", "txtMiktar_KeyDown")
        ' A quantity entered after an unknown barcode writes no row.
        Assert.Equal(0, Deger(Of Integer)("SELECT COUNT(*) FROM WT_CARISAYIM"))
        For Each raf As String In {"5", "8"}
            Gir(f, "txtBarkod", "8690000000011", "txtBarkod_KeyDown")
            Assert.Equal("Maden Suyu 200 ml", Ctl(Of Control)(f, "txtStokAdi").Text)
            Assert.Equal(20D, CDec(Ctl(Of Control)(f, "txtKalan").Text))
            Ctl(Of Control)(f, "txtMiktar").Text = raf
            ' The sold amount appears as soon as the quantity text is set, before Enter: 20 − 5 =
            ' 15, then 20 − 8 = 12.
            Assert.Equal(20D - CDec(raf), CDec(Ctl(Of Control)(f, "txtSatis").Text))
            Calistir(f, "txtMiktar_KeyDown", f, New KeyEventArgs(Keys.Enter))
        Next
        ' An unknown barcode scanned after a found one, before its count, saves nothing.
        Gir(f, "txtBarkod", "8690000000011", "txtBarkod_KeyDown")
        Gir(f, "txtBarkod", "1234", "txtBarkod_KeyDown")
        Gir(f, "txtMiktar", "3", "txtMiktar_KeyDown")
        ' The count of 8 replaced the count of 5 for the same product and customer: kalan 20, raf
        ' 8, satis 12; Replace strips the decimal part the SQL text carries.
        Assert.Equal("101|201|20|8|12", Deger(Of String)("SELECT stk_id || '|' || cari_id || '|' || kalan || '|' || raf || '|' || satis FROM WT_CARISAYIM").Replace(".0", ""))
        ' None of the unknown barcodes opened a message box.
        Assert.Empty(mesajlar)
        cariMenu.Dispose()
    End Sub

    <Fact>
    Public Sub RaporlarShowTheDaysSalesReturnsAndCollections()
        Dim f As New FrmRaporAnaSayfa
        f.Show()
        Dim grid As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "C1FlexGrid1")
        ' Read on each call, because every report sets a new DataSource on the same grid.
        Dim tablo As Func(Of DataTable) = Function() CType(grid.DataSource, DataTable)
        ' Before any return, the return report's first row is missing: logged, and an empty grid.
        Calistir(f, "PictureBox5_Click", f, EventArgs.Empty)
        ' The one message box is the logged error for the missing first row of the return report.
        Assert.Single(mesajlar)
        Assert.Equal(0, tablo().Rows.Count)
        ' An invoice (2 x 11 with VAT 1%, as FrmFatura saves it), a return and a cash collection.
        Dim cHareket As New DbCHareket
        Dim sira As Integer = cHareket.maxSira()
        Dim tarih As String = Cevir.DateToString(Now)
        MdlMain._cariKod = "C001"
        ' Two of S001 at 11: 22 net, 0.22 VAT at 1%, 22.22 total.
        Call New DbShareket().hareketEkle(sira, 2, 1, 1, tarih, "S001", 2D, 11D, 0D, 0D, 0D, 0D, 0D, 1D, 0, "", 0D, 0D, 22D, 0.22D, 0D, 22.22D, "2", "", "A", 1, Now, 0, 0D, 0D)
        cHareket.hareketEkle("C001", sira, "", 2, 1, tarih, 22D, 0.22D, 0D, 22.22D, 0, DbCHareket.EvrakTipi.Satis)
        ' A return of 3 of S002 at 25.75; with its 10% VAT this is 77.25 × 1.1 = 84.975 off the
        ' balance.
        Call New DbIade().hareketEkle(1, "İade", "S002", 3D, "25,75", "C001", "I", 1, Now, 0D, 0D, 0D, 0D, 0D, 25.75D)
        Call New DbTahsilat().hareketEkle(sira + 1, 1, "Nakit", "", 0, "", "", "", "", "", "", 15D, "2")
        cHareket.hareketEkle("C001", sira + 1, "", 3, 0, tarih, 15D, 0D, 0D, 15D, 0, DbCHareket.EvrakTipi.Tahsilat)
        Dim sekme As TabControl = Ctl(Of TabControl)(f, "TabControl1")
        Calistir(f, "PictureBox1_Click", f, EventArgs.Empty)
        Assert.Equal("Stok Bazlı Günlük Satış Raporu", sekme.TabPages(1).Text)
        Assert.Equal("Maden Suyu 200 ml", tablo().Rows(0)(1))
        ' Column 9 of the last row holds the day's total, 22.22.
        Assert.Equal(22.22D, CDec(tablo().Rows.Cast(Of DataRow)().Last()(9)))
        Calistir(f, "PictureBox3_Click", f, EventArgs.Empty)
        Assert.Equal(New Object() {"Yıldız Market", 22.22D}, {tablo().Rows(0)(1), CDec(tablo().Rows(0)(6))})
        Calistir(f, "PictureBox5_Click", f, EventArgs.Empty)
        ' Row 2 is the general total line, here the 3 returned.
        Assert.Equal(New Object() {"Meyve Suyu 1 L", 3D, "Genel Toplam Miktar    :", 3D}, {tablo().Rows(0)(2), CDec(tablo().Rows(0)(3)), tablo().Rows(2)(2), CDec(tablo().Rows(2)(3))})
        Calistir(f, "PictureBox2_Click", f, EventArgs.Empty)
        Assert.Equal(New Object() {"Yıldız Market", 15D, 15D}, {tablo().Rows(0)(0), CDec(tablo().Rows(0)(1)), CDec(tablo().Rows(0)(6))})
        Calistir(f, "PictureBox4_Click", f, EventArgs.Empty)
        Assert.Equal("Cari Bakiye Raporu", sekme.TabPages(1).Text)
        ' Before the refresh the report shows the seeded figures: old 1000, current 0, total 1000.
        Assert.Equal({1000D, 0D, 1000D}, {CDec(tablo().Rows(0)(1)), CDec(tablo().Rows(0)(2)), CDec(tablo().Rows(0)(3))})
        ' Once the documents refresh it, the current balance holds the whole of it: 1000 - 15 - 84.975 + 22.22.
        cHareket.cariBakiyeGuncelle("C001")
        Calistir(f, "PictureBox4_Click", f, EventArgs.Empty)
        ' 1000 − 15 − 84.975 + 22.22 = 922.245, shown as both the current balance and the total.
        Assert.Equal({1000D, 922.245D, 922.245D}, {CDec(tablo().Rows(0)(1)), CDec(tablo().Rows(0)(2)), CDec(tablo().Rows(0)(3))})
        ' Still only the message from the first return report; the later reports raised none.
        Assert.Single(mesajlar)
        f.Close()
    End Sub

    <Fact>
    Public Sub VisitCloseAsksKmAboveTheDistanceSoFarWhenTheDeviceAsksForIt()
        ayarlar("KmKontrol") = "True"
        ' Re-read so the km check follows the setting just changed.
        MdlMain.InitSettings()
        Sql("INSERT INTO WT_KAPAMASEBEP (kapama_kod, kapama_ad) VALUES (3, 'Satış Yapıldı')")
        ' An earlier km record of 1200 for this salesman and customer, which the closing form
        ' shows as the distance so far.
        Call New DbKm().kmEkle("P01", "C001", 1, 1200D, 3)
        MdlMain._cariKod = "C001" : MdlMain._cariAd = "Yıldız Market" : MdlMain._routeId = 1 : MdlMain._cariAdresNo = 1
        Dim cariMenu As New FrmCariAnaMenu
        cariMenu.Show()
        ' Closing the visit from the customer menu opens FrmCariKapanis for the current customer
        ' and route.
        Calistir(cariMenu, "btnAnaListe_Click", cariMenu, EventArgs.Empty)
        Dim f As FrmCariKapanis = Acik(Of FrmCariKapanis)()
        Assert.Equal("C001", Ctl(Of Control)(f, "cariKodu").Text)
        Assert.Equal(1200D, CDec(Ctl(Of Control)(f, "alinanYol").Text))
        Gir(f, "km", "1200", "km_KeyDown")
        ' A km equal to the distance so far is refused, so the value must be above 1200, not
        ' merely at it.
        Assert.Equal({"Km'yi alınan yoldan daha az giremezsiniz."}, mesajlar)
        Assert.False(f.IsDisposed)
        Gir(f, "km", "1250", "km_KeyDown")
        Assert.True(f.IsDisposed)
        ' The route's status becomes the closing reason code 3 seeded above.
        Assert.Equal(3, Deger(Of Integer)("SELECT c_statu FROM WT_ROUTE WHERE r_id = 1"))
        Assert.Equal(1250D, Deger(Of Decimal)("SELECT MAX(km) FROM WT_KM"))
        ' Closing the visit clears the current customer and returns to the customer list.
        Assert.Equal("", MdlMain._cariKod)
        Assert.NotEmpty(Application.OpenForms.OfType(Of FrmCariList)())
    End Sub

End Class
