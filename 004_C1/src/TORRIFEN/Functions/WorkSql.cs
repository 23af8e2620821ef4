/*
 * Builds SQL query text for one firm and period. The firm code and period code are spliced into
 * table and function names such as PW_{firm}_STOK and PW_{firm}_{period}_SHAREKET. Per-query
 * values such as dates, codes and ids come from a FIFO queue behind the Filter property, and each
 * read of Filter removes one value. A caller therefore sets FirmaKod and DonemKod, enqueues the
 * values a query needs in placeholder order, and then reads that query property once. Properties
 * that contain no Filter placeholder leave the queue untouched.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace TORRIFEN.Functions
{
    public class WorkSql : ISql
    {
        /// <summary>
        /// Holds the pending filter values. The Filter getter dequeues them in the order they were
        /// set.
        /// </summary>
        private Queue<string> Filters;
        /// <summary>
        /// Concatenated directly into object names. If it is never set, names come out as PW__STOK
        /// and so on.
        /// </summary>
        private string _FirmaKod;
        /// <summary>
        /// The period part of the period-specific objects. For example, firm code 01 with period 2
        /// gives PW_01_2_SHAREKET.
        /// </summary>
        private string _DonemKod;
        public WorkSql()
        {
            Filters = new Queue<string>();
        }
        /// <summary>
        /// Inserts only the firm code and reads nothing from Filter.
        /// </summary>
        public string AnaGrupSql { get { return string.Format("SELECT     stk_ana_grup, ana_grup_kod, ana_grup_adi  FROM         PW_{0}_ANAGRUP", _FirmaKod); } }
        /// <summary>
        /// Reads one filter value and uses it as the update_date lower bound through CONVERT style
        /// 102 (yyyy.mm.dd). The query returns barcodes whose stock changed on or after that date,
        /// with the unit code joined through birim_id.
        /// </summary>
        public string BarkodSql { get { return string.Format("SELECT     PW_" + _FirmaKod + "_BARKOD.barkod AS bar_kodu, PW_" + _FirmaKod + "_BARKOD.stok_id, PW_" + _FirmaKod + "_BIRIM.birim_kod " +
                                                             "FROM  PW_" + _FirmaKod + "_BARKOD INNER JOIN PW_" + _FirmaKod + "_STOK ON PW_" + _FirmaKod + "_BARKOD.stok_id = PW_" + _FirmaKod + "_STOK.stok_id INNER JOIN PW_" + _FirmaKod + "_BIRIM ON " +
                                                             "PW_" + _FirmaKod + "_BARKOD.birim_id = PW_" + _FirmaKod + "_BIRIM.birim_id WHERE (PW_" + _FirmaKod + "_STOK.update_date >= CONVERT(DATETIME, '{0}', 102)) ", Filter); } }
        public string BirimSql
        {
            get
            {
                // Same date filter as BarkodSql. It returns units and their katsayi for stocks
                // updated since the queued date.
                return string.Format("SELECT     PW_" + _FirmaKod + "_BIRIM.birim_kod, PW_" + _FirmaKod + "_BIRIM.stok_id, PW_" + _FirmaKod + "_BIRIM.birim_adi, PW_" + _FirmaKod + "_BIRIM.katsayi " +
                                    "FROM PW_" + _FirmaKod + "_BIRIM INNER JOIN PW_" + _FirmaKod + "_STOK ON PW_" + _FirmaKod + "_BIRIM.stok_id = PW_" + _FirmaKod + "_STOK.stok_id WHERE (PW_" + _FirmaKod + "_STOK.update_date >= CONVERT(DATETIME, '{0}', 102))", Filter);
            }
        }
        /// <summary>
        /// Consumes one date value compared against cari_update_date. adr_ozel_not is always
        /// returned as an empty string.
        /// </summary>
        public string CariAdresSql { get { return string.Format("SELECT PW_" + _FirmaKod + "_CARI.cari_id, PW_" + _FirmaKod + "_CADRES.adr_kod, PW_" + _FirmaKod + "_CADRES.adr_adres, PW_" + _FirmaKod + "_CADRES.adr_tel1, " +
                                                                    "PW_" + _FirmaKod + "_CADRES.adr_fax, '' AS adr_ozel_not FROM         PW_" + _FirmaKod + "_CARI INNER JOIN   PW_" + _FirmaKod + "_CADRES ON " +
                                                                    "PW_" + _FirmaKod + "_CARI.cari_id = PW_" + _FirmaKod + "_CADRES.adr_cari_id WHERE     (PW_" + _FirmaKod + "_CARI.cari_update_date >= CONVERT(DATETIME, '{0}', 102))", Filter); } }
        /// <summary>
        /// Reads no filter value. The balance comes from the period function, with NULL turned into
        /// 0. Discount columns 2 through 5 and anlik are fixed '0', and cari_satis_isk_kod is
        /// always 0.
        /// </summary>
        public string CariSql { get { return "SELECT  cari_id, cari_kod, cari_adi, cari_vergi_daire, cari_vergi_no, cari_indirim_oran AS isk1, '0' AS isk2, '0' AS isk3, '0' AS isk4, '0' AS isk5, " +
                                                           "isnull(dbo.PW_" + _FirmaKod + "_" + _DonemKod + "_CariBakiye(cari_kod),0) AS bakiye, '0' AS anlik,cari_fiyat_id as fiyatno,0 as cari_satis_isk_kod " +
                                                           "FROM  PW_" + _FirmaKod + "_CARI "; } }
        public string CariKampanyaSql { get { return "SELECT ID, CUSTOMER_ID, PROMOTION_ID  FROM CUSTOMER_PROMOTION"; } }
        public string DepoSql { get { return "SELECT depo_id, depo_kodu, depo_adi FROM PW_" + _FirmaKod + "_DEPO"; } }
        /// <summary>
        /// For each currency, takes the selling rate of the newest row by doviz_date, with rec_id
        /// deciding ties. If a currency has no rate rows, it gets 1.
        /// </summary>
        public string DovizSql { get { return "SELECT     rec_id, dvz_kisa_ad,ISNULL((SELECT TOP 1 doviz_kur_satis FROM PW_DOVIZ WHERE      (doviz_short_name = PW_DOVIZLER.dvz_kisa_ad) ORDER BY doviz_date DESC,rec_id DESC),1) AS fiyat FROM PW_DOVIZLER "; } }
        public string KampanyaSql { get { return "SELECT     CODE, NAME, TYPE, DISCOUNT_RATE, DISCOUNT_TOTAL, LIMIT, AMOUNT, PROMOTION_AMOUNT  FROM         PROMOTION_HEADER"; } }
        /// <summary>
        /// Consumes one value as the merchant code inside an N'' literal. The statu, bakiye and
        /// yenibakiye columns are fixed at 0, and rows are ordered by VISIT_NO.
        /// </summary>
        public string RouteSql { get { return string.Format("SELECT     t1.VISIT_NO, t1.CUSTOMER_ID, t1.ADDRESS_ID, CAST(0 AS int) AS statu, CAST(0 AS int) AS bakiye, CAST(0 AS int) AS yenibakiye, t1.WEEK_NO, t1.DAY_NO " +
                                                                "FROM MERCHANT_ROUTE AS t1 INNER JOIN PW_" + _FirmaKod + "_CARI AS t2 ON t1.CUSTOMER_ID = t2.cari_id INNER JOIN " +
                                                                "MERCHANT ON t1.MERCHANT_ID = MERCHANT.ID WHERE  (MERCHANT.CODE = N'{0}') ORDER BY t1.VISIT_NO", Filter); } }
        public string KapamaSebepSql { get { return "SELECT     CODE, NAME  FROM         VISIT_CLOSE_REASON"; } }
        /// <summary>
        /// Consumes one merchant code and limits rows to customers on that merchant's route. Sale
        /// rows (tip 1, not return) add their quantity and return rows (tip 0, return) subtract it.
        /// For example, 10 sold and 3 returned give miktar 7.
        /// </summary>
        public string CariSatisSql { get { return string.Format("SELECT     PW_" + _FirmaKod + "_STOK.stok_code, PW_" + _FirmaKod + "_CARI.cari_kod, SUM(CASE WHEN shar_tip_id = 1 AND shar_iade = 0 THEN shar_stk_miktar " +
                                                                "WHEN shar_tip_id = 0 AND shar_iade = 1 THEN -shar_stk_miktar ELSE 0 END) AS miktar FROM PW_" + _FirmaKod + "_" + _DonemKod + "_SHAREKET INNER JOIN PW_" + _FirmaKod + "_STOK ON " +
                                                                "shar_stk_id = PW_" + _FirmaKod + "_STOK.stok_id INNER JOIN PW_" + _FirmaKod + "_CARI ON shar_cr_id = PW_" + _FirmaKod + "_CARI.cari_id WHERE (shar_cr_id IN (SELECT t1.CUSTOMER_ID " +
                                                                "FROM MERCHANT_ROUTE AS t1 INNER JOIN MERCHANT ON t1.MERCHANT_ID = MERCHANT.ID WHERE (MERCHANT.CODE = N'{0}'))) GROUP BY PW_" + _FirmaKod + "_STOK.stok_code, PW_" + _FirmaKod + "_CARI.cari_kod", Filter); } }
        public string SaticiSql { get { return "SELECT     MERCHANT.ID, MERCHANT.CODE, MERCHANT.NAME, VEHICLE.CODE AS arac FROM MERCHANT INNER JOIN  VEHICLE ON MERCHANT.ID = VEHICLE.MERCHANT_ID"; } }
        /// <summary>
        /// string.Format evaluates its arguments left to right, so three reads fill {0}, {1} and
        /// {2} in queue order. {0} is passed to PosFiyat for price slots 1 to 10, {1} is the
        /// update_date lower bound, and {2} is a stok_code prefix for LIKE. An empty queue value
        /// gives LIKE '%'. Only stocks that have at least one barcode are returned.
        /// </summary>
        public string StokSql { get { return string.Format("SELECT stok_id, stok_code, stok_adi, alis_kdv, dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 1) AS fiyat, doviz_short_name, NULL AS uret, stk_ana_grup AS anagrup," +
                                                             "dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 2) AS fiyat2,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 3) AS fiyat3,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 4) AS fiyat4," +
                                                             "dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 5) AS fiyat5,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 6) AS fiyat6,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 7) AS fiyat7," +
                                                             "dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 8) AS fiyat8,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 9) AS fiyat9,dbo.PW_" + _FirmaKod + "_PosFiyat(N'{0}', stok_id, 10) AS fiyat10," +
                                                             "0 as IskontoOrani,0 as iskonto_kod,hurda_alis_kdv,satis_otv_tip,satis_otv_oran,stk_kategori,special1,special2,special3,special4,special5,stk_alt_grup " +
                                                             "FROM  PW_" + _FirmaKod + "_STOK WHERE (update_date >= CONVERT(DATETIME, '{1}', 102)) AND (stok_id IN (SELECT stok_id FROM  PW_" + _FirmaKod + "_BARKOD)) and (stok_code like '{2}%')", Filter, Filter, Filter); } }
        public string StokDepoMiktarSql
        {
            get
            {
                // Two reads fill the placeholders. {0} is a depot code resolved through Depo_Id
                // for miktar, and {1} is the update date. toplam passes -1 in place of a depot id.
                // Both quantities use a fixed date range and are cast to decimal(16,2).
                return string.Format("SELECT stok_id, CAST(dbo.PW_" + _FirmaKod + "_" + _DonemKod + "_Stok_Eldeki_Miktar2(stok_id, dbo.PW_" + _FirmaKod + "_Depo_Id('{0}'), '1900-01-01', '2900-01-01') AS decimal(16, 2)) AS miktar, " +
                                    "CAST(dbo.PW_" + _FirmaKod + "_" + _DonemKod + "_Stok_Eldeki_Miktar2(stok_id, -1, '1900-01-01', '2900-01-01') AS decimal(16, 2)) AS toplam " +
                                    "FROM PW_" + _FirmaKod + "_STOK WHERE (update_date >= CONVERT(DATETIME, '{1}', 102)) AND (stok_id IN (SELECT stok_id FROM PW_" + _FirmaKod + "_BARKOD))", Filter, Filter);
            }
        }
        /// <summary>
        /// The cross join gives one row per stock and depot pair for stocks that have barcodes. For
        /// example, 3 such stocks and 2 depots give 6 rows. No filter value is read.
        /// </summary>
        public string StokMiktarSql { get { return "SELECT PW_" + _FirmaKod + "_STOK.stok_id, PW_" + _FirmaKod + "_DEPO.depo_id,CAST(dbo.PW_" + _FirmaKod + "_" + _DonemKod + "_Stok_Eldeki_Miktar2(PW_" + _FirmaKod + "_STOK.stok_id,PW_" + _FirmaKod + "_DEPO.depo_id,'1900-01-01','2900-01-01') AS DECIMAL (16,2)) AS miktar " +
                                                                "FROM PW_" + _FirmaKod + "_STOK CROSS JOIN PW_" + _FirmaKod + "_DEPO where PW_" + _FirmaKod + "_STOK.stok_id in (select stok_id from PW_" + _FirmaKod + "_BARKOD)"; } }
        public string StokKampanyaSql { get { return "SELECT     ID, PROMOTION_ID, PRODUCT_ID, PRM_PRODUCT_ID, CUSTOMER_ID  FROM         PRODUCT_PROMOTION"; } }
        /// <summary>
        /// The filter value is placed without quotes, so only the quote doubling done by the getter
        /// applies to it.
        /// </summary>
        public string TerminalAyarSql { get { return string.Format("SELECT     PARAMETER_CODE, PARAMETER_VALUE  FROM         DEVICE_PARAMETERS  WHERE     (DEVICE_ID = {0})", Filter); } }
        /// <summary>
        /// Assigning null or an empty string empties the queue, and any other value is appended to
        /// it. For example, setting "A" and then "B" makes the next reads return "A", then "B",
        /// then "" once the queue is empty.
        /// </summary>
        public string Filter
        {
            set { if (string.IsNullOrEmpty(value))
                    Filters.Clear();
                else
                    Filters.Enqueue(value); }
            // Each read removes a value, so reading a query property twice needs its values
            // enqueued again. Single quotes are doubled for use inside SQL literals, so a'b
            // becomes a''b.
            get { if (Filters.Count > 0)
                    return Filters.Dequeue().Replace("'", "''");
                else
                    return ""; }
        }
        /// <summary>
        /// Consumes one value and compares it to fyt_kod without quotes.
        /// </summary>
        public string FiyatKdvDahil { get { return string.Format("SELECT     fyt_kdv_dahil FROM         PW_" + _FirmaKod + "_FIYATTANIM WHERE     (fyt_kod = {0})", Filter); } }
        public string VergiOranlari { get { return "SELECT     vergi_tanim, vargi_oran FROM         PW_VERGI"; } }
        /// <summary>
        /// Two reads fill the placeholders: {0} is a depot code and {1} is the date used for both
        /// the start and end checks. For each stock and customer pair with tip_id 1 and a matching
        /// or null depot, the query picks the newest price row valid on that date. That row is
        /// returned as gross price and five discounts joined by semicolons, with the stock's
        /// satis_kdv alongside. Pairs with no valid row are dropped.
        /// </summary>
        public string SatisSartiListesi { get { return string.Format( "select * from " +
                                                                                 " (SELECT liste.stok_id, liste.cari_id," +
                                                                                "(SELECT  TOP 1 cast(brt_fiyat as varchar) + ';' + cast(isk1 as varchar) + ';' + cast(isk2 as varchar) + ';' + cast(isk3 as varchar) " +
                                                                                "+ ';' +cast(isk4 as varchar) + ';' + cast(isk5 as varchar) " +
                                                                                "FROM PW_" + _FirmaKod + "_" + _DonemKod + "_FIYATLISTE " +
                                                                                "WHERE (baslangic_tarihi <= CONVERT(DATETIME, '{1}', 102)) AND (bitis_tarihi >= CONVERT(DATETIME, '{1}', 102)) " +
                                                                                "AND (stok_id = liste.stok_id) AND (cari_id = liste.cari_id) ORDER BY baslangic_tarihi DESC, bitis_tarihi DESC,rec_id DESC)" +
                                                                                " as fiyat," +
                                                                                "(SELECT     satis_kdv  FROM PW_" + _FirmaKod + "_STOK WHERE     (stok_id = liste.stok_id)) as kdv " +
                                                                                "FROM PW_" + _FirmaKod + "_" + _DonemKod + "_FIYATLISTE as liste " +
                                                                                "WHERE     (depo_id = dbo.PW_" + _FirmaKod + "_Depo_Id(N'{0}') or depo_id is null) and (tip_id=1) GROUP BY stok_id, cari_id) as tbl where fiyat is not null",
                                                                                 Filter, Filter); } }
        /// <summary>
        /// Returns an empty string rather than a query.
        /// </summary>
        public string IskontoMatrisleri { get { return ""; } }
        public string BankaSql { get { return "SELECT     bnk_id, bnk_kod, bnk_ad  FROM         PW_" + _FirmaKod + "_BANKA"; } }
        /// <summary>
        /// Any read throws NotSupportedException.
        /// </summary>
        public string CariFoySql { get { throw new System.NotSupportedException(); } }
        /// <summary>
        /// Write-only. The value is read only by the query properties that build period-specific
        /// names.
        /// </summary>
        public string DonemKod
        {
                        set { _DonemKod = value; }
        }
        public string FirmaKod
        {
                        set { _FirmaKod = value; }
        }

        public string KategoriSql
        {
            // Returns every column of the firm's category table and reads nothing from Filter.
            get { return string.Format("Select * from PW_{0}_KATEGORI",  _FirmaKod); }
        }

        public string AltGrupSql
        {
            get { return string.Format("SELECT stk_alt_grup,stk_ana_grup_id,alt_grup_kod,alt_grup_ad FROM PW_{0}_ALTGRUP", _FirmaKod); }
        }
    }
}
