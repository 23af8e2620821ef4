/*
 * Maps the terminal's field documents onto WorkGroup's PW_ tables. Each stock line,
 * current-account movement or order line is built as a column-to-value dictionary and passed to
 * DataLayer.GetLayer.Insert, or to InsertAll for depot transfers, and the result comes back as a
 * string. Every PW_ table name is built from the firma and donem codes, so FrimaKod and DonemKod
 * must be set before any other call. Codes arriving as text become ids through one scalar query
 * each, and VAT slots become rates through the lazily loaded KdvSira. The remaining members return
 * SQL text or run small lookups that callers use for lists, routes, and duplicate and number
 * checks.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// Writes the field documents into WorkGroup: stock lines into PW_firma_donem_SHAREKET
    /// (shar_), current-account movements into PW_firma_donem_CHAREKET (char_) and orders into
    /// PW_firma_donem_SIPARIS (sip_), with the stock, customer and depot codes turned into
    /// WorkGroup's ids; lists are read from PW_firma_ tables. The type arrays are
    /// {tip_id, cins_id, normal/iade, cins_id checked for duplicates}, with the kinds WorkGroupSql
    /// counts (8 sales invoice, 6 purchase invoice, 25 sales dispatch, 21 cash). A write returns
    /// the number of rows written.
    /// </summary>
    public class syncWorkGrup : ISynchronizer
    {
        /// <summary>
        /// Set only through FrimaKod and DonemKod and pasted into every PW_ table name, so with
        /// firma A and donem B the stock lines go to PW_A_B_SHAREKET.
        /// </summary>
        string firma, donem;
        /// <summary>
        /// Cache behind KdvSira; it is null until the first read.
        /// </summary>
        Dictionary<int, int> kdvSira;
        /// <summary>
        /// Depot transfer lines gathered by DepoSevkEkle across calls until a call arrives with
        /// sonlandir true.
        /// </summary>
        readonly List<Dictionary<string, object>> sevkSatirlari = new List<Dictionary<string, object>>();

        /// <summary>
        /// Each array is {tip_id, cins_id, iade flag, cins_id that Tablo filters on}. Sales
        /// invoices write tip 1 and cins 8; the matching return below flips tip to 0 and sets the
        /// iade flag to 1 while keeping cins 8.
        /// </summary>
        public int[] SatisFaturasi_CariHar_EvrakTipi { get { return new[] { 1, 8, 0, 8 }; } }
        public int[] SatisFaturasi_StokHar_EvrakTipi { get { return new[] { 1, 8, 0, 8 }; } }
        public int[] AlisFaturasi_CariHar_EvrakTipi { get { return new[] { 0, 6, 0, 6 }; } }
        public int[] AlisFaturasi_StokHar_EvrakTipi { get { return new[] { 0, 6, 0, 6 }; } }
        public int[] SatisIrsaliyesi_StokHar_EvrakTipi { get { return new[] { 1, 25, 0, 25 }; } }
        public int[] IadeFaturasi_CariHar_EvrakTipi { get { return new[] { 0, 8, 1, 8 }; } }
        public int[] IadeFaturasi_StokHar_EvrakTipi { get { return new[] { 0, 8, 1, 8 }; } }
        /// <summary>
        /// Only slots 0 and 1 are read, by AlinanSipEkle, giving sip_tip_id 1 and sip_cins_id 0.
        /// </summary>
        public int[] AlinanSiparisEvrakTipi { get { return new[] { 1, 0, 0, 0 }; } }
        public int[] SatisIadeFaturasi_CariHar_EvrakTipi { get { return IadeFaturasi_CariHar_EvrakTipi; } }
        public int[] SatisIadeFaturasi_StokHar_EvrakTipi { get { return IadeFaturasi_StokHar_EvrakTipi; } }
        /// <summary>
        /// Purchase returns reverse the purchase invoice the same way: tip 0 becomes 1 and the iade
        /// flag becomes 1, while cins stays 6.
        /// </summary>
        public int[] AlisIadeFaturasi_CariHar_EvrakTipi { get { return new[] { 1, 6, 1, 6 }; } }
        public int[] AlisIadeFaturasi_StokHar_EvrakTipi { get { return new[] { 1, 6, 1, 6 }; } }
        /// <summary>
        /// Tablo uses slot 3 (24) to find existing transfers.
        /// </summary>
        public int[] DepoSevkEvrakTipi { get { return new[] { 1, 24, 0, 24 }; } }
        /// <summary>
        /// Tip 0 is written for receipts; TediyeEkle writes 1 - 0 = 1 for payments, with the same
        /// cins 21.
        /// </summary>
        public int[] TahsilatEvrakTipi { get { return new[] { 0, 21, 0, 21 }; } }

        public string DonemKod { set { donem = value; } }
        public string FrimaKod { set { firma = value; } }

        /// <summary>
        /// Company-level name: for firma A, Firma("STOK") gives PW_A_STOK, while Donem("SHAREKET")
        /// adds the period code and gives PW_A_B_SHAREKET.
        /// </summary>
        string Firma(string name) { return "PW_" + firma + "_" + name; }
        string Donem(string name) { return "PW_" + firma + "_" + donem + "_" + name; }
        /// <summary>
        /// A new WorkSql is built on each read, so it carries the codes set at that moment.
        /// </summary>
        WorkSql Sql { get { return new WorkSql { FirmaKod = firma, DonemKod = donem }; } }
        /// <summary>
        /// A null value is sent as DBNull.Value, so the parameter goes to the server as SQL NULL.
        /// </summary>
        static SqlParameter P(string name, object value) { return new SqlParameter(name, value ?? DBNull.Value); }

        /// <summary>
        /// The lookup's raw scalar result goes into the row dictionaries without conversion.
        /// </summary>
        object Id(string sql, string kod) { return DataLayer.GetLayer.ExecScalar(sql, P("@kod", kod)); }
        object StokId(string kod) { return Id("SELECT stok_id FROM " + Firma("STOK") + " WHERE (stok_code = @kod)", kod); }
        object CariId(string kod) { return Id("SELECT cari_id FROM " + Firma("CARI") + " WHERE (cari_kod = @kod)", kod); }
        /// <summary>
        /// Depots are resolved by the database's scalar function for the company, not by a table
        /// select.
        /// </summary>
        object DepoId(string kod) { return Id("SELECT dbo." + Firma("Depo_Id") + "(@kod)", kod); }
        /// <summary>
        /// A missing slot gives 0. For example, kdv 2 gives the rate of the third row of
        /// Sql.VergiOranlari, and kdv 7 with only five rows gives 0.
        /// </summary>
        int Oran(int sira) { int oran; return KdvSira.TryGetValue(sira, out oran) ? oran : 0; }

        public string SharEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, int adresNo, int tevkifatTipi, int DovizID, decimal DovizKur)
        {
            // The shared line fields come from StokSatiri; only the withholding type and the
            // currency rate are added here.
            Dictionary<string, object> s = StokSatiri(tip, cins, normal_iade, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, cikis_depo,
                yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no);
            s.Add("shar_tevkifat_tip", tevkifatTipi);
            s.Add("shar_doviz_kur", DovizKur);
            // The Insert result is turned into the string the caller gets back.
            return DataLayer.GetLayer.Insert(Donem("SHAREKET"), s).ToString();
        }

        /// <summary>
        /// Lines are kept until the last one (sonlandir) and then written in one transaction.
        /// </summary>
        public string DepoSevkEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, bool sonlandir)
        {
            // Each call resolves its ids at once, but nothing is written until sonlandir.
            sevkSatirlari.Add(StokSatiri(tip, cins, normal_iade, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, cikis_depo,
                yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no));
            // Every line before the last returns "0"; the last call returns InsertAll's result for
            // all gathered lines.
            return sonlandir ? DataLayer.GetLayer.InsertAll(Donem("SHAREKET"), sevkSatirlari).ToString() : "0";
        }

        /// <summary>
        /// Builds one SHAREKET row. Stock, customer and both depots are looked up by code, which is
        /// four queries per line. kdv becomes a rate through Oran, and shar_create_date is the
        /// local clock at build time.
        /// </summary>
        Dictionary<string, object> StokSatiri(int tip, int cins, int normal_iade, DateTime tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, decimal yekun, decimal isk1, decimal isk2, decimal isk3,
            decimal isk4, decimal isk5, int kdv, decimal fiyat, string belge_no)
        {
            return new Dictionary<string, object> {
                { "shar_tip_id", tip }, { "shar_cins_id", cins }, { "shar_iade", normal_iade }, { "shar_evrak_seri", seri }, { "shar_evrak_sira", sira },
                { "shar_satir", satir }, { "shar_belge_date", tarih }, { "shar_stk_id", StokId(stok_kod) }, { "shar_cr_id", CariId(cari_kod) },
                { "shar_stk_miktar", miktar }, { "shar_hdepo", DepoId(giris_depo) }, { "shar_kdepo", DepoId(cikis_depo) }, { "shar_tutar", yekun },
                { "shar_isk1", isk1 }, { "shar_isk2", isk2 }, { "shar_isk3", isk3 }, { "shar_isk4", isk4 }, { "shar_isk5", isk5 },
                { "shar_kdv_oran", Oran(kdv) }, { "shar_fiyat", fiyat }, { "shar_belgeno", belge_no }, { "shar_create_date", DateTime.Now } };
        }

        public string NormalSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int _adresno)
        {
            // Plain orders are written with tip 0, cins 0 and a currency rate of 1.
            return Siparis(0, 0, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, 1);
        }

        public string AlinanSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int dovizCinsi, decimal dovizKur, int DovizID, decimal DovizKur, int adresno)
        {
            // Tip and cins come from AlinanSiparisEvrakTipi, and DovizKur is stored as
            // sip_doviz_kur.
            return Siparis(AlinanSiparisEvrakTipi[0], AlinanSiparisEvrakTipi[1], evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo,
                yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, DovizKur);
        }

        public string ProformaSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no)
        {
            // Proforma and branch orders take tip and cins from the caller and a rate of 1.
            return Siparis(tip, cins, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, 1);
        }

        public string SubeSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no)
        {
            return Siparis(tip, cins, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, 1);
        }

        string Siparis(int tip, int cins, DateTime tarih, string seri, int sira, int satir, string stok_kod, string cari_kod, decimal miktar,
            string depo, decimal yekun, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5, int kdv, decimal fiyat, string belge_no, decimal kur)
        {
            // Writes one SIPARIS row per call with sip_state_id 0; only the single depo given is
            // resolved to an id.
            return DataLayer.GetLayer.Insert(Donem("SIPARIS"), new Dictionary<string, object> {
                { "sip_tip_id", tip }, { "sip_cins_id", cins }, { "sip_state_id", 0 }, { "sip_seri", seri }, { "sip_sira", sira }, { "sip_satir", satir },
                { "sip_tarih", tarih }, { "sip_stk_id", StokId(stok_kod) }, { "sip_cr_id", CariId(cari_kod) }, { "sip_stk_miktar", miktar },
                { "sip_depo_id", DepoId(depo) }, { "sip_tutar", yekun }, { "sip_isk1", isk1 }, { "sip_isk2", isk2 }, { "sip_isk3", isk3 },
                { "sip_isk4", isk4 }, { "sip_isk5", isk5 }, { "sip_vergi_oran", Oran(kdv) }, { "sip_fiyat", fiyat }, { "sip_belgeno", belge_no },
                { "sip_doviz_kur", kur }, { "sip_create_date", DateTime.Now } }).ToString();
        }

        /// <summary>
        /// Writes one CHAREKET row per document, with char_pozisyon 0 and no line number.
        /// </summary>
        public string CariHarKaydet(int tip, int cins, bool normal_iade
                    , int evrak_tip, string seri, int sira, DateTime tarih, string belge_no, string carikod
                    , decimal aratoplam, decimal meblag, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5, decimal isk6
                    , decimal vergi1, decimal vergi2, decimal vergi3, decimal vergi4, decimal vergi5, decimal vergi6
                    , string firma_no, string sube_no, int vade, string srmKod, string depoKod, string plasiyerKod
                    , string kasaKodu, string aciklama, bool yazdirildi, Dictionary<string, decimal> tevkifatTutari)
        {
            // Withholding arrives as amounts per key and is stored as one total; the dictionary
            // must not be null, because foreach over null throws.
            decimal tevkifat = 0;
            foreach (decimal t in tevkifatTutari.Values) tevkifat += t;
            // Discounts 1–6 and taxes 1–6 are each summed into one amount. The due date is the
            // document date plus vade days, so vade 30 puts it 30 days after tarih.
            return DataLayer.GetLayer.Insert(Donem("CHAREKET"), new Dictionary<string, object> {
                { "char_tip_id", tip }, { "char_cins_id", cins }, { "char_pozisyon", 0 }, { "char_iade", normal_iade }, { "char_evr_seri", seri },
                { "char_evr_sira", sira }, { "char_belge_date", tarih }, { "char_belgeno", belge_no }, { "char_cr_id", CariId(carikod) },
                { "char_ara_tutar", aratoplam }, { "char_meblag", meblag }, { "char_iskonto_tutar", isk1 + isk2 + isk3 + isk4 + isk5 + isk6 },
                { "char_kdv_tutar", vergi1 + vergi2 + vergi3 + vergi4 + vergi5 + vergi6 }, { "char_vade_tarihi", tarih.AddDays(vade) },
                { "char_aciklama", aciklama }, { "char_yazdirildi", yazdirildi }, { "char_tevkifat", tevkifat }, { "char_create_date", DateTime.Now } }).ToString();
        }

        public string TahsilatEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod)
        {
            // Receipts write tip 0, the first slot of TahsilatEvrakTipi.
            return Makbuz(TahsilatEvrakTipi[0], tahsilatTipi, tarih, seri, sira, satir, belgeNo, cariKodu, kasaHizKod, meblag, refNo, vade,
                bankaAdi, subeAdi, hesapNo, kesideYeri, kartNo, cekNo);
        }

        /// <summary>
        /// A payment is a receipt on the other side, so both share one kind and one duplicate check.
        /// </summary>
        public string TediyeEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod)
        {
            // 1 - 0 gives tip 1 for payments.
            return Makbuz(1 - TahsilatEvrakTipi[0], tahsilatTipi, tarih, seri, sira, satir, belgeNo, cariKodu, kasaHizKod, meblag, refNo, vade,
                bankaAdi, subeAdi, hesapNo, kesideYeri, kartNo, cekNo);
        }

        /// <summary>
        /// Tip comes from the caller, cins is TahsilatEvrakTipi[1] (21) on every call, and the
        /// TahsilatTipi value is stored as a byte in char_pozisyon.
        /// </summary>
        string Makbuz(int tip, TahsilatTipi pozisyon, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu, string kasaHizKod,
            decimal meblag, string refNo, DateTime vade, string bankaAdi, string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo)
        {
            return DataLayer.GetLayer.Insert(Donem("CHAREKET"), new Dictionary<string, object> {
                { "char_tip_id", tip }, { "char_cins_id", TahsilatEvrakTipi[1] }, { "char_pozisyon", (byte)pozisyon }, { "char_evr_seri", seri },
                { "char_evr_sira", sira }, { "char_satir", satir }, { "char_belge_date", tarih }, { "char_belgeno", belgeNo },
                { "char_cr_id", CariId(cariKodu) }, { "char_kasa_kod", kasaHizKod }, { "char_meblag", meblag }, { "char_refno", refNo },
                { "char_vade_tarihi", vade }, { "char_banka", bankaAdi }, { "char_sube", subeAdi }, { "char_hesap_no", hesapNo },
                { "char_kesideci", kesideYeri }, { "char_kart_no", kartNo }, { "char_cek_no", cekNo }, { "char_create_date", DateTime.Now } }).ToString();
        }

        /// <summary>
        /// The next reference of a kind: its name, a dash and a six-digit number one above the
        /// highest already written.
        /// </summary>
        public string TahsilatReferansNo(TahsilatTipi tip)
        {
            // The prefix is the enum value's name plus a dash: a kind named K gives "K-" and the
            // LIKE pattern "K-%".
            string onek = tip + "-";
            // MAX over text compares strings, which matches numeric order because every number is
            // zero-padded to six digits.
            object son = DataLayer.GetLayer.ExecScalar("SELECT MAX(char_refno) FROM " + Donem("CHAREKET") + " WHERE (char_refno LIKE @onek)", P("@onek", onek + "%"));
            // With no rows MAX gives NULL, which is not a string, so numbering starts at 1; after
            // K-000041 the next is K-000042. The text after the prefix must parse as an int.
            int no = son is string ? int.Parse(((string)son).Substring(onek.Length)) + 1 : 1;
            return onek + no.ToString("000000");
        }

        public string CariListeSql() { return Sql.CariSql; }

        public string RouteListeSql()
        {
            // Lists every route with the merchant's code and the customer's code and name, ordered
            // by merchant, week, day and visit.
            return "SELECT r.ID, m.CODE AS [Satıcı], c.cari_kod AS [Cari Kodu], c.cari_adi AS [Cari Adı], r.ADDRESS_ID, r.WEEK_NO, r.DAY_NO, r.VISIT_NO " +
                "FROM MERCHANT_ROUTE AS r INNER JOIN MERCHANT AS m ON r.MERCHANT_ID = m.ID INNER JOIN " + Firma("CARI") + " AS c ON r.CUSTOMER_ID = c.cari_id " +
                "ORDER BY m.CODE, r.WEEK_NO, r.DAY_NO, r.VISIT_NO";
        }

        /// <summary>
        /// Customers with no route in week hafta, for every merchant, with their first address and
        /// each merchant's next visit number in that week.
        /// </summary>
        public string RouteOlmayanCariler(int hafta)
        {
            // Pairs every customer with every merchant and drops the pair when the customer has a
            // route in that week under any merchant. The address is the lowest adr_kod, or 1 when
            // there is none; the visit number is the merchant's highest VISIT_NO in that week plus
            // one, or 1 when it has none.
            return string.Format("SELECT c.cari_id, m.ID, ISNULL((SELECT MIN(a.adr_kod) FROM {1} AS a WHERE a.adr_cari_id = c.cari_id), 1), " +
                "ISNULL((SELECT MAX(r.VISIT_NO) FROM MERCHANT_ROUTE AS r WHERE r.MERCHANT_ID = m.ID AND r.WEEK_NO = {0}), 0) + 1 " +
                "FROM {2} AS c CROSS JOIN MERCHANT AS m WHERE NOT EXISTS (SELECT * FROM MERCHANT_ROUTE AS r WHERE r.CUSTOMER_ID = c.cari_id AND r.WEEK_NO = {0})",
                hafta, Firma("CADRES"), Firma("CARI"));
        }

        public string EvrakListesi(bool tumu)
        {
            // The LEFT join keeps documents whose customer code matches no customer, leaving the
            // name empty. With tumu false, only documents created since midnight of the server's
            // current day are listed. Newest ID comes first.
            return "SELECT h.ID, h.TERMINAL_ID AS Terminal, h.DOCUMENT_TYPE AS [Evrak Tipi], h.INVOICE_SERIES AS Seri, h.INVOICE_NUMBER AS [Sıra], " +
                "h.CUSTOMER_CODE AS [Cari Kodu], c.cari_adi AS [Cari Adı], h.GENERAL_TOTAL AS Tutar, CAST(h.DOCUMENT_DATE AS date) AS [Belge Tarihi], " +
                "CAST(h.CREATE_DATE AS date) AS [Aktarım Tarihi], h.DESCRIPTION AS [Açıklama] FROM INVOICE_HEADER AS h LEFT OUTER JOIN " + Firma("CARI") +
                " AS c ON h.CUSTOMER_CODE = c.cari_kod" + (tumu ? "" : " WHERE h.CREATE_DATE >= CAST(GETDATE() AS date)") + " ORDER BY h.ID DESC";
        }

        public string UrunPromosyonListesi() { return Sql.StokKampanyaSql; }

        public string CariPromosyonListesi() { return Sql.CariKampanyaSql; }

        /// <summary>
        /// Each customer goes on the route of the merchant that is its representative
        /// (cari_temsilci_kod = MERCHANT.CODE) unless already there in week 1.
        /// </summary>
        public string TemsilciBazindaRoute()
        {
            // Unlike RouteOlmayanCariler, the existing-route check is limited to the same
            // merchant, and customers with no matching representative code get no row.
            return string.Format("SELECT c.cari_id, m.ID, ISNULL((SELECT MIN(a.adr_kod) FROM {0} AS a WHERE a.adr_cari_id = c.cari_id), 1), " +
                "ISNULL((SELECT MAX(r.VISIT_NO) FROM MERCHANT_ROUTE AS r WHERE r.MERCHANT_ID = m.ID AND r.WEEK_NO = 1), 0) + 1 " +
                "FROM {1} AS c INNER JOIN MERCHANT AS m ON c.cari_temsilci_kod = m.CODE " +
                "WHERE NOT EXISTS (SELECT * FROM MERCHANT_ROUTE AS r WHERE r.CUSTOMER_ID = c.cari_id AND r.MERCHANT_ID = m.ID AND r.WEEK_NO = 1)",
                Firma("CADRES"), Firma("CARI"));
        }

        public DataTable ListeLoadData(ListeTipleri tip, string filtre)
        {
            // The array order must follow ListeTipleri, because the enum value indexes it.
            // DEVICE_ID is cast to text so that the same prefix LIKE works on it.
            string[] sql = {
                "SELECT cari_id, cari_kod, cari_adi FROM " + Firma("CARI") + " WHERE (cari_kod LIKE @filtre)",
                "SELECT cari_id, cari_kod, cari_adi FROM " + Firma("CARI") + " WHERE (cari_adi LIKE @filtre)",
                "SELECT stok_id, stok_code, stok_adi FROM " + Firma("STOK") + " WHERE (stok_code LIKE @filtre)",
                "SELECT stok_id, stok_code, stok_adi FROM " + Firma("STOK") + " WHERE (stok_adi LIKE @filtre)",
                "SELECT barkod, stok_id FROM " + Firma("BARKOD") + " WHERE (barkod LIKE @filtre)",
                "SELECT DISTINCT DEVICE_ID FROM DEVICE_PARAMETERS WHERE (CAST(DEVICE_ID AS varchar(20)) LIKE @filtre)" };
            // The filter is a prefix: "AB" matches codes or names starting with AB, and an empty
            // filter matches all rows.
            return DataLayer.GetLayer.FillData(sql[(int)tip], P("@filtre", filtre + "%"));
        }

        /// <summary>
        /// Slot i holds the rate of PW_VERGI's row i; read once.
        /// </summary>
        public Dictionary<int, int> KdvSira
        {
            get
            {
                // The rates are read once per instance; later changes to the tax table are not
                // seen by this instance.
                if (kdvSira != null) return kdvSira;
                kdvSira = new Dictionary<int, int>();
                DataTable dt = DataLayer.GetLayer.FillData(Sql.VergiOranlari);
                // Keys are row positions 0, 1, 2 and so on, in the order VergiOranlari returns
                // them.
                for (int i = 0; i < dt.Rows.Count; i++) kdvSira.Add(i, Convert.ToInt32(dt.Rows[i]["vargi_oran"]));
                return kdvSira;
            }
        }

        public int MaxEvrakNo(SyncEvrakTipi tip, string seri)
        {
            string[] t = Tablo(tip);
            // ISNULL turns an empty match into 0, so a series with no documents reads as 0.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar(string.Format("SELECT ISNULL(MAX({2}), 0) FROM {0} WHERE ({1} = @seri){3}", t[0], t[1], t[2], t[3]), P("@seri", seri)));
        }

        /// <summary>
        /// Depot orders are always written to Mikro (Synchronizer.DepoSiparis), so they are
        /// looked for there.
        /// </summary>
        public bool EvrakVarmi(string seri, int sira, SyncEvrakTipi tip)
        {
            if (tip == SyncEvrakTipi.DepoSiarpis) return new syncMikroV12().EvrakVarmi(seri, sira, tip);
            string[] t = Tablo(tip);
            // True when at least one row of that kind has the given series and number.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar(string.Format("SELECT COUNT(*) FROM {0} WHERE ({1} = @seri) AND ({2} = @sira){3}", t[0], t[1], t[2], t[3]),
                P("@seri", seri), P("@sira", sira))) > 0;
        }

        /// <summary>
        /// Table, series column, number column and the kind filter of a document kind.
        /// </summary>
        string[] Tablo(SyncEvrakTipi tip)
        {
            // Sales invoices and sales dispatches share one number space (cins 8 or 25). Returns
            // match on shar_iade alone. Any other kind is looked for in SIPARIS with no kind
            // filter.
            switch (tip)
            {
                case SyncEvrakTipi.SatisFaturasi:
                    return new[] { Donem("SHAREKET"), "shar_evrak_seri", "shar_evrak_sira", string.Format(" AND (shar_cins_id IN ({0}, {1}))", SatisFaturasi_StokHar_EvrakTipi[3], SatisIrsaliyesi_StokHar_EvrakTipi[3]) };
                case SyncEvrakTipi.Tahsilat:
                    return new[] { Donem("CHAREKET"), "char_evr_seri", "char_evr_sira", " AND (char_cins_id = " + TahsilatEvrakTipi[3] + ")" };
                case SyncEvrakTipi.IadeFaturasi:
                    return new[] { Donem("SHAREKET"), "shar_evrak_seri", "shar_evrak_sira", " AND (shar_iade = 1)" };
                case SyncEvrakTipi.Transfer:
                    return new[] { Donem("SHAREKET"), "shar_evrak_seri", "shar_evrak_sira", " AND (shar_cins_id = " + DepoSevkEvrakTipi[3] + ")" };
                default:
                    return new[] { Donem("SIPARIS"), "sip_seri", "sip_sira", "" };
            }
        }

        public int CariVade(string carikod)
        {
            object vade = DataLayer.GetLayer.ExecScalar("SELECT cari_vade FROM " + Firma("CARI") + " WHERE (cari_kod = @kod)", P("@kod", carikod));
            // An unknown customer (null) and an empty vade (DBNull) both give 0 days.
            return vade == null || vade is DBNull ? 0 : Convert.ToInt32(vade);
        }

        public bool AdresVarmi(string CariKod)
        {
            // Joins addresses to customers so that the customer can be found by code.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM " + Firma("CADRES") + " AS a INNER JOIN " + Firma("CARI") +
                " AS c ON a.adr_cari_id = c.cari_id WHERE (c.cari_kod = @kod)", P("@kod", CariKod))) > 0;
        }

        public bool RouteControl(int CariID, int AdresID)
        {
            // True when the customer already has a route row at that address, under any merchant
            // or week.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM MERCHANT_ROUTE WHERE (CUSTOMER_ID = @cari) AND (ADDRESS_ID = @adres)",
                P("@cari", CariID), P("@adres", AdresID))) > 0;
        }
    }
}
