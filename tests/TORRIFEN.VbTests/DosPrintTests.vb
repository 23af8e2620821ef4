Imports System.Data
Imports System.IO
Imports System.Reflection
Imports TORRIFEN
Imports TORRIFEN.Data
Imports Xunit

''' <summary>
''' The lists' "Yazdır": DosPrint on the TORRIFEN.sdf that FrmAnaMenu's start makes, with a design
''' written the way the back office's frmDosDizayn.Dizayn_Kaydet writes it.
''' </summary>
<Collection("Factory")>
Public Class DosPrintTests

    <Fact>
    Public Sub YazdirPrintsTheInvoiceOnItsDesignAndMarksItPrinted()
        ' The database file is deleted beside the test assembly, so the program's start below has
        ' to create a new TORRIFEN.sdf rather than reuse rows from an earlier run.
        Dim dir As String = Path.GetDirectoryName(GetType(FrmAnaMenu).Assembly.Location)
        File.Delete(Path.Combine(dir, "TORRIFEN.sdf"))
        Using menu As New FrmAnaMenu
            ' FrmAnaMenu_Load is private, so it is invoked through reflection with the form as
            ' sender. The Using block disposes the form once the start has run.
            GetType(FrmAnaMenu).GetMethod("FrmAnaMenu_Load", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu, New Object() {menu, EventArgs.Empty})
        End Using

        ' The names go in as NVarChar parameters so the Turkish letters are stored. The assertion
        ' on the first printed line shows them coming out in plain ASCII.
        Factory.Nesne.ExecQuery("INSERT INTO WT_CARI (cr_id, cr_kod, cr_ad, cr_vergi_daire) VALUES (5, 'C1', @ad, @vd)", Prm.Get("@ad", "Çınar Gıda Ltd", SqlDbType.NVarChar), Prm.Get("@vd", "Kadıköy", SqlDbType.NVarChar))
        Factory.Nesne.ExecQuery("INSERT INTO WT_CADRES (ca_id, ca_no, ca_adres) VALUES (5, 1, 'Moda Cad. 1')")
        Factory.Nesne.ExecQuery("INSERT INTO WT_STOK (stk_id, stk_kod, stk_ad, stk_kdv) VALUES (1, 'S1', @ad, 18)", Prm.Get("@ad", "Çay 1 Kg", SqlDbType.NVarChar))
        Factory.Nesne.ExecQuery("INSERT INTO WT_BIRIM (birim_kod, birim_stk_id, birim_ad, birim_katsayi) VALUES (1, 1, 'ADET', 1)")
        Factory.Nesne.ExecQuery("INSERT INTO WT_BARKOD (b_barkod, b_stk_id, b_brm_id) VALUES ('8690001', 1, 1)")
        ' 2 x 50 with a 10% discount and 18% VAT, saved as FrmFatura saves an invoice.
        Dim cHareket As New DbCHareket
        ' The same maxSira value is passed to both the stock line and the header, and the later
        ' query finds the header by char_sira. It must be taken before either insert.
        Dim sira As Integer = cHareket.maxSira()
        Dim tarih As New Date(2026, 1, 15)
        Dim sHareket As New DbShareket
        ' The totals follow from 2 × 50 = 100, less a 10 discount, leaving 90. VAT of 18 % on 90
        ' is 16,20, so 100 + 16,20 − 10 = 106,20.
        sHareket.hareketEkle(sira, 2, 1, 1, Functions.Cevir.DateToString(tarih), "S1", 2D, 50D, 10D, 0D, 0D, 0D, 0D, 18D, 0, "", 0D, 0D, 100D, 16.2D, 10D, 106.2D, "D1", "", "A", 1, tarih, 0, 0D, 0D)
        cHareket.hareketEkle("C1", sira, "", 2, 1, Functions.Cevir.DateToString(tarih), 100D, 16.2D, 10D, 106.2D, 0, DbCHareket.EvrakTipi.Satis)

        ' The designer's files; line 4 names the .DES on the designing PC, and the handheld holds a
        ' copy beside the .HED.
        File.WriteAllLines(Path.Combine(dir, "DOSTEST.HED"), {"Dizayn Tipi         :DOS", "Font Name           :Arial", "Font Size           :9,00",
            "Dizayn Dosyası      :C:\Speedy\Tasarim\DOSTEST.DES", "File Path           :LPT5", "Toplam Satir Sayisi :8", "Hareket Satir Sayisi:3",
            "Hareket Baslangıç K.:4", "Alt Toplamlar Sabit :True", "Alt Toplamlar Kolon :51", "Satır Birleştir     :False"})
        ' Each field line is placed by 0-based column, 1-based row and width. VERGİ DAİRESİ at
        ' column 22 follows the 14-character name after 8 spaces, and numbers are right-aligned in
        ' their width.
        File.WriteAllLines(Path.Combine(dir, "DOSTEST.DES"), {"BTN;FİRMA ÜNVANI 1.SATIR;0;1;20;-1;False", "BTN;VERGİ DAİRESİ ;22;1;10;-1;False", "MS1;FATURA;0;2;6;-1;False",
            "STN;STOK ADI;0;4;12;-1;False", "STN;1.BİRİME GÖRE MİKTAR;12;4;6;-1;False", "STN;FİYAT;18;4;8;-1;False",
            "BTN;FATURA GENEL TOPLAM;18;7;8;-1;True", "BTN;YAZI İLE TUTAR;0;8;40;-1;True"})
        ' The output file is deleted so the lines read back come only from this print.
        File.Delete(Bluebird.Printer.Printer.OutputFile)

        ' As FrmFaturaListe's Yazdır does it, with the name DizaynListele lists plus ".hed".
        Dim dos As New DosPrint
        dos.Yazdir(dir & "\DOSTEST.hed", sira, "C1", 1, DosPrint.YazdirmaTipleri.Fatura)
        Dim sql As String = String.Format("SELECT char_yazdirildi FROM WT_CHAREKET WHERE char_sira = {0}", sira)
        ' Yazdir alone leaves the invoice unprinted. Only YazdirildiCheck sets char_yazdirildi, as
        ' the last assertion confirms.
        Assert.False(Factory.Nesne.ExecScalar(Of Boolean)(sql))
        dos.YazdirildiCheck(sira)

        Dim cikti As String() = File.ReadAllLines(Bluebird.Printer.Printer.OutputFile)
        ' The .HED gives 8 as the total row count, so the output has 8 lines, empty rows included.
        Assert.Equal(8, cikti.Length)
        Assert.Equal("Cinar Gida Ltd        Kadikoy", cikti(0))
        Assert.Equal("FATURA", cikti(1))
        Assert.Equal("Cay 1 Kg      2,00   50,00", cikti(3))
        ' FATURA GENEL TOPLAM sits at column 18 with width 8. Right-aligned, "106,20" takes 2
        ' spaces of padding, which makes 20 spaces before it.
        Assert.Equal(New String(" "c, 20) & "106,20", cikti(6))
        Assert.Contains("YUZ ALTI TL", cikti(7))
        Assert.True(Factory.Nesne.ExecScalar(Of Boolean)(sql))
    End Sub

End Class
