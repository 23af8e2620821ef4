using System;
using System.Collections.Generic;
using System.Data.SqlServerCe;
using System.Globalization;
using System.IO;
using System.Text;
using TORRIFEN.Functions.TorrifenService;

namespace TORRIFEN.Functions
{
    /// <summary>
    /// The handheld's exchange with the back-office web service (TorrifenService.WebService): the
    /// device settings (TerminalAyarYukle), the download of the WT_ tables, kdvlist and the print
    /// designs (StartSenkron, "Veri Alma") and the upload of unsent documents (EvrakGonder, "Veri
    /// Gönderme"). The SQL comes from the ISql of the accounting package in the settings. It opens
    /// its own connections to CnnStr, because EvrakGonder runs on a worker thread while the forms
    /// use Factory. StartSenkron and EvrakGonder yield one message per step for the forms to show;
    /// an error ends the run with a "Hata: ..." message and leaves what is not done for the next run.
    ///
    /// Row format (the same text is at the top of stubs/SyncService/SyncService.cs):
    /// - DownloadData returns one string per result row: the fields joined by a tab. In a field a
    ///   backslash is written \\, a tab \t, a line feed \n, a carriage return \r; NULL is \N.
    ///   Numbers use '.' as decimal separator, dates are yyyy-MM-dd HH:mm:ss, booleans 1 or 0.
    /// - DownloadDataNoSplit returns the first column of each row as plain text ("" for NULL).
    /// - SaveInvoiceHeader takes one document per call: headerLines[0] holds TERMINAL_ID,
    ///   DOCUMENT_TYPE, INVOICE_SERIES, INVOICE_NUMBER, CUSTOMER_CODE, DOCUMENT_DATE, SUBTOTAL,
    ///   VAT_TOTAL, DISCOUNT_TOTAL, GENERAL_TOTAL, STORE_CODE, RESPONSIBILITY_CODE, EXPLANATION,
    ///   BELGE_NO, PRINTED, ADRES_NO; each detail line is an INVOICE_DETAILS row (LINE_NUMBER,
    ///   PROMO_ID, PRODUCT_CODE, AMOUNT, PRICE, DISCOUNT_RATE_1..5, VAT_RATE, DISCOUNT_TOTAL,
    ///   LINE_TOTAL, LINE_NET_TOTAL, CURRENCY, CURRENCY_RATE, TEVKIFAT_TURU, TEVKIFAT_TUTARI) or, for
    ///   a collection (DOCUMENT_TYPE 30), a RECEIVING row (DOCUMENT_TYPE, CARD_NO, DRAFT_TYPE, BANK,
    ///   BRANCH, DRAW_DATE, DRAWER, DRAFT_NO, ACCOUNT_CODE, TOTAL).
    /// - SaveStockMovement takes STOCK_MOVEMENT rows: TERMINAL_ID, DOCUMENT_TYPE, DOCUMENT_SERIAL,
    ///   DOCUMENT_NUMBER, LINE_NUMBER, PRODUCT_CODE, AMOUNT, PRICE, CUSTOMER_CODE, STORE_ID,
    ///   LOADING_STORE, DOCUMENT_DATE, ISKONTO1..5, VAT_RATE, ADRES_NO.
    /// </summary>
    public class Synchronizer
    {
        static readonly Synchronizer instance = new Synchronizer();
        /// <summary>Mikro's currency numbers, in the order of MikroSql.DovizSql.</summary>
        static readonly string[] Dovizler = { "TL", "USD", "EUR", "CAD", "DKK", "SEK", "CHF", "NOK", "YPY", "SAR", "KWD", "AUD", "GBP" };
        /// <summary>The back office's payment kinds (TahsilatTipi): Nakit 0, KrediKarti 1, Cek 2, Havale 3, Senet 4.</summary>
        static readonly string[] TahsilatTipleri = { "Nakit", "Kredi Kartı", "Çek", "Havale", "Senet" };
        /// <summary>Held for a whole download or upload, so two runs never send the same document.</summary>
        readonly object calisiyor = new object();
        string paket;
        string adres;

