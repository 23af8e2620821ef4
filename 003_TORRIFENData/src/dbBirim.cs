/*
 * Describes the WT_BIRIM table as five columns registered with the Table base class, with one
 * AddColumn call for each, in declaration order. Get hands out a single instance built on first
 * use, and GetNew returns an independent one on each call.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbBirim : Table
    {
        private static dbBirim instance;

        private Column _Id;
        private Column _Kod;
        private Column _StokId;
        private Column _Adi;
        private Column _KatSayi;

        public static dbBirim Get()
        {
            if (instance == null)
                instance = new dbBirim();

            return instance;
        }
        public static dbBirim GetNew()
        {
            return new dbBirim();
        }

        private dbBirim()
        {
            TableName = "WT_BIRIM";

            // Each column is stored through its property before any AddColumn runs; moving an
            // AddColumn call above its assignment would pass null instead.
            Id = new Column(SqlDbType.Int, "birim_id", false);
            Kod = new Column(SqlDbType.Int, "birim_kod", 4, false, true);
            StokId = new Column(SqlDbType.Int, "birim_stk_id", 4, false, true);
            Adi = new Column(SqlDbType.NVarChar, "birim_ad", 25, false);
            // Money carries four decimal places, so a factor such as 0.125 is stored without
            // rounding.
            KatSayi = new Column(SqlDbType.Money, "birim_katsayi", false);

            AddColumn(Id);
            AddColumn(Kod);
            AddColumn(StokId);
            AddColumn(Adi);
            AddColumn(KatSayi);
        }

        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column Kod
        {
            get { return _Kod; }
            set { _Kod = value; }
        }
        public Column StokId
        {
            get { return _StokId; }
            set { _StokId = value; }
        }
        public Column Adi
        {
            get { return _Adi; }
            set { _Adi = value; }
        }
        public Column KatSayi
        {
            get { return _KatSayi; }
            set { _KatSayi = value; }
        }
    }
}
