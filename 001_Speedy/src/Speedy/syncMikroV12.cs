/*
 * Each write method builds a dictionary from column name to value and hands it to
 * DataLayer.Insert, which turns the keys into the column list and the values into parameters, then
 * returns the affected-row count as text. Depot transfer lines are the exception: they build up in
 * an instance list until the closing line and are then written together by InsertAll. MaxEvrakNo
 * and EvrakVarmi look documents up through Tablo, which builds its type filters from the same type
 * arrays the writers use, so numbering and duplicate checks see the rows this class writes.
 * Several list methods only return SQL text for the caller to run, while ListeLoadData and KdvSira
 * run their queries here.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// Writes the field documents into Mikro ("Mikro V15" and, through syncMikroV14, "Mikro V14"):
    /// stock lines into STOK_HAREKETLERI (sth_), current-account movements into
    /// CARI_HESAP_HAREKETLERI (cha_), orders into SIPARISLER (sip_) and depot orders into
    /// DEPOLAR_ARASI_SIPARISLER (ssip_), and reads its lists from Mikro's own tables. The type
    /// arrays are {tip, cins, normal/iade, evrak tipi}. A write returns the number of rows written.
    /// </summary>
    public class syncMikroV12 : ISynchronizer
    {
        /// <summary>
        /// Each getter returns a new array on every call, so a caller that changes an element
        /// cannot alter what later calls or the Tablo filters see.
        /// </summary>
        public int[] SatisFaturasi_CariHar_EvrakTipi { get { return new[] { 0, 6, 0, 63 }; } }
        public int[] SatisFaturasi_StokHar_EvrakTipi { get { return new[] { 1, 0, 0, 4 }; } }
        public int[] AlisFaturasi_CariHar_EvrakTipi { get { return new[] { 1, 6, 0, 0 }; } }
        public int[] AlisFaturasi_StokHar_EvrakTipi { get { return new[] { 0, 0, 0, 3 }; } }
        public int[] SatisIrsaliyesi_StokHar_EvrakTipi { get { return new[] { 1, 0, 0, 1 }; } }
        public int[] IadeFaturasi_CariHar_EvrakTipi { get { return new[] { 1, 6, 1, 0 }; } }
        public int[] IadeFaturasi_StokHar_EvrakTipi { get { return new[] { 0, 0, 1, 3 }; } }
        public int[] AlinanSiparisEvrakTipi { get { return new[] { 0, 0, 0, 0 }; } }
        /// <summary>
        /// Sales returns reuse the general return arrays: stock comes in (tip 0) and the account is
        /// credited (tip 1), with normal_iade set to 1.
        /// </summary>
        public int[] SatisIadeFaturasi_CariHar_EvrakTipi { get { return IadeFaturasi_CariHar_EvrakTipi; } }
        public int[] SatisIadeFaturasi_StokHar_EvrakTipi { get { return IadeFaturasi_StokHar_EvrakTipi; } }
        /// <summary>
        /// A purchase return is written as a sales invoice with the return flag set. Its
        /// current-account array is {0, 6, 1, 63} against {0, 6, 0, 63}, and its stock array is {1,
        /// 0, 1, 4} against {1, 0, 0, 4}.
        /// </summary>
        public int[] AlisIadeFaturasi_CariHar_EvrakTipi { get { return new[] { 0, 6, 1, 63 }; } }
        public int[] AlisIadeFaturasi_StokHar_EvrakTipi { get { return new[] { 1, 0, 1, 4 }; } }
        public int[] DepoSevkEvrakTipi { get { return new[] { 2, 6, 0, 2 }; } }
        public int[] TahsilatEvrakTipi { get { return new[] { 1, 0, 0, 1 }; } }

        // Mikro keeps one company and period per database.
        public string DonemKod { set { } }
        public string FrimaKod { set { } }

        readonly List<Dictionary<string, object>> sevkSatirlari = new List<Dictionary<string, object>>();

        /// <summary>
        /// Maps a null value to DBNull.Value so the parameter goes to SQL Server as NULL instead of
        /// being left without a value.
        /// </summary>
        static SqlParameter P(string name, object value) { return new SqlParameter(name, value ?? DBNull.Value); }

        public string SharEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, int adresNo, int tevkifatTipi, int DovizID, decimal DovizKur)
        {
            // Builds the shared stock columns first and then adds the four columns that only
            // single stock lines carry; depot transfer lines do not get them. The result is "1"
            // when the row is inserted.
            Dictionary<string, object> satir_ = StokSatiri(tip, cins, normal_iade, evrak_tip, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar,
                giris_depo, cikis_depo, odeme, plasiyer, srmerkez, yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, belge_no, firma_no, sube_no);
            satir_.Add("sth_adres_no", adresNo);
            satir_.Add("sth_tevkifat_turu", tevkifatTipi);
            satir_.Add("sth_har_doviz_cinsi", DovizID);
            satir_.Add("sth_har_doviz_kuru", DovizKur);
            return DataLayer.GetLayer.Insert("STOK_HAREKETLERI", satir_).ToString();
        }

        /// <summary>
        /// Lines are kept until the last one (sonlandir) and then written in one transaction, so a
        /// transfer never lands in part.
        /// </summary>
        public string DepoSevkEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            string ref_rec, string ref_dbc, decimal fiyat, string belge_no, string firma_no, string sube_no, bool sonlandir)
        {
            // The list is an instance field, so every line of one transfer must go through the
            // same syncMikroV12 object. For three lines with sonlandir false, false and true, the
            // calls return "0", "0" and "3", and after the commit InsertAll empties the list for
            // the next transfer.
            sevkSatirlari.Add(StokSatiri(tip, cins, normal_iade, evrak_tip, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar,
                giris_depo, cikis_depo, odeme, plasiyer, srmerkez, yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, belge_no, firma_no, sube_no));
            return sonlandir ? DataLayer.GetLayer.InsertAll("STOK_HAREKETLERI", sevkSatirlari).ToString() : "0";
        }

        Dictionary<string, object> StokSatiri(int tip, int cins, int normal_iade, int evrak_tip, DateTime tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, int odeme, string plasiyer, string srmerkez,
            decimal yekun, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5, int kdv, string belge_no, string firma_no, string sube_no)
        {
            // Only the values that Mikro's stock table needs are mapped here. The tax pointer is
            // shifted by one: a kdv slot of 0 becomes sth_vergi_pntr 1.
            return new Dictionary<string, object> {
                { "sth_tip", tip }, { "sth_cins", cins }, { "sth_normal_iade", normal_iade }, { "sth_evraktip", evrak_tip },
                { "sth_tarih", tarih }, { "sth_evrakno_seri", seri }, { "sth_evrakno_sira", sira }, { "sth_satirno", satir },
                { "sth_stok_kod", stok_kod }, { "sth_cari_kodu", cari_kod }, { "sth_miktar", miktar },
                { "sth_giris_depo_no", giris_depo }, { "sth_cikis_depo_no", cikis_depo }, { "sth_odeme_op", odeme },
                { "sth_plasiyer_kodu", plasiyer }, { "sth_stok_srm_merkezi", srmerkez }, { "sth_tutar", yekun },
                { "sth_iskonto1", isk1 }, { "sth_iskonto2", isk2 }, { "sth_iskonto3", isk3 }, { "sth_iskonto4", isk4 }, { "sth_iskonto5", isk5 },
                // KdvSira's slot i holds Mikro's tax code i + 1.
                { "sth_vergi_pntr", kdv + 1 }, { "sth_belge_no", belge_no }, { "sth_firmano", firma_no }, { "sth_subeno", sube_no } };
        }

        public string NormalSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int _adresno)
        {
            // A plain order is written with tip 1 and cins 0, the given address, currency 0 and
            // rate 1. giris_depo becomes the order's depot, and cikis_depo is not written.
            return Siparis(1, 0, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, plasiyer, srmerkez, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, firma_no, sube_no, _adresno, 0, 1);
        }

        public string AlinanSipEkle(DateTime evrak_tarih, string seri, int sira, int satir, string stok_kod,
            string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no, int dovizCinsi, decimal dovizKur, int DovizID, decimal DovizKur, int adresno)
        {
            // AlinanSiparisEvrakTipi gives tip 0 and cins 0. The currency columns take DovizID and
            // DovizKur.
            return Siparis(AlinanSiparisEvrakTipi[0], AlinanSiparisEvrakTipi[1], evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo,
                plasiyer, srmerkez, yekun, isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, firma_no, sube_no, adresno, DovizID, DovizKur);
        }

        public string ProformaSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no)
        {
            // The caller's tip and cins go through unchanged. Address 0, currency 0 and rate 1 are
            // fixed.
            return Siparis(tip, cins, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, plasiyer, srmerkez, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, firma_no, sube_no, 0, 0, 1);
        }

        public string SubeSipEkle(int tip, int cins, int normal_iade, int evrak_tip, DateTime evrak_tarih, string seri, int sira, int satir,
            string stok_kod, string cari_kod, decimal miktar, string giris_depo, string cikis_depo, string plasiyer, string srmerkez, string kullanici,
            decimal yekun, decimal isk1tutar, decimal isk2tutar, decimal isk3tutar, decimal isk4tutar, decimal isk5tutar, int kdv,
            decimal fiyat, string belge_no, string firma_no, string sube_no)
        {
            return Siparis(tip, cins, evrak_tarih, seri, sira, satir, stok_kod, cari_kod, miktar, giris_depo, plasiyer, srmerkez, yekun,
                isk1tutar, isk2tutar, isk3tutar, isk4tutar, isk5tutar, kdv, fiyat, belge_no, firma_no, sube_no, 0, 0, 1);
        }

        string Siparis(int tip, int cins, DateTime tarih, string seri, int sira, int satir, string stok_kod, string cari_kod, decimal miktar,
            string depo, string plasiyer, string srmerkez, decimal yekun, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5,
            int kdv, decimal fiyat, string belge_no, string firma_no, string sube_no, int adresno, int doviz, decimal kur)
        {
            // sip_vergi_pntr follows the same off-by-one mapping as stock lines, so KdvSira slot 2
            // is written as 3.
            return DataLayer.GetLayer.Insert("SIPARISLER", new Dictionary<string, object> {
                { "sip_tip", tip }, { "sip_cins", cins }, { "sip_tarih", tarih }, { "sip_evrakno_seri", seri }, { "sip_evrakno_sira", sira },
                { "sip_satirno", satir }, { "sip_stok_kod", stok_kod }, { "sip_musteri_kod", cari_kod }, { "sip_miktar", miktar },
                { "sip_depono", depo }, { "sip_satici_kod", plasiyer }, { "sip_stok_sormerk", srmerkez }, { "sip_tutar", yekun },
                { "sip_iskonto_1", isk1 }, { "sip_iskonto_2", isk2 }, { "sip_iskonto_3", isk3 }, { "sip_iskonto_4", isk4 }, { "sip_iskonto_5", isk5 },
                { "sip_vergi_pntr", kdv + 1 }, { "sip_b_fiyat", fiyat }, { "sip_belgeno", belge_no }, { "sip_firmano", firma_no },
                { "sip_subeno", sube_no }, { "sip_adresno", adresno }, { "sip_doviz_cinsi", doviz }, { "sip_doviz_kuru", kur } }).ToString();
        }

        /// <summary>
        /// A depot manager's order: the goods go into storeId from loadingStore.
        /// </summary>
        public string DepoSipari(DateTime date, int rowIndex, string seri, int sira, string stokKod, string cariKod, decimal miktar, decimal fiyat, string storeId, string loadingStore)
        {
            // The line total is computed here: 12 units at 2.50 give ssip_tutar 30.00. cariKod is
            // stored in the description column, and rowIndex is stored as the line number.
            return DataLayer.GetLayer.Insert("DEPOLAR_ARASI_SIPARISLER", new Dictionary<string, object> {
                { "ssip_tarih", date }, { "ssip_evrakno_seri", seri }, { "ssip_evrakno_sira", sira }, { "ssip_satirno", rowIndex },
                { "ssip_stok_kod", stokKod }, { "ssip_miktar", miktar }, { "ssip_b_fiyat", fiyat }, { "ssip_tutar", miktar * fiyat },
                { "ssip_girdepo", storeId }, { "ssip_cikdepo", loadingStore }, { "ssip_aciklama", cariKod } }).ToString();
        }

        /// <summary>
        /// tevkifatTutari's keys are the withholding columns (cha_tevkifat...), each written with
        /// its amount.
        /// </summary>
        public string CariHarKaydet(int tip, int cins, bool normal_iade
                    , int evrak_tip, string seri, int sira, DateTime tarih, string belge_no, string carikod
                    , decimal aratoplam, decimal meblag, decimal isk1, decimal isk2, decimal isk3, decimal isk4, decimal isk5, decimal isk6
                    , decimal vergi1, decimal vergi2, decimal vergi3, decimal vergi4, decimal vergi5, decimal vergi6
                    , string firma_no, string sube_no, int vade, string srmKod, string depoKod, string plasiyerKod
                    , string kasaKodu, string aciklama, bool yazdirildi, Dictionary<string, decimal> tevkifatTutari)
        {
            Dictionary<string, object> h = new Dictionary<string, object> {
                { "cha_tip", tip }, { "cha_cinsi", cins }, { "cha_normal_Iade", normal_iade }, { "cha_evrak_tip", evrak_tip },
                { "cha_evrakno_seri", seri }, { "cha_evrakno_sira", sira }, { "cha_tarihi", tarih }, { "cha_belge_no", belge_no },
                { "cha_kod", carikod }, { "cha_aratoplam", aratoplam }, { "cha_meblag", meblag },
                { "cha_ft_iskonto1", isk1 }, { "cha_ft_iskonto2", isk2 }, { "cha_ft_iskonto3", isk3 }, { "cha_ft_iskonto4", isk4 },
                { "cha_ft_iskonto5", isk5 }, { "cha_ft_iskonto6", isk6 }, { "cha_vergi1", vergi1 }, { "cha_vergi2", vergi2 },
                { "cha_vergi3", vergi3 }, { "cha_vergi4", vergi4 }, { "cha_vergi5", vergi5 }, { "cha_vergi6", vergi6 },
                { "cha_firmano", firma_no }, { "cha_subeno", sube_no }, { "cha_vade", vade }, { "cha_srmrkkodu", srmKod },
                { "cha_satici_kodu", plasiyerKod }, { "cha_kasa_hizkod", kasaKodu }, { "cha_aciklama", aciklama }, { "cha_yazdirildi", yazdirildi } };
            // Each withholding key becomes one more column in the INSERT. An empty dictionary adds
            // none. A key that equals one of the fixed column names makes Dictionary.Add throw
            // before anything is written.
            foreach (KeyValuePair<string, decimal> t in tevkifatTutari) h.Add(t.Key, t.Value);
            return DataLayer.GetLayer.Insert("CARI_HESAP_HAREKETLERI", h).ToString();
        }

        public string TahsilatEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod)
        {
            // TahsilatEvrakTipi[0] is 1, so a collection is written with cha_tip 1.
            return Makbuz(TahsilatEvrakTipi[0], tahsilatTipi, tarih, seri, sira, satir, belgeNo, cariKodu, kasaHizKod, meblag, refNo, srmMerkez,
                vade, bankaAdi, subeAdi, hesapNo, kesideYeri, kartNo, cekNo, plasiyerKod);
        }

        /// <summary>
        /// A payment is a receipt on the other side of the account, so both share one type and one
        /// duplicate check.
        /// </summary>
        public string TediyeEkle(TahsilatTipi tahsilatTipi, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu
                            , string kasaHizKod, decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi
                            , string subeAdi, string hesapNo, string kesideYeri, string kartNo, string cekNo, string depoKod, string plasiyerKod)
        {
            // With TahsilatEvrakTipi[0] at 1, a payment is written with cha_tip 0. Makbuz still
            // gives both the same cha_evrak_tip, so Tablo's Tahsilat case finds both kinds.
            return Makbuz(1 - TahsilatEvrakTipi[0], tahsilatTipi, tarih, seri, sira, satir, belgeNo, cariKodu, kasaHizKod, meblag, refNo, srmMerkez,
                vade, bankaAdi, subeAdi, hesapNo, kesideYeri, kartNo, cekNo, plasiyerKod);
        }

        string Makbuz(int tip, TahsilatTipi cins, DateTime tarih, string seri, int sira, int satir, string belgeNo, string cariKodu, string kasaHizKod,
            decimal meblag, string refNo, string srmMerkez, DateTime vade, string bankaAdi, string subeAdi, string hesapNo, string kesideYeri,
            string kartNo, string cekNo, string plasiyerKod)
        {
            // normal_Iade is always 0 here. The evrak type is TahsilatEvrakTipi[3], which is 1.
            // The enum is stored in cha_cinsi as its byte value.
            return DataLayer.GetLayer.Insert("CARI_HESAP_HAREKETLERI", new Dictionary<string, object> {
                { "cha_tip", tip }, { "cha_cinsi", (byte)cins }, { "cha_normal_Iade", 0 }, { "cha_evrak_tip", TahsilatEvrakTipi[3] },
                { "cha_tarihi", tarih }, { "cha_evrakno_seri", seri }, { "cha_evrakno_sira", sira }, { "cha_satir_no", satir },
                { "cha_belge_no", belgeNo }, { "cha_kod", cariKodu }, { "cha_kasa_hizkod", kasaHizKod }, { "cha_meblag", meblag },
                { "cha_trefno", refNo }, { "cha_srmrkkodu", srmMerkez }, { "cha_cekode_vade", vade }, { "cha_banhavale_banka", bankaAdi },
                { "cha_banhavale_sube", subeAdi }, { "cha_banhavale_hesap", hesapNo }, { "cha_cekode", kesideYeri },
                { "cha_kredi_kuonto", kartNo }, { "cha_ceksenet_no", cekNo }, { "cha_satici_kodu", plasiyerKod } }).ToString();
        }

        /// <summary>
        /// The next reference of a kind: its name, a dash and a six-digit number one above the
        /// highest already written, e.g. "Cek-000012".
        /// </summary>
        public string TahsilatReferansNo(TahsilatTipi tip)
        {
            // The prefix is the enum value's name followed by a dash, so each kind of collection
            // is numbered on its own.
            string onek = tip + "-";
            // MAX on the text works as a numeric maximum because every number is zero-padded to
            // six digits. With no matching row, MAX yields NULL, which comes back as DBNull.
            object son = DataLayer.GetLayer.ExecScalar("SELECT MAX(cha_trefno) FROM CARI_HESAP_HAREKETLERI WHERE (cha_trefno LIKE @onek)", P("@onek", onek + "%"));
            // A string result has the prefix cut off and one added: "K-000011" gives 12. DBNull is
            // not a string, so the first number of a kind is 1. A suffix that is not numeric makes
            // int.Parse throw FormatException.
            int no = son is string ? int.Parse(((string)son).Substring(onek.Length)) + 1 : 1;
            return onek + no.ToString("000000");
        }

        public virtual string CariListeSql() { return new MikroV12Sql().CariSql; }

        public string RouteListeSql()
        {
            // The inner joins leave out any route row whose merchant or customer record is not
            // found. The rows come sorted by merchant code, then week, day and visit order.
            return "SELECT r.ID, m.CODE AS [Satıcı], c.cari_kod AS [Cari Kodu], c.cari_unvan1 AS [Cari Adı], r.ADDRESS_ID, r.WEEK_NO, r.DAY_NO, r.VISIT_NO " +
                "FROM MERCHANT_ROUTE AS r INNER JOIN MERCHANT AS m ON r.MERCHANT_ID = m.ID INNER JOIN CARI_HESAPLAR AS c ON r.CUSTOMER_ID = c.cari_RECno " +
                "ORDER BY m.CODE, r.WEEK_NO, r.DAY_NO, r.VISIT_NO";
        }

        /// <summary>
        /// Customers with no route in week hafta, for every merchant, with their first address and
        /// each merchant's next visit number in that week.
        /// </summary>
        public string RouteOlmayanCariler(int hafta)
        {
            // The CROSS JOIN pairs every unrouted customer with every merchant. A customer without
            // addresses gets address 1. The next visit number is read from the rows already in the
            // table, so every row for one merchant in one result shows the same value: if that
            // merchant's highest visit in the week is 7, every row shows 8.
            return string.Format("SELECT c.cari_RECno, m.ID, ISNULL((SELECT MIN(a.adr_adres_no) FROM CARI_HESAP_ADRESLERI AS a WHERE a.adr_cari_kod = c.cari_kod), 1), " +
                "ISNULL((SELECT MAX(r.VISIT_NO) FROM MERCHANT_ROUTE AS r WHERE r.MERCHANT_ID = m.ID AND r.WEEK_NO = {0}), 0) + 1 " +
                "FROM CARI_HESAPLAR AS c CROSS JOIN MERCHANT AS m WHERE NOT EXISTS (SELECT * FROM MERCHANT_ROUTE AS r WHERE r.CUSTOMER_ID = c.cari_RECno AND r.WEEK_NO = {0})", hafta);
        }

        public string EvrakListesi(bool tumu)
        {
            // With tumu false, only headers created from midnight today onward are listed, newest
            // ID first. The LEFT JOIN keeps headers whose customer code has no match, and their
            // Cari Adı is then NULL.
            return "SELECT h.ID, h.TERMINAL_ID AS Terminal, h.DOCUMENT_TYPE AS [Evrak Tipi], h.INVOICE_SERIES AS Seri, h.INVOICE_NUMBER AS [Sıra], " +
                "h.CUSTOMER_CODE AS [Cari Kodu], c.cari_unvan1 AS [Cari Adı], h.GENERAL_TOTAL AS Tutar, CAST(h.DOCUMENT_DATE AS date) AS [Belge Tarihi], " +
                "CAST(h.CREATE_DATE AS date) AS [Aktarım Tarihi], h.DESCRIPTION AS [Açıklama] FROM INVOICE_HEADER AS h LEFT OUTER JOIN CARI_HESAPLAR AS c ON h.CUSTOMER_CODE = c.cari_kod" +
                (tumu ? "" : " WHERE h.CREATE_DATE >= CAST(GETDATE() AS date)") + " ORDER BY h.ID DESC";
        }

        public string UrunPromosyonListesi() { return new MikroV12Sql().StokKampanyaSql; }

        public string CariPromosyonListesi() { return new MikroV12Sql().CariKampanyaSql; }

        /// <summary>
        /// Each customer goes on the route of the merchant that is its representative
        /// (cari_temsilci_kodu = MERCHANT.CODE) unless already there in week 1.
        /// </summary>
        public string TemsilciBazindaRoute()
        {
            // Week 1 is fixed here. A customer is left out only if it is already on its own
            // representative's route, so a route under another merchant does not exclude it.
            return "SELECT c.cari_RECno, m.ID, ISNULL((SELECT MIN(a.adr_adres_no) FROM CARI_HESAP_ADRESLERI AS a WHERE a.adr_cari_kod = c.cari_kod), 1), " +
                "ISNULL((SELECT MAX(r.VISIT_NO) FROM MERCHANT_ROUTE AS r WHERE r.MERCHANT_ID = m.ID AND r.WEEK_NO = 1), 0) + 1 " +
                "FROM CARI_HESAPLAR AS c INNER JOIN MERCHANT AS m ON c.cari_temsilci_kodu = m.CODE " +
                "WHERE NOT EXISTS (SELECT * FROM MERCHANT_ROUTE AS r WHERE r.CUSTOMER_ID = c.cari_RECno AND r.MERCHANT_ID = m.ID AND r.WEEK_NO = 1)";
        }

        public DataTable ListeLoadData(ListeTipleri tip, string filtre)
        {
            // The array is indexed by the ListeTipleri value, so its order must match the enum; a
            // value outside 0 to 5 throws IndexOutOfRangeException. DEVICE_ID is cast to varchar
            // so that LIKE can be applied to it.
            string[] sql = {
                "SELECT cari_RECno, cari_kod, cari_unvan1 FROM CARI_HESAPLAR WHERE (cari_kod LIKE @filtre)",
                "SELECT cari_RECno, cari_kod, cari_unvan1 FROM CARI_HESAPLAR WHERE (cari_unvan1 LIKE @filtre)",
                "SELECT sto_RECno, sto_kod, sto_isim FROM STOKLAR WHERE (sto_kod LIKE @filtre)",
                "SELECT sto_RECno, sto_kod, sto_isim FROM STOKLAR WHERE (sto_isim LIKE @filtre)",
                "SELECT bar_kodu, bar_stokkodu FROM BARKOD_TANIMLARI WHERE (bar_kodu LIKE @filtre)",
                "SELECT DISTINCT DEVICE_ID FROM DEVICE_PARAMETERS WHERE (CAST(DEVICE_ID AS varchar(20)) LIKE @filtre)" };
            // The filter is a prefix match: "AB" becomes "AB%", and an empty filter becomes "%",
            // which returns every row.
            return DataLayer.GetLayer.FillData(sql[(int)tip], P("@filtre", filtre + "%"));
        }

        /// <summary>
        /// Slot i holds the rate of tax code i + 1 (VergiOranlari, codes 1 to 4).
        /// </summary>
        public Dictionary<int, int> KdvSira
        {
            get
            {
                Dictionary<int, int> sira = new Dictionary<int, int>();
                DataTable dt = DataLayer.GetLayer.FillData(new MikroV12Sql().VergiOranlari);
                // Keys run from 0 to the row count minus one, in the order the rows come back. The
                // writers add one when they store the slot as a tax pointer.
                for (int i = 0; i < dt.Rows.Count; i++) sira.Add(i, Convert.ToInt32(dt.Rows[i]["oran"]));
                return sira;
            }
        }

        public int MaxEvrakNo(SyncEvrakTipi tip, string seri)
        {
            string[] t = Tablo(tip);
            // The format arguments are deliberately out of order: {1} is the number column t[2]
            // and {2} is the series column t[1]. A series with no documents gives 0 because of
            // ISNULL, so the next number is the result plus one.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar(string.Format("SELECT ISNULL(MAX({1}), 0) FROM {0} WHERE ({2} = @seri){3}", t[0], t[2], t[1], t[3]), P("@seri", seri)));
        }

        public bool EvrakVarmi(string seri, int sira, SyncEvrakTipi tip)
        {
            string[] t = Tablo(tip);
            // COUNT(*) never returns NULL, so the conversion always has a value, and any count
            // above zero means the series and number are already taken.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar(string.Format("SELECT COUNT(*) FROM {0} WHERE ({1} = @seri) AND ({2} = @sira){3}", t[0], t[1], t[2], t[3]),
                P("@seri", seri), P("@sira", sira))) > 0;
        }

        /// <summary>
        /// Table, series column, number column and the type filter of a document kind.
        /// </summary>
        string[] Tablo(SyncEvrakTipi tip)
        {
            switch (tip)
            {
                case SyncEvrakTipi.SatisFaturasi:
                    // Sales invoices and dispatch notes share one numbering: the filter is
                    // sth_evraktip IN (4, 1), taken from the two arrays' fourth elements.
                    return new[] { "STOK_HAREKETLERI", "sth_evrakno_seri", "sth_evrakno_sira", string.Format(" AND (sth_evraktip IN ({0}, {1}))", SatisFaturasi_StokHar_EvrakTipi[3], SatisIrsaliyesi_StokHar_EvrakTipi[3]) };
                case SyncEvrakTipi.AlinanSiparis:
                    return new[] { "SIPARISLER", "sip_evrakno_seri", "sip_evrakno_sira", "" };
                case SyncEvrakTipi.Tahsilat:
                    return new[] { "CARI_HESAP_HAREKETLERI", "cha_evrakno_seri", "cha_evrakno_sira", " AND (cha_evrak_tip = " + TahsilatEvrakTipi[3] + ")" };
                case SyncEvrakTipi.IadeFaturasi:
                    return new[] { "STOK_HAREKETLERI", "sth_evrakno_seri", "sth_evrakno_sira", " AND (sth_normal_iade = 1)" };
                case SyncEvrakTipi.Transfer:
                    // This filter becomes sth_evraktip = 2, the type that DepoSevkEvrakTipi gives
                    // the lines written by DepoSevkEkle.
                    return new[] { "STOK_HAREKETLERI", "sth_evrakno_seri", "sth_evrakno_sira", " AND (sth_evraktip = " + DepoSevkEvrakTipi[3] + ")" };
                // Every kind not named above, including any added to SyncEvrakTipi later, falls
                // back to the depot order table without a type filter.
                default:
                    return new[] { "DEPOLAR_ARASI_SIPARISLER", "ssip_evrakno_seri", "ssip_evrakno_sira", "" };
            }
        }

        public int CariVade(string carikod)
        {
            object vade = DataLayer.GetLayer.ExecScalar("SELECT cari_odemeplan_no FROM CARI_HESAPLAR WHERE (cari_kod = @kod)", P("@kod", carikod));
            // An unknown customer code gives null and a NULL payment plan gives DBNull; both
            // return 0.
            return vade == null || vade is DBNull ? 0 : Convert.ToInt32(vade);
        }

        public bool AdresVarmi(string CariKod)
        {
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM CARI_HESAP_ADRESLERI WHERE (adr_cari_kod = @kod)", P("@kod", CariKod))) > 0;
        }

        public bool RouteControl(int CariID, int AdresID)
        {
            // The match needs both the customer and the address; the week, day and merchant are
            // not checked.
            return Convert.ToInt32(DataLayer.GetLayer.ExecScalar("SELECT COUNT(*) FROM MERCHANT_ROUTE WHERE (CUSTOMER_ID = @cari) AND (ADDRESS_ID = @adres)",
                P("@cari", CariID), P("@adres", AdresID))) > 0;
        }
    }
}