        private Synchronizer()
        {
        }

        public static Synchronizer Get
        {
            get { return instance; }
        }

        /// <summary>"Data Source = ...\TORRIFEN.sdf", the file the forms use.</summary>
        public string CnnStr { get; set; }

        /// <summary>The program's folder: kdvlist and the downloaded files go there.</summary>
        public string AppPath { get; set; }

        /// <summary>
        /// The number of route weeks the program starts with; the download keeps the route of
        /// every week (WT_ROUTE.c_hafta), so nothing here reads it.
        /// </summary>
        public int Hafta { get; set; }

        /// <summary>
        /// Takes the accounting package and the server's address from the settings.
        /// </summary>
        public void Initialize()
        {
            paket = Ayar(CParams.EntegrasyonPaketi, "Mikro V15");
            adres = Ayar(CParams.SRV_URL, "http://localhost:5370/WebService.asmx");
        }

        public bool isOnline
        {
            get
            {
                try
                {
                    return Servis().Online();
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Stores this device's DEVICE_PARAMETERS whose codes are CParams names in Config. It runs
        /// before the database exists; when the server cannot be reached the settings stay as
        /// they are.
        /// </summary>
        public void TerminalAyarYukle()
        {
            try
            {
                AyarlariAl();
            }
            catch (Exception)
            {
            }
        }

        void AyarlariAl()
        {
            foreach (string satir in Servis().DownloadData(Sql(Ayar(CParams.TerminalNo, "1")).TerminalAyarSql))
            {
                string[] alan = Ayir(satir);
                if (alan.Length > 1 && Enum.IsDefined(typeof(CParams), alan[0]))
                    Config.GetConfig.Add((CParams)Enum.Parse(typeof(CParams), alan[0]), alan[1] ?? "");
            }
            Config.GetConfig.Save();
        }

        /// <summary>
        /// One WT_ table that an ISql query fills. Incremental tables take only the rows changed
        /// since the last download and replace them by key; the others are emptied first.
        /// </summary>
        class Indirme
        {
            public string Mesaj, Tablo;
            public string[] Anahtar, Filtre;
            public bool Kimlikli, Artimli, Paketli;
            public Func<ISql, string> Sorgu;

            public Indirme(string mesaj, string tablo, string anahtar, Func<ISql, string> sorgu, params string[] filtre)
            {
                Mesaj = mesaj;
                Tablo = tablo;
                Anahtar = anahtar.Length == 0 ? new string[0] : anahtar.Split(',');
                Sorgu = sorgu;
                Filtre = filtre;
            }
        }

        /// <summary>
        /// Veri Alma: the device settings, every WT_ table an ISql query feeds, kdvlist and the
        /// files the server lists.
        /// </summary>
        public IEnumerable<string> StartSenkron()
        {
            lock (calisiyor)
            {
                DateTime baslangic = DateTime.Now;
                yield return "Terminal ayarları alınıyor...";
                string hata = Dene(AyarlariAl);
                if (hata != null)
                {
                    yield return hata;
                    yield break;
                }
                string depo = Ayar(CParams.Depo, "0"), onek = Ayar(CParams.StokKodFiltre, "");
                string bugun = baslangic.ToString("yyyy.MM.dd", CultureInfo.InvariantCulture);
                string tarih = "1900.01.01";
                hata = Dene(delegate
                {
                    string son = Ayar(CParams.SonSenkron, "");
                    if (son.Length > 0 && Convert.ToInt32(Skaler("SELECT COUNT(*) FROM WT_STOK")) > 0)
                        tarih = Cevir.StringToDate(son).ToString("yyyy.MM.dd", CultureInfo.InvariantCulture);
                });
                if (hata != null)
                {
                    yield return hata;
                    yield break;
                }
                List<Indirme> liste = new List<Indirme>
                {
                    new Indirme("Ana gruplar alınıyor...", "WT_ANAGRUP", "anagrup_kod", s => s.AnaGrupSql),
                    new Indirme("Alt gruplar alınıyor...", "WT_ALTGRUP", "", s => s.AltGrupSql),
                    new Indirme("Kategoriler alınıyor...", "WT_KATEGORI", "", s => s.KategoriSql),
                    new Indirme("Depolar alınıyor...", "WT_DEPO", "depo_kod", s => s.DepoSql),
                    new Indirme("Stoklar alınıyor...", "WT_STOK", "stk_kod", s => s.StokSql, depo, tarih, onek) { Artimli = true },
                    new Indirme("Barkodlar alınıyor...", "WT_BARKOD", "b_barkod", s => s.BarkodSql, tarih, onek) { Artimli = true },
                    new Indirme("Birimler alınıyor...", "WT_BIRIM", "birim_kod,birim_stk_id", s => s.BirimSql, tarih, onek) { Artimli = true, Kimlikli = true },
                    new Indirme("Stok miktarları alınıyor...", "WT_STOKMIKTAR", "sm_stok_id,sm_depo_id", s => s.StokMiktarSql, onek),
                    new Indirme("Cariler alınıyor...", "WT_CARI", "cr_kod", s => s.CariSql),
                    new Indirme("Cari adresleri alınıyor...", "WT_CADRES", "ca_id,ca_no", s => s.CariAdresSql, tarih) { Artimli = true },
                    new Indirme("Rut listesi alınıyor...", "WT_ROUTE", "c_id,ca_id,c_hafta,c_gun", s => s.RouteSql, Ayar(CParams.PlasiyerNo, "")),
                    new Indirme("Cari satışları alınıyor...", "WT_CARISATIS", "stk_kod,cari_kod", s => s.CariSatisSql, Ayar(CParams.PlasiyerNo, "")),
                    new Indirme("Kapama sebepleri alınıyor...", "WT_KAPAMASEBEP", "kapama_kod", s => s.KapamaSebepSql),
                    new Indirme("Satıcılar alınıyor...", "WT_SATICI", "s_kod", s => s.SaticiSql),
                    new Indirme("Kampanyalar alınıyor...", "WT_KAMPANYA", "kmp_id", s => s.KampanyaSql),
                    new Indirme("Stok kampanyaları alınıyor...", "WT_STOKKAMPANYA", "sk_kmp_id,sk_stk_id", s => s.StokKampanyaSql) { Kimlikli = true },
                    new Indirme("Cari kampanyaları alınıyor...", "WT_CARIKAMPANYA", "ck_cr_id,ck_kmp_id", s => s.CariKampanyaSql) { Kimlikli = true },
                    new Indirme("Döviz kurları alınıyor...", "WT_DOVIZ", "doviz_kisa_ad", s => s.DovizSql) { Kimlikli = true },
                    new Indirme("Vergi oranları alınıyor...", "WT_VERGI", "", s => s.VergiOranlari) { Kimlikli = true },
                    new Indirme("Bankalar alınıyor...", "WT_BANKA", "banka_kod", s => s.BankaSql),
                    new Indirme("Satış şartları alınıyor...", "WT_CARIFIYAT", "cf_stok_id,cf_cari_id", s => s.SatisSartiListesi, depo, bugun) { Paketli = true },
                    new Indirme("İskonto matrisleri alınıyor...", "WT_ISKONTOMATRIS", "isk_id", s => s.IskontoMatrisleri),
                    new Indirme("Cari föyleri alınıyor...", "WT_CARIFOY", "", s => s.CariFoySql)
                };
                WebService servis = Servis();
                foreach (Indirme indirme in liste)
                {
                    yield return indirme.Mesaj;
                    hata = Dene(delegate { Indir(servis, indirme, tarih == "1900.01.01"); });
                    if (hata != null)
                    {
                        yield return hata;
                        yield break;
                    }
                }
                yield return "Fiyat listeleri alınıyor...";
                hata = Dene(delegate
                {
                    List<string> kdvlist = new List<string>();
                    for (int liste = 1; liste <= 10; liste++)
                        foreach (string deger in servis.DownloadDataNoSplit(Sql(liste.ToString(CultureInfo.InvariantCulture)).FiyatKdvDahil))
                        {
                            kdvlist.Add(liste + "-" + (deger == "1" || deger.ToLowerInvariant() == "true"));
                            break;
                        }
                    File.WriteAllLines(Path.Combine(AppPath, "kdvlist"), kdvlist.ToArray());
                });
                if (hata != null)
                {
                    yield return hata;
                    yield break;
                }
                yield return "Dizaynlar alınıyor...";
                hata = Dene(delegate
                {
                    foreach (string dosya in servis.ListFiles())
                        File.WriteAllBytes(Path.Combine(AppPath, Path.GetFileName(dosya)), servis.DownloadFile(dosya));
                    Config.GetConfig.Add(CParams.SonSenkron, baslangic);
                    Config.GetConfig.Save();
                });
                yield return hata ?? "Veri alma tamamlandı.";
            }
        }

        /// <summary>
        /// Writes the rows of one query into its table in one transaction. Identity columns are
        /// left to the database; a row with more fields than the other columns starts with the
        /// server's own id, which is dropped; one with fewer fills the first columns.
        /// </summary>
        void Indir(WebService servis, Indirme indirme, bool tamami)
        {
            string sql;
            try
            {
                sql = indirme.Sorgu(Sql(indirme.Filtre));
            }
            catch (NotSupportedException)
            {
                return;
            }
            if (string.IsNullOrEmpty(sql)) return;
            string[] satirlar = servis.DownloadData(sql);
            using (SqlCeConnection cnn = new SqlCeConnection(CnnStr))
            {
                cnn.Open();
                List<string> kolonlar = new List<string>();
                List<Type> tipler = new List<Type>();
                using (SqlCeDataReader rd = Komut(cnn, null, "SELECT * FROM " + indirme.Tablo + " WHERE 1 = 0").ExecuteReader())
                    for (int i = indirme.Kimlikli ? 1 : 0; i < rd.FieldCount; i++)
                    {
                        kolonlar.Add(rd.GetName(i));
                        tipler.Add(rd.GetFieldType(i));
                    }
                SqlCeTransaction trn = cnn.BeginTransaction();
                if (!indirme.Artimli || tamami) Komut(cnn, trn, "DELETE FROM " + indirme.Tablo).ExecuteNonQuery();
                foreach (string satir in satirlar)
                {
                    string[] alan = Ayir(satir);
                    // WorkSql.SatisSartiListesi packs the price and its five discounts into one
                    // ';'-joined field, followed by the VAT rate that WT_CARIFIYAT has no column for.
                    if (indirme.Paketli && alan.Length == 4 && alan[2] != null && alan[2].IndexOf(';') >= 0)
                    {
                        List<string> acik = new List<string> { alan[0], alan[1] };
                        acik.AddRange(alan[2].Split(';'));
                        alan = acik.ToArray();
                    }
                    int atla = Math.Max(0, alan.Length - kolonlar.Count), n = alan.Length - atla;
                    if (indirme.Anahtar.Length > 0)
                    {
                        SqlCeCommand sil = Komut(cnn, trn, "DELETE FROM " + indirme.Tablo + " WHERE " + string.Join(" AND ", Array.ConvertAll(indirme.Anahtar, k => k + " = @" + k)));
                        foreach (string k in indirme.Anahtar)
                        {
                            int i = kolonlar.IndexOf(k);
                            sil.Parameters.AddWithValue("@" + k, Deger(alan[atla + i], tipler[i]));
                        }
                        sil.ExecuteNonQuery();
                    }
                    SqlCeCommand ekle = Komut(cnn, trn, "INSERT INTO " + indirme.Tablo + " (" + string.Join(", ", kolonlar.GetRange(0, n).ToArray()) +
                        ") VALUES (" + string.Join(", ", kolonlar.GetRange(0, n).ConvertAll(k => "@" + k).ToArray()) + ")");
                    for (int i = 0; i < n; i++) ekle.Parameters.AddWithValue("@" + kolonlar[i], Deger(alan[atla + i], tipler[i]));
                    ekle.ExecuteNonQuery();
                }
                trn.Commit();
            }
        }

        /// <summary>
        /// One unsent document: the message shown while it goes up, the call that sends it and
        /// the statements that then mark it sent.
        /// </summary>
        class Evrak
        {
            public string Mesaj;
            public Action Gonder;
            public List<KeyValuePair<string, object>> Isaretle = new List<KeyValuePair<string, object>>();
        }

        /// <summary>
        /// Veri Gönderme: sends each unsent invoice, order, collection, return and vehicle
        /// load/unload once, then marks it sent.
        /// </summary>
        public IEnumerable<string> EvrakGonder()
        {
            lock (calisiyor)
            {
                List<Evrak> evraklar = new List<Evrak>();
                string hata = Dene(delegate { evraklar = Evraklar(Servis()); });
                if (hata != null)
                {
                    yield return hata;
                    yield break;
                }
                int gonderilen = 0;
                foreach (Evrak evrak in evraklar)
                {
                    yield return evrak.Mesaj;
                    hata = Dene(delegate
                    {
                        evrak.Gonder();
                        using (SqlCeConnection cnn = new SqlCeConnection(CnnStr))
                        {
                            cnn.Open();
                            foreach (KeyValuePair<string, object> isaret in evrak.Isaretle)
                            {
                                SqlCeCommand cmd = Komut(cnn, null, isaret.Key);
                                cmd.Parameters.AddWithValue("@id", isaret.Value);
                                cmd.ExecuteNonQuery();
                            }
                        }
                    });
                    if (hata != null)
                    {
                        yield return hata;
                        yield break;
                    }
                    gonderilen++;
                }
                yield return gonderilen == 0 ? "Gönderilecek evrak yok." : "Veri gönderme tamamlandı. " + gonderilen + " evrak gönderildi.";
            }
        }

        /// <summary>
        /// Reads the unsent documents as the back office's rows: WT_CHAREKET invoices (cins 2,
        /// lines in WT_SHAREKET), orders (cins 1, WT_SIPARIS) and collections (cins 3,
        /// WT_TAHSILAT) go through SaveInvoiceHeader; returns (WT_IADE) and vehicle loads and
        /// unloads (WT_SHAREKET cins 4 and 5) through SaveStockMovement. The line flags are set
        /// before the header's, which is the one that selects a document.
        /// </summary>
        List<Evrak> Evraklar(WebService servis)
        {
            List<Evrak> evraklar = new List<Evrak>();
            string terminal = Ayar(CParams.TerminalNo, "1"), depo = Ayar(CParams.Depo, ""), srm = Ayar(CParams.Responsibility, "");
            using (SqlCeConnection cnn = new SqlCeConnection(CnnStr))
            {
                cnn.Open();
                foreach (object[] h in Oku(cnn, "SELECT char_sira, char_cins, char_evr_seri, char_evr_sira, cr_kod, char_tarih, char_ara_tutar, char_kdv_tutar, " +
                    "char_iskonto_tutar, char_meblag, char_aciklama, char_belgeno, char_yazdirildi FROM WT_CHAREKET INNER JOIN WT_CARI ON char_cr_id = cr_id " +
                    "WHERE char_send_state = 0 AND char_cins IN (1, 2, 3) ORDER BY char_sira", null))
                {
                    int cins = Convert.ToInt32(h[1]);
                    string aciklama = Convert.ToString(h[10]);
                    string[] parca = aciklama.Split(':');
                    int adresNo;
                    if (parca.Length < 2 || !int.TryParse(parca[1].Trim(), out adresNo)) adresNo = 1;
                    string baslik = Satir(terminal, cins == 2 ? 21 : cins == 1 ? 10 : 30, h[2], h[3], h[4], h[5], h[6], h[7], h[8], h[9], depo, srm, aciklama, h[11], h[12], adresNo);
                    List<object[]> satirlar;
                    if (cins == 3)
                    {
                        satirlar = Oku(cnn, "SELECT tah_cesit, tah_kart_no, tah_cek_tip, tah_banka_ad, tah_sube_ad, tah_keside_tarih, tah_keside_eden, tah_cek_no, " +
                            "tah_hesap_no, tah_tutar FROM WT_TAHSILAT WHERE tah_sira = @id ORDER BY tah_satir", h[0]);
                        foreach (object[] s in satirlar)
                        {
                            s[0] = Array.IndexOf(TahsilatTipleri, Convert.ToString(s[0]));
                            if (!(s[5] is DateTime)) s[5] = h[5];
                        }
                    }
                    else
                    {
                        satirlar = cins == 2
                            ? Oku(cnn, "SELECT shar_satir, shar_sk_id, stk_kod, shar_stk_miktar, shar_fiyat, shar_isk1, shar_isk2, shar_isk3, shar_isk4, shar_isk5, shar_kdv_oran, " +
                                "shar_isk_tutar, shar_ara_tutar, shar_tutar, shar_doviz_ad, shar_doviz_kur, shar_tevkifat_tip, shar_tevkifat FROM WT_SHAREKET INNER JOIN WT_STOK " +
                                "ON shar_stk_id = stk_id WHERE shar_sira = @id AND shar_cins = 2 ORDER BY shar_satir", h[0])
                            : Oku(cnn, "SELECT sip_satir, sip_sk_id, stk_kod, sip_stk_miktar, sip_fiyat, sip_isk1, sip_isk2, sip_isk3, sip_isk4, sip_isk5, sip_kdv_oran, " +
                                "sip_isk_tutar, sip_ara_tutar, sip_tutar, sip_doviz_ad, sip_doviz_kur, 0, 0 FROM WT_SIPARIS INNER JOIN WT_STOK ON sip_stk_id = stk_id " +
                                "WHERE sip_sira = @id ORDER BY sip_satir", h[0]);
                        foreach (object[] s in satirlar)
                        {
                            if (s[1] is DBNull) s[1] = 0;
                            s[14] = Math.Max(0, Array.IndexOf(Dovizler, Convert.ToString(s[14]).Trim().ToUpperInvariant()));
                            if (s[15] is DBNull || Convert.ToDecimal(s[15]) == 0) s[15] = 1;
                        }
                    }
                    string[] detay = satirlar.ConvertAll(s => Satir(s)).ToArray();
                    Evrak evrak = new Evrak
                    {
                        Mesaj = (cins == 2 ? "Fatura " : cins == 1 ? "Sipariş " : "Tahsilat ") + h[2] + "-" + h[3] + " gönderiliyor...",
                        Gonder = () => servis.SaveInvoiceHeader(detay, new[] { baslik })
                    };
                    if (cins == 2) evrak.Isaretle.Add(new KeyValuePair<string, object>("UPDATE WT_SHAREKET SET shar_send_state = 1 WHERE shar_sira = @id AND shar_cins = 2", h[0]));
                    evrak.Isaretle.Add(new KeyValuePair<string, object>("UPDATE WT_CHAREKET SET char_send_state = 1 WHERE char_sira = @id", h[0]));
                    evraklar.Add(evrak);
                }
                Hareketler(evraklar, servis, Oku(cnn, "SELECT iade_sira, 0, iade_evrak_seri, iade_evrak_sira, stk_kod, iade_miktar, iade_fiyat, cr_kod, iade_belge_tarihi, " +
                    "iade_isk1, iade_isk2, iade_isk3, iade_isk4, iade_isk5, stk_kdv, iade_adres_no FROM WT_IADE INNER JOIN WT_STOK ON iade_stk_id = stk_id " +
                    "INNER JOIN WT_CARI ON iade_cid = cr_id WHERE iade_send_state = 0 ORDER BY iade_evrak_seri, iade_evrak_sira, iade_sira", null),
                    terminal, depo, null, "UPDATE WT_IADE SET iade_send_state = 1 WHERE iade_sira = @id");
                Hareketler(evraklar, servis, Oku(cnn, "SELECT shar_id, shar_cins, shar_evrak_seri, shar_evrak_sira, stk_kod, shar_stk_miktar, shar_fiyat, '', shar_tarih, " +
                    "shar_isk1, shar_isk2, shar_isk3, shar_isk4, shar_isk5, shar_kdv_oran, 0, shar_kdepo, shar_hdepo FROM WT_SHAREKET INNER JOIN WT_STOK ON shar_stk_id = stk_id " +
                    "WHERE shar_cins IN (4, 5) AND shar_send_state = 0 ORDER BY shar_cins, shar_evrak_seri, shar_evrak_sira, shar_sira, shar_satir", null),
                    terminal, depo, Ayar(CParams.BayiKod, ""), "UPDATE WT_SHAREKET SET shar_send_state = 1 WHERE shar_id = @id");
            }
            return evraklar;
        }

        /// <summary>
        /// Groups stock movement lines (id, cins, seri, sira, stock, amount, price, customer, date,
        /// isk1..5, vat, address [, source depot, target depot]) into one SaveStockMovement call
        /// per document: a return is type 0 from the device's depot, a vehicle load (cins 4) 40
        /// and an unload (cins 5) 51 for the dealer (musteri).
        /// </summary>
        void Hareketler(List<Evrak> evraklar, WebService servis, List<object[]> satirlar, string terminal, string depo, string musteri, string isaretle)
        {
            Evrak evrak = null;
            List<string> detay = null;
            string oncekiAnahtar = null;
            foreach (object[] s in satirlar)
            {
                int cins = Convert.ToInt32(s[1]);
                int tip = cins == 4 ? 40 : cins == 5 ? 51 : 0;
                string anahtar = cins + "\t" + s[2] + "\t" + s[3];
                if (anahtar != oncekiAnahtar)
                {
                    List<string> liste = detay = new List<string>();
                    evrak = new Evrak
                    {
                        Mesaj = (tip == 0 ? "İade " : tip == 40 ? "Araç yükleme " : "Araç boşaltma ") + s[2] + "-" + s[3] + " gönderiliyor...",
                        Gonder = () => servis.SaveStockMovement(liste.ToArray())
                    };
                    evraklar.Add(evrak);
                    oncekiAnahtar = anahtar;
                }
                detay.Add(Satir(terminal, tip, s[2], s[3], s[0], s[4], s[5], s[6], musteri ?? s[7], s.Length > 16 ? s[16] : depo, s.Length > 16 ? s[17] : "",
                    s[8], s[9], s[10], s[11], s[12], s[13], s[14], s[15]));
                evrak.Isaretle.Add(new KeyValuePair<string, object>(isaretle, s[0]));
            }
        }

        /// <summary>
        /// A fresh ISql of the configured package with the given Filter values queued, so no value
        /// is left over from another query.
        /// </summary>
        ISql Sql(params string[] filtre)
        {
            if (paket == null) Initialize();
            ISql sql;
            if (paket == "WorkGroup")
            {
                sql = new WorkSql();
                sql.FirmaKod = Ayar(CParams.MikroFirmaKodu, "");
                sql.DonemKod = Ayar(CParams.MikroDonemNo, "");
            }
            else if (paket == "Mikro V14") sql = new MikroV14Sql();
            else sql = new MikroV15Sql();
            // An empty value is not queued (MikroSql's setter takes "" for a clear that fails);
            // reading an empty queue gives "", so only a trailing value may be empty.
            foreach (string f in filtre)
                if (f.Length > 0) sql.Filter = f;
            return sql;
        }

        WebService Servis()
        {
            if (adres == null) Initialize();
            WebService servis = new WebService();
            servis.Url = adres;
            return servis;
        }

        static string Ayar(CParams anahtar, string varsayilan)
        {
            string deger = Config.GetConfig.GetValue(anahtar, varsayilan);
            return deger.Length == 0 ? varsayilan : deger;
        }

        /// <summary>
        /// Runs one step; null when it worked, else the message that ends the run.
        /// </summary>
        static string Dene(Action adim)
        {
            try
            {
                adim();
                return null;
            }
            catch (Exception ex)
            {
                return "Hata: " + ex.Message;
            }
        }

        static SqlCeCommand Komut(SqlCeConnection cnn, SqlCeTransaction trn, string sql)
        {
            SqlCeCommand cmd = new SqlCeCommand(sql, cnn);
            if (trn != null) cmd.Transaction = trn;
            return cmd;
        }

        object Skaler(string sql)
        {
            using (SqlCeConnection cnn = new SqlCeConnection(CnnStr))
            {
                cnn.Open();
                return Komut(cnn, null, sql).ExecuteScalar();
            }
        }

        static List<object[]> Oku(SqlCeConnection cnn, string sql, object id)
        {
            List<object[]> satirlar = new List<object[]>();
            SqlCeCommand cmd = Komut(cnn, null, sql);
            if (id != null) cmd.Parameters.AddWithValue("@id", id);
            using (SqlCeDataReader rd = cmd.ExecuteReader())
                while (rd.Read())
                {
                    object[] satir = new object[rd.FieldCount];
                    rd.GetValues(satir);
                    satirlar.Add(satir);
                }
            return satirlar;
        }

        /// <summary>
        /// A downloaded field as the value of a column of the given type; NULL, and "" in a
        /// column that is not text, are DBNull.
        /// </summary>
        static object Deger(string alan, Type tip)
        {
            if (alan == null || (alan.Length == 0 && tip != typeof(string))) return DBNull.Value;
            CultureInfo inv = CultureInfo.InvariantCulture;
            if (tip == typeof(int)) return decimal.ToInt32(Math.Round(decimal.Parse(alan, NumberStyles.Float, inv)));
            if (tip == typeof(decimal)) return decimal.Parse(alan, NumberStyles.Float, inv);
            if (tip == typeof(bool)) return alan == "1" || alan.ToLowerInvariant() == "true";
            if (tip == typeof(DateTime)) return DateTime.Parse(alan, inv);
            return alan;
        }

        /// <summary>
        /// Fields joined by tabs, escaped as the row format says.
        /// </summary>
        static string Satir(params object[] alanlar)
        {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < alanlar.Length; i++)
            {
                object v = alanlar[i];
                if (i > 0) sb.Append('\t');
                if (v == null || v is DBNull) sb.Append("\\N");
                else if (v is DateTime) sb.Append(((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));
                else if (v is bool) sb.Append((bool)v ? "1" : "0");
                else sb.Append(Convert.ToString(v, CultureInfo.InvariantCulture).Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\n", "\\n").Replace("\r", "\\r"));
            }
            return sb.ToString();
        }

        static string[] Ayir(string satir)
        {
            string[] alanlar = satir.Split('\t');
            for (int i = 0; i < alanlar.Length; i++)
            {
                if (alanlar[i] == "\\N")
                {
                    alanlar[i] = null;
                    continue;
                }
                StringBuilder sb = new StringBuilder();
                for (int j = 0; j < alanlar[i].Length; j++)
                {
                    char c = alanlar[i][j];
                    if (c == '\\' && j + 1 < alanlar[i].Length)
                    {
                        char e = alanlar[i][++j];
                        c = e == 't' ? '\t' : e == 'n' ? '\n' : e == 'r' ? '\r' : e;
                    }
                    sb.Append(c);
                }
                alanlar[i] = sb.ToString();
            }
            return alanlar;
        }
    }
}
