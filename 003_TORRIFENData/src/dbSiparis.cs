/*
 * Describes the WT_SIPARIS table as Column objects registered with the Table base class, running
 * from Id, Sira and Satir through StokId and Fiyat, five Iskonto columns and the Doviz and Tutar
 * columns. Get keeps one lazily created shared instance; GetNew returns a new one on each call.
 * The constructor builds every column and then adds all twenty-one in the order they are declared.
 */
using System;
using System.Data;

namespace TORRIFEN.Data
{
    public class dbSiparis : Table
    {
        #region Singleton

        private static dbSiparis instance;

        /// <summary>
        /// Lazy creation: the object built on the first call is returned by every later one.
        /// </summary>
        public static dbSiparis Get()
        {
            if (instance == null)
                instance = new dbSiparis();

            return instance;
        }

        public static dbSiparis GetNew()
        {
            return new dbSiparis();
        }
        #endregion

        private dbSiparis()
        {
            TableName = "WT_SIPARIS";

            // Id sets the sixth flag; Sira and Satir are the columns given a fifth argument of
            // true.
            Id = new Column(SqlDbType.Int, "sip_id", 4, false, false, true);
            Sira = new Column(SqlDbType.Int, "sip_sira", 4, false, true);
            Satir = new Column(SqlDbType.Int, "sip_satir", 4, false, true);
            // From Tarih on, the last constructor argument is false for Tarih, StokId, StokMiktar,
            // Fiyat, KdvOran, AraTutar, KdvTutar and SiparisTutar, and true for every other
            // column.
            Tarih = new Column(SqlDbType.DateTime, "sip_tarih", false);
            StokId = new Column(SqlDbType.Int, "sip_stk_id", false);
            StokMiktar = new Column(SqlDbType.Money, "sip_stk_miktar", false);
            Fiyat = new Column(SqlDbType.Money, "sip_fiyat", false);
            Iskonto1 = new Column(SqlDbType.Money, "sip_isk1", true);
            Iskonto2 = new Column(SqlDbType.Money, "sip_isk2", true);
            Iskonto3 = new Column(SqlDbType.Money, "sip_isk3", true);
            Iskonto4 = new Column(SqlDbType.Money, "sip_isk4", true);
            Iskonto5 = new Column(SqlDbType.Money, "sip_isk5", true);
            KdvOran = new Column(SqlDbType.Money, "sip_kdv_oran", false);
            StokKampanyaId = new Column(SqlDbType.Int, "sip_sk_id", true);
            // DovizAdi is the only column after Satir with an explicit size, 5, the same NVarChar
            // length used for Cesit in WT_IADE.
            DovizAdi = new Column(SqlDbType.NVarChar, "sip_doviz_ad", 5, true);
            DovizKur = new Column(SqlDbType.Money, "sip_doviz_kur", true);
            DovizTutar = new Column(SqlDbType.Money, "sip_doviz_tutar", true);
            AraTutar = new Column(SqlDbType.Money, "sip_ara_tutar", false);
            KdvTutar = new Column(SqlDbType.Money, "sip_kdv_tutar", false);
            IskontoTutar = new Column(SqlDbType.Money, "sip_isk_tutar", true);
            SiparisTutar = new Column(SqlDbType.Money, "sip_tutar", false);

            // Only AddColumn registers a column, so a new column needs both its construction above
            // and its own call here.
            AddColumn(Id);
            AddColumn(Sira);
            AddColumn(Satir);
            AddColumn(Tarih);
            AddColumn(StokId);
            AddColumn(StokMiktar);
            AddColumn(Fiyat);
            AddColumn(Iskonto1);
            AddColumn(Iskonto2);
            AddColumn(Iskonto3);
            AddColumn(Iskonto4);
            AddColumn(Iskonto5);
            AddColumn(KdvOran);
            AddColumn(StokKampanyaId);
            AddColumn(DovizAdi);
            AddColumn(DovizKur);
            AddColumn(DovizTutar);
            AddColumn(AraTutar);
            AddColumn(KdvTutar);
            AddColumn(IskontoTutar);
            AddColumn(SiparisTutar);
        }

        public Column Id { get; set; }
        public Column Sira { get; set; }
        public Column Satir { get; set; }
        public Column Tarih { get; set; }
        public Column StokId { get; set; }
        public Column StokMiktar { get; set; }
        public Column Fiyat { get; set; }
        public Column Iskonto1 { get; set; }
        public Column Iskonto2 { get; set; }
        public Column Iskonto3 { get; set; }
        public Column Iskonto4 { get; set; }
        public Column Iskonto5 { get; set; }
        public Column KdvOran { get; set; }
        public Column StokKampanyaId { get; set; }
        public Column DovizAdi { get; set; }
        public Column DovizKur { get; set; }
        public Column DovizTutar { get; set; }
        public Column AraTutar { get; set; }
        public Column KdvTutar { get; set; }
        public Column IskontoTutar { get; set; }
        public Column SiparisTutar { get; set; }

    }
}
