/*
 * Describes the WT_SHAREKET table as twenty-five Column objects for one line of a movement. The
 * columns cover order and line numbers, date, stock and quantity, price, five discount rates, VAT,
 * campaign, currency, computed amounts and source and target depots. Get returns a shared instance
 * created on first use, and GetNew returns one with its own columns. Columns are registered with
 * AddColumn in the same order as the property declarations.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbSHareket : Table
    {
        private static dbSHareket instance;
        Column _Id;
        Column _Sira;
        Column _Cins;
        Column _Tip;
        Column _Satir;
        Column _Tarih;
        Column _StokId;
        Column _StokMiktar;
        Column _Fiyat;
        Column _Iskonto1;
        Column _Iskonto2;
        Column _Iskonto3;
        Column _Iskonto4;
        Column _Iskonto5;
        Column _KdvOran;
        Column _KampanyaId;
        Column _DovizAdi;
        Column _DovizKur;
        Column _DovizTutar;
        Column _AraTutar;
        Column _KdvTutar;
        Column _IskontoTutar;
        Column _Tutar;
        Column _KaynakDepo;
        Column _HedefDepo;

        public static dbSHareket Get()
        {
            if (instance == null)
                instance = new dbSHareket();
            return instance;
        }

        public static dbSHareket GetNew()
        {
            return new dbSHareket();
        }

        /// <summary>
        /// All columns are built first and only then registered. The registration order sets the
        /// order in which LoadSingle visits them, but it does not change which value each one gets.
        /// </summary>
        private dbSHareket()
        {
            base.TableName = "WT_SHAREKET";
            // Id takes three flags after the size, while Sira and Satir take two.
            Id = new Column(SqlDbType.Int, "shar_id", 4, false, false, true);
            Sira = new Column(SqlDbType.Int, "shar_sira", 4, false, true);
            Cins = new Column(SqlDbType.Int, "shar_cins", false);
            Tip = new Column(SqlDbType.Int, "shar_tip", false);
            Satir = new Column(SqlDbType.Int, "shar_satir", 4, false, true);
            Tarih = new Column(SqlDbType.DateTime, "shar_tarih", false);
            StokId = new Column(SqlDbType.Int, "shar_stk_id", false);
            StokMiktar = new Column(SqlDbType.Money, "shar_stk_miktar", false);
            Fiyat = new Column(SqlDbType.Money, "shar_fiyat", false);
            // The five Iskonto columns are identical apart from the suffix shar_isk1 to shar_isk5,
            // and all pass true for the last flag.
            Iskonto1 = new Column(SqlDbType.Money, "shar_isk1", true);
            Iskonto2 = new Column(SqlDbType.Money, "shar_isk2", true);
            Iskonto3 = new Column(SqlDbType.Money, "shar_isk3", true);
            Iskonto4 = new Column(SqlDbType.Money, "shar_isk4", true);
            Iskonto5 = new Column(SqlDbType.Money, "shar_isk5", true);
            KdvOran = new Column(SqlDbType.Money, "shar_kdv_oran", false);
            // KampanyaId is stored under the name shar_sk_id, so queries and LoadSingle must use
            // that name, not one derived from the property.
            KampanyaId = new Column(SqlDbType.Int, "shar_sk_id", false);
            // DovizAdi is the only text column here with an explicit size, 5.
            DovizAdi = new Column(SqlDbType.NVarChar, "shar_doviz_ad",5, true);
            DovizKur = new Column(SqlDbType.Money, "shar_doviz_kur", true);
            DovizTutar = new Column(SqlDbType.Money, "shar_doviz_tutar", true);
            // AraTutar and KdvTutar pass false for the flag, while IskontoTutar and Tutar pass
            // true.
            AraTutar = new Column(SqlDbType.Money, "shar_ara_tutar", false);
            KdvTutar = new Column(SqlDbType.Money, "shar_kdv_tutar", false);
            IskontoTutar = new Column(SqlDbType.Money, "shar_isk_tutar", true);
            Tutar = new Column(SqlDbType.Money, "shar_tutar", true);
            // The two depot columns are NVarChar built without a size argument.
            KaynakDepo = new Column(SqlDbType.NVarChar, "shar_kdepo", true);
            HedefDepo = new Column(SqlDbType.NVarChar, "shar_hdepo", true);

            AddColumn(Id);
            AddColumn(Sira);
            AddColumn(Cins);
            AddColumn(Tip);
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
            AddColumn(KampanyaId);
            AddColumn(DovizAdi);
            AddColumn(DovizKur);
            AddColumn(DovizTutar);
            AddColumn(AraTutar);
            AddColumn(KdvTutar);
            AddColumn(IskontoTutar);
            AddColumn(Tutar);
            AddColumn(KaynakDepo);
            AddColumn(HedefDepo);
        }


        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column Sira { get { return _Sira; } set { _Sira = value; } }
        public Column Cins { get { return _Cins; } set { _Cins = value; } }
        public Column Tip { get { return _Tip; } set { _Tip = value; } }
        public Column Satir { get { return _Satir; } set { _Satir = value; } }
        public Column Tarih { get { return _Tarih; } set { _Tarih = value; } }
        public Column StokId { get { return _StokId; } set { _StokId = value; } }
        public Column StokMiktar { get { return _StokMiktar; } set { _StokMiktar = value; } }
        public Column Fiyat { get { return _Fiyat; } set { _Fiyat = value; } }
        public Column Iskonto1 { get { return _Iskonto1; } set { _Iskonto1 = value; } }
        public Column Iskonto2 { get { return _Iskonto2; } set { _Iskonto2 = value; } }
        public Column Iskonto3 { get { return _Iskonto3; } set { _Iskonto3 = value; } }
        public Column Iskonto4 { get { return _Iskonto4; } set { _Iskonto4 = value; } }
        public Column Iskonto5 { get { return _Iskonto5; } set { _Iskonto5 = value; } }
        public Column KdvOran { get { return _KdvOran; } set { _KdvOran = value; } }
        public Column KampanyaId { get { return _KampanyaId; } set { _KampanyaId = value; } }
        public Column DovizAdi { get { return _DovizAdi; } set { _DovizAdi = value; } }
        public Column DovizKur { get { return _DovizKur; } set { _DovizKur = value; } }
        public Column DovizTutar { get { return _DovizTutar; } set { _DovizTutar = value; } }
        public Column AraTutar { get { return _AraTutar; } set { _AraTutar = value; } }
        public Column KdvTutar { get { return _KdvTutar; } set { _KdvTutar = value; } }
        public Column IskontoTutar { get { return _IskontoTutar; } set { _IskontoTutar = value; } }
        public Column Tutar { get { return _Tutar; } set { _Tutar = value; } }
        public Column KaynakDepo { get { return _KaynakDepo; } set { _KaynakDepo = value; } }
        public Column HedefDepo { get { return _HedefDepo; } set { _HedefDepo = value; } }
    }
}
