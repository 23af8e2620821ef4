/*
 * Builds the SQL Server query text for stock, barcode, unit, customer, address, route, price, tax,
 * bank and currency data, one query per property. Most getters take their parameters from one
 * queue on the instance. A caller sets Filter once per value, in the order the getter reads them.
 * Each read of Filter or NumericFilter inside a getter takes the next value, so the order of
 * string.Format arguments fixes the order of consumption. Values that are not consumed stay queued
 * for the next getter. The three subclasses change at most the currency query's source database
 * and how the customer risk limit is computed.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using System.Collections.Generic;

namespace TORRIFEN.Functions
{
	/// <summary>
	/// Holds every query and the filter queue; subclasses can replace only the virtual getters.
	/// </summary>
	public abstract class MikroSql : ISql
	{
		#region ISql Members

		/// <summary>
		/// Returns an empty query that subclasses may override; AltGrupSql below is not virtual, so
		/// it always returns an empty string.
		/// </summary>
		public virtual string KategoriSql
		{
			get {return "";}
		}

		public string AltGrupSql
		{
			get {return  "";}
		}

		public virtual string AnaGrupSql
		{
			// Format has no arguments here and only returns the text. The NOLOCK hint, used on
			// most tables in this class, reads without taking shared locks, so rows not yet
			// committed can appear.
			get {return string.Format("SELECT     san_RECno, san_kod, san_isim " +
				" FROM         STOK_ANA_GRUPLARI WITH (NOLOCK) ") ; }
		}

		public virtual string BarkodSql
		{
			get {
				// Reads two queued values: first a date, parsed by CONVERT style 102 (yyyy.mm.dd),
				// then a stock-code prefix for LIKE. With an empty queue the prefix is '', and
				// LIKE '%' matches every code.
				return string.Format(
					"SELECT     BARKOD_TANIMLARI.bar_kodu, STOKLAR.sto_RECno, BARKOD_TANIMLARI.bar_birimpntr " +
					"FROM         BARKOD_TANIMLARI  WITH (NOLOCK) INNER JOIN STOKLAR  WITH (NOLOCK) ON BARKOD_TANIMLARI.bar_stokkodu = STOKLAR.sto_kod " +
                    "WHERE     (BARKOD_TANIMLARI.bar_lastup_date >= CONVERT(DATETIME, '{0}', 102)) and (STOKLAR.sto_kod like '{1}%') ",
					Filter, Filter);
			}
		}

        public virtual string BirimSql
		{
			get {
				// Has one branch per unit slot, and each branch keeps a row only when that slot
				// has a name. The same two values (date, code prefix) fill all four branches.
				// Units 2 to 4 return the unit-1 factor divided by their own, cast to two
				// decimals; for example, 12 and 4 give 3.00. A factor of zero or less is returned
				// unchanged.
				return string.Format(
					"SELECT '1' AS kod, sto_RECno, sto_birim1_ad,sto_birim1_katsayi as katsayi FROM STOKLAR  WITH (NOLOCK)  WHERE (sto_birim1_ad <> '') and (STOKLAR.sto_lastup_date >= CONVERT(DATETIME, '{0}', 102))  and (STOKLAR.sto_kod like '{1}%') " +
					" union all " +
					"SELECT '2' AS kod, sto_RECno, sto_birim2_ad, (case when sto_birim2_katsayi > 0 then cast(sto_birim1_katsayi / sto_birim2_katsayi as decimal(16,2)) else sto_birim2_katsayi end)  as katsayi FROM  STOKLAR WITH (NOLOCK) WHERE (sto_birim2_ad <> '') and (STOKLAR.sto_lastup_date >= CONVERT(DATETIME, '{0}', 102))  and (STOKLAR.sto_kod like '{1}%') " +
					" union all " +
					"SELECT '3' AS kod, sto_RECno, sto_birim3_ad, (case when sto_birim3_katsayi > 0 then cast(sto_birim1_katsayi / sto_birim3_katsayi as decimal(16,2)) else sto_birim3_katsayi end) as katsayi FROM  STOKLAR WITH (NOLOCK) WHERE (sto_birim3_ad <> '') and (STOKLAR.sto_lastup_date >= CONVERT(DATETIME, '{0}', 102))   and (STOKLAR.sto_kod like '{1}%') " +
					"union all " +
					"SELECT '4' AS kod, sto_RECno, sto_birim4_ad, (case when sto_birim4_katsayi > 0 then cast(sto_birim1_katsayi / sto_birim4_katsayi as decimal(16,2)) else sto_birim4_katsayi end) as katsayi FROM STOKLAR  WITH (NOLOCK) WHERE (sto_birim4_ad <> '') and (STOKLAR.sto_lastup_date >= CONVERT(DATETIME, '{0}', 102)) and (STOKLAR.sto_kod like '{1}%')",
					Filter, Filter);
			}
		}

		public virtual string CariAdresSql
		{
			get {
				// Consumes one queued value, the last-update date. The address column joins
				// street, side street and province/district with spaces and a slash.
				return string.Format(
					"SELECT     CARI_HESAPLAR.cari_RECno AS adr_RECno, CARI_HESAP_ADRESLERI.adr_adres_no, " +
					" CARI_HESAP_ADRESLERI.adr_cadde + '  ' + CARI_HESAP_ADRESLERI.adr_sokak + '  ' + " +
					" CARI_HESAP_ADRESLERI.adr_il + '/' + " +
					" CARI_HESAP_ADRESLERI.adr_ilce AS adres, CARI_HESAP_ADRESLERI.adr_tel_no1, CARI_HESAP_ADRESLERI.adr_tel_faxno,CARI_HESAP_ADRESLERI.adr_ozel_not " +
					" FROM         CARI_HESAP_ADRESLERI  WITH (NOLOCK) INNER JOIN CARI_HESAPLAR  WITH (NOLOCK) ON CARI_HESAP_ADRESLERI.adr_cari_kod = CARI_HESAPLAR.cari_kod " +
                    "WHERE     (CARI_HESAP_ADRESLERI.adr_lastup_date >= CONVERT(DATETIME, '{0}', 102))", Filter);
			}
		}

        public virtual string CariSql
        {
            get
            {
                // This version fills the risk limit with an integer 0 and the five discount
                // columns with the text '0'; MikroV14Sql computes a real limit.
                return "SELECT     cari_RECno, cari_kod, cari_unvan1 + ' ' + cari_unvan2, cari_vdaire_adi, cari_vdaire_no, " + //5
                    "'0' AS isk1, '0' AS isk2, '0' AS isk3, '0' AS isk4, '0' AS isk5, dbo.fn_WinSatCariBakiye(cari_kod) AS bakiye," + //11
                        " '0' AS anlik,cari_satis_fk as fiyatno,cari_satis_isk_kod," + //14
                        "cast(0 as int) as cari_risk_limiti " +
						" FROM         CARI_HESAPLAR WITH (NOLOCK) ";
            }
        }

        public virtual string CariKampanyaSql
		{
			// Fixed queries like this one read no filter, so any queued values wait for the next
			// getter that reads them.
			get {return "SELECT     ID, CUSTOMER_ID, PROMOTION_ID " +
                     " FROM         CUSTOMER_PROMOTION";}
		}

		public virtual string DepoSql
		{
			// There is no placeholder in the text, but passing Filter still dequeues one value,
			// and that value is discarded.
			get {return string.Format("SELECT     dep_RECno, dep_no, dep_adi " +
                 " FROM DEPOLAR WITH (NOLOCK)", Filter);}
		}

		public virtual string DovizSql
		{
            get
            {
                // Returns the twelve newest rows, by date and then by currency number. Numbers 1
                // to 12 map to codes and any other number maps to 'TL'; the rate comes from
                // dov_fiyat2. The database name in FROM is fixed here, and MikroV14Sql replaces
                // it.
                return "SELECT TOP 12  dov_no AS no,(CASE WHEN dov_no = 1 THEN 'USD' WHEN dov_no = 2 THEN 'EUR' WHEN dov_no = 3 THEN 'CAD' " +
                    "WHEN dov_no = 4 THEN 'DKK' WHEN dov_no = 5 THEN 'SEK' " +
                    " WHEN dov_no = 6 THEN 'CHF' WHEN dov_no = 7 THEN 'NOK' WHEN dov_no = 8 THEN 'YPY' WHEN dov_no = 9 THEN 'SAR' WHEN dov_no = 10 THEN 'KWD' WHEN dov_no = 11 THEN 'AUD' " +
                    "WHEN dov_no = 12 THEN 'GBP' ELSE 'TL' END) AS dvz, dov_fiyat2 AS fiyat " +
                        " FROM         MikroDB_V15.dbo.DOVIZ_KURLARI ORDER BY dov_tarih DESC,dov_no";}
		}

        public virtual string KampanyaSql
        {
            get
            {
                return "SELECT     CODE, NAME, TYPE, DISCOUNT_RATE, DISCOUNT_TOTAL, LIMIT, AMOUNT, PROMOTION_AMOUNT " +
                   " FROM         PROMOTION_HEADER";
            }
        }

		public virtual string RouteSql
		{
			get {
                // Uses one queued value, the merchant code, inside an N'' Unicode literal. Status
                // and both balances start as integer 0, and visits are ordered by visit number.
                return string.Format("SELECT     t1.VISIT_NO, t1.CUSTOMER_ID, t1.ADDRESS_ID, CAST(0 AS int) AS statu, " +
                    "CAST(0 AS int) AS bakiye, CAST(0 AS int) AS yenibakiye, t1.WEEK_NO, t1.DAY_NO" +
                    " FROM MERCHANT_ROUTE AS t1 INNER JOIN CARI_HESAPLAR AS t2 ON t1.CUSTOMER_ID = t2.cari_RECno INNER JOIN MERCHANT ON t1.MERCHANT_ID = MERCHANT.ID WHERE  " +
                    "(MERCHANT.CODE = N'{0}') ORDER BY t1.VISIT_NO ", Filter);
            }
        }

		public virtual string KapamaSebepSql
		{
			get {return "SELECT     CODE, NAME " +
                 " FROM         VISIT_CLOSE_REASON";}
		}

		public virtual string CariSatisSql
		{
			get {
                // The single queued value is the merchant code: each item's quantity sold to each
                // customer on his route, sales (out, normal) less returns (in, return).
                return string.Format("SELECT     sth_stok_kod, sth_cari_kodu, SUM(CASE WHEN sth_tip = 1 AND sth_normal_iade = 0 THEN sth_miktar " +
                    "WHEN sth_tip = 0 AND sth_normal_iade = 1 THEN -sth_miktar ELSE 0 END) AS miktar FROM STOK_HAREKETLERI WITH (NOLOCK) " +
                    "WHERE (sth_cari_kodu IN (SELECT t2.cari_kod FROM MERCHANT_ROUTE AS t1 INNER JOIN CARI_HESAPLAR AS t2 ON t1.CUSTOMER_ID = t2.cari_RECno " +
                    "INNER JOIN MERCHANT ON t1.MERCHANT_ID = MERCHANT.ID WHERE (MERCHANT.CODE = N'{0}'))) GROUP BY sth_stok_kod, sth_cari_kodu", Filter);
            }
		}

		public virtual string SaticiSql
		{
			// Because of the inner join, merchants without a vehicle are left out, and a merchant
			// with several vehicles appears once per vehicle.
			get {return "SELECT     MERCHANT.ID, MERCHANT.CODE, MERCHANT.NAME, VEHICLE.CODE AS arac FROM " +
				"MERCHANT INNER JOIN  VEHICLE ON MERCHANT.ID = VEHICLE.MERCHANT_ID";}
		}

		public virtual string StokSql
		{
			// Arguments are evaluated left to right, so this dequeues three values. The first
			// comes through NumericFilter, must be an integer or empty, and feeds every
			// fn_StokSatisFiyati and fn_StokFiyatDovizCinsi call. The second is the date, and the
			// third is the code prefix. Only stock codes with a barcode row are returned. fiyat10
			// is the last net purchase price multiplied by (100 + tax percent) / 100. iskonto_kod
			// comes from price list 1 with depot 0.
			get {return String.Format("SELECT     STOKLAR.sto_RECno, STOKLAR.sto_kod, STOKLAR.sto_isim, dbo.fn_VergiYuzde(STOKLAR.sto_toptan_vergi), " +
					"cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 1, {0}) as decimal(16,5)) AS fiyat," +
					"dbo.fn_DovizSembolu(dbo.fn_StokFiyatDovizCinsi(sto_kod,1,{0})) AS dvz, NULL AS uret,STOK_ANA_GRUPLARI.san_RECno AS anagrp, " +
					"cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 2, {0}) as decimal(16,5)) AS fiyat2," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 3, {0}) as decimal(16,5)) AS fiyat3," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 4, {0}) as decimal(16,5)) AS fiyat4," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 5, {0}) as decimal(16,5)) AS fiyat5," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 6, {0}) as decimal(16,5)) AS fiyat6," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 7, {0}) as decimal(16,5)) AS fiyat7," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 8, {0}) as decimal(16,5)) AS fiyat8," +
					" cast(dbo.fn_StokSatisFiyati(STOKLAR.sto_kod, 9, {0}) as decimal(16,5)) AS fiyat9," +
					" cast(dbo.fn_SonNetAlisFiyati(STOKLAR.sto_kod) * ((100 + dbo.fn_VergiYuzde(STOKLAR.sto_toptan_vergi)) / 100) as decimal(16,5)) AS fiyat10,STOKLAR.sto_KasaIskontoOrani," +
					"(SELECT TOP 1 sfiyat_iskontokod FROM  STOK_SATIS_FIYAT_LISTELERI  WITH (NOLOCK) WHERE     (sfiyat_deposirano = 0) AND (sfiyat_listesirano = 1) AND (sfiyat_stokkod = STOKLAR.sto_kod)) as iskonto_kod," +
					"STOKLAR.sto_Tevkifat_turu,STOKLAR.sto_otvuygulama,STOKLAR.sto_otvtutar" +
					" FROM STOKLAR WITH (NOLOCK) LEFT OUTER JOIN STOK_ANA_GRUPLARI ON STOKLAR.sto_anagrup_kod = STOK_ANA_GRUPLARI.san_kod" +
					" WHERE     (STOKLAR.sto_lastup_date >= CONVERT(DATETIME, '{1}', 102)) AND (STOKLAR.sto_kod IN(SELECT     bar_stokkodu FROM BARKOD_TANIMLARI WITH (NOLOCK))) and (STOKLAR.sto_kod like '{2}%')",
					NumericFilter(), Filter, Filter);
			}
		}

		public virtual string StokDepoMiktarSql
		{
			// Three values in order: a numeric depot number (unquoted), the date and the code
			// prefix. miktar is cast to two decimals.
			get {return string.Format("SELECT     sto_RECno, cast(dbo.fn_DepodakiMiktar(sto_kod, {0}, '2900-01-01') as decimal(16,2)) AS miktar, dbo.fn_EldekiMiktar(sto_kod) AS toplam " +
				"FROM STOKLAR  WITH (NOLOCK)  WHERE     (sto_lastup_date >= CONVERT(DATETIME, '{1}', 102)) AND " +
				"(STOKLAR.sto_kod IN(SELECT     bar_stokkodu FROM BARKOD_TANIMLARI)) and (STOKLAR.sto_kod like '{2}%') ",
				NumericFilter(), Filter, Filter);}
		}

		public virtual string StokMiktarSql
		{
			// The cross join gives one row per stock and depot pair; for example, 50 barcoded
			// stock codes and 3 depots give 150 rows. It reads one value, the code prefix, and
			// applies no date filter.
			get { return string.Format(
					"SELECT     STOKLAR.sto_RECno, DEPOLAR.dep_RECno, CAST(dbo.fn_DepodakiMiktar(STOKLAR.sto_kod, DEPOLAR.dep_no, '2900-01-01') AS decimal(16, 2)) AS miktar" +
					" FROM  STOKLAR  WITH (NOLOCK)  CROSS JOIN DEPOLAR  WITH (NOLOCK) " +
					"WHERE     (STOKLAR.sto_kod IN (SELECT     bar_stokkodu FROM  BARKOD_TANIMLARI WITH (NOLOCK) ))  and (STOKLAR.sto_kod like '{0}%')", Filter);
			}
		}

		public virtual string StokKampanyaSql
		{
			get {return "SELECT     ID, PROMOTION_ID, PRODUCT_ID, PRM_PRODUCT_ID, CUSTOMER_ID " +
                 " FROM         PRODUCT_PROMOTION";}
		}

		public virtual string TerminalAyarSql
		{
			// Consumes one value, which must be an integer or empty, because it goes unquoted into
			// the WHERE clause.
			get {return String.Format(
					"SELECT     PARAMETER_CODE, PARAMETER_VALUE " +
					" FROM         DEVICE_PARAMETERS " +
					" WHERE     (DEVICE_ID = {0})", NumericFilter());}
		}

        #endregion

        /// <summary>
        /// One queue per instance, shared by all getters and consumed first in, first out.
        /// </summary>
        private Queue<string> Filters = new Queue<string>();
        public virtual string Filter
        {
            get {
                // Each read removes one value and doubles its single quotes so it can sit inside a
                // quoted SQL literal; for example, a'b becomes a''b. An empty queue yields ""
                // instead of throwing.
                if (Filters.Count > 0) return Filters.Dequeue().Replace("'", "''"); else return "";
            }
            set
            {
                // Null or empty values are dropped, so a caller cannot queue an empty argument to
                // hold its place.
                if (string.IsNullOrEmpty(value)) return;
                else Filters.Enqueue(value);
            }
        }

        /// <summary>
        /// Takes one value through Filter and accepts it if it is empty or parses as a 64-bit
        /// integer in invariant culture. Sign and surrounding white space are allowed, so " -3"
        /// passes. "12a" throws FormatException, and that value has already been dequeued.
        /// </summary>
        private string NumericFilter()
        {
            string value = Filter;
            long number;
            if (value.Length == 0 || long.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number))
                return value;
            throw new FormatException("Filter value is not a number.");
        }


        public virtual string FiyatKdvDahil
        {
            get
            {
                // Consumes one numeric value, the list order number sfl_sirano, placed unquoted.
                return String.Format("SELECT sfl_kdvdahil " +
                                        " FROM  STOK_SATIS_FIYAT_LISTE_TANIMLARI " +
                                        " WHERE  (sfl_sirano = {0})", NumericFilter());
            }
            
        }

        public string VergiOranlari
        {
            get
            {
                // Returns a fixed four-row query with the tax name and percent for codes 1 to 4;
                // it reads no filter.
                return "select dbo.fn_VergiIsim(1) as isim,dbo.fn_VergiYuzde(1) as oran union all " +
                "select dbo.fn_VergiIsim(2),dbo.fn_VergiYuzde(2) union all " +
                "select dbo.fn_VergiIsim(3),dbo.fn_VergiYuzde(3) union all " +
                "select dbo.fn_VergiIsim(4),dbo.fn_VergiYuzde(4)";
            }
        }

        public string SatisSartiListesi
        {
            get
            {
                // Reads two values: a numeric one, then a quoted one. Both are passed to
                // fn_winsat_satis_sarti_fiyati for every sales-condition row.
                return string.Format("SELECT     STOKLAR.sto_RECno,CARI_HESAPLAR.cari_RECno,dbo.fn_winsat_satis_sarti_fiyati(SATIS_SARTLARI.sat_cari_kod,SATIS_SARTLARI.sat_stok_kod,{0},'{1}'), " +
                    "SATIS_SARTLARI.sat_det_isk_yuzde1, SATIS_SARTLARI.sat_det_isk_yuzde2,  SATIS_SARTLARI.sat_det_isk_yuzde3, SATIS_SARTLARI.sat_det_isk_yuzde4 " +
                    "FROM SATIS_SARTLARI  WITH (NOLOCK) INNER JOIN STOKLAR  WITH (NOLOCK) ON SATIS_SARTLARI.sat_stok_kod = STOKLAR.sto_kod INNER JOIN" +
                    " CARI_HESAPLAR  WITH (NOLOCK) ON SATIS_SARTLARI.sat_cari_kod = CARI_HESAPLAR.cari_kod",
                    NumericFilter(), Filter);
            }
        }

        public string IskontoMatrisleri
        {
            get { return "SELECT      isk_RECno,isk_stok_kod, isk_cari_kod, isk_isk1_yuzde, isk_isk2_yuzde, isk_isk3_yuzde, isk_isk4_yuzde, isk_isk5_yuzde " +
                        "FROM         STOK_CARI_ISKONTO_TANIMLARI WITH (NOLOCK) ";}
        }

        public string BankaSql
        {
            get
            {
                return "SELECT     ban_RECno, ban_kod, ban_ismi " +
                       " FROM         BANKALAR";
            }
        }

        public string CariFoySql
        {
            get 
            {
                // The range runs from one month back to today, written as yyyyMMdd with month and
                // day padded to two digits. AddMonths clamps the day, so on the 31st of a month
                // that follows a 30-day month, the start is the 30th.
                DateTime tarih = DateTime.Now.AddMonths(-1);
                return string.Format("select * from dbo.fn_WinSat_CariFoy('{0}{1}{2}','{3}{4}{5}')", tarih.Year,
                    tarih.Month.ToString("00"),
                    tarih.Day.ToString("00"),
                    DateTime.Now.Year,
                    DateTime.Now.Month.ToString("00"),
                    DateTime.Now.Day.ToString("00"));}
        }

		#region ISql Members


		public string DonemKod
		{
 
			// The setter discards its value; no getter is defined here.
			set { }
		}

		public string FirmaKod
		{
 
			set { }
		}

		#endregion
	}

    /// <summary>
    /// Inherits every query; its DovizSql returns the base text unchanged.
    /// </summary>
    public class MikroV12Sql : MikroSql
    {
        private Queue<string> Filters = new Queue<string>();

        public MikroV12Sql() : base()
        {
        }

        public override string DovizSql
        {
            get
            {
                return base.DovizSql;
            }
        }
            
    }

    public class MikroV14Sql : MikroSql
    {
        private Queue<string> Filters = new Queue<string>();

        public MikroV14Sql() : base()
        {
        }

        public override string DovizSql
        {
            get
            {
                // Identical to the base query except that the rate table is read from the database
                // named with V14.
                return "SELECT TOP 12  dov_no AS no,(CASE WHEN dov_no = 1 THEN 'USD' WHEN dov_no = 2 THEN 'EUR' WHEN dov_no = 3 THEN 'CAD' " +
                    "WHEN dov_no = 4 THEN 'DKK' WHEN dov_no = 5 THEN 'SEK' " +
                    " WHEN dov_no = 6 THEN 'CHF' WHEN dov_no = 7 THEN 'NOK' WHEN dov_no = 8 THEN 'YPY' WHEN dov_no = 9 THEN 'SAR' WHEN dov_no = 10 THEN 'KWD' WHEN dov_no = 11 THEN 'AUD' " +
                    "WHEN dov_no = 12 THEN 'GBP' ELSE 'TL' END) AS dvz, dov_fiyat2 AS fiyat " +
                        " FROM         MikroDB_V14.dbo.DOVIZ_KURLARI ORDER BY dov_tarih DESC,dov_no";
            }
        }

        public override string CariSql
        {
            get
            {
                // The risk limit is the sum of guarantee amounts whose content
                // fn_limittipi_kredimi returns 1 for. A customer with no such guarantee gets NULL,
                // since SUM over no rows is NULL.
                return "SELECT     cari_RECno, cari_kod, cari_unvan1 + ' ' + cari_unvan2, cari_vdaire_adi, cari_vdaire_no, " + //5
                    "'0' AS isk1, '0' AS isk2, '0' AS isk3, '0' AS isk4, '0' AS isk5, dbo.fn_WinSatCariBakiye(cari_kod) AS bakiye," + //11
                        " '0' AS anlik,cari_satis_fk as fiyatno,cari_satis_isk_kod," + //14
                        "(select sum(ct_tutari) from CARI_HESAP_TEMINATLARI where ct_carikodu=CARI_HESAPLAR.cari_kod and " +
                        "(dbo.fn_limittipi_kredimi(ct_icerigi)=1)) as cari_risk_limiti " +
						" FROM         CARI_HESAPLAR WITH (NOLOCK) ";}
        }
    }    
    

    public class MikroV15Sql : MikroSql
    {

        #region ISql Members

        public override string DovizSql
        {
            get
            {
                // The text is identical to the base DovizSql.
                return "SELECT TOP 12  dov_no AS no,(CASE WHEN dov_no = 1 THEN 'USD' WHEN dov_no = 2 THEN 'EUR' WHEN dov_no = 3 THEN 'CAD' " +
                    "WHEN dov_no = 4 THEN 'DKK' WHEN dov_no = 5 THEN 'SEK' " +
                    " WHEN dov_no = 6 THEN 'CHF' WHEN dov_no = 7 THEN 'NOK' WHEN dov_no = 8 THEN 'YPY' WHEN dov_no = 9 THEN 'SAR' WHEN dov_no = 10 THEN 'KWD' WHEN dov_no = 11 THEN 'AUD' " +
                    "WHEN dov_no = 12 THEN 'GBP' ELSE 'TL' END) AS dvz, dov_fiyat2 AS fiyat " +
						" FROM         MikroDB_V15.dbo.DOVIZ_KURLARI ORDER BY dov_tarih DESC,dov_no";
            }
        }

		#endregion

        public MikroV15Sql()
        {
        }
 
    }
}
