/*
 * Describes the WT_CARIFIYAT table as two Int id columns and a Money price column, registered with
 * the Table base class. Get shares one instance built on first use, and GetNew returns a fresh
 * one.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbCariFiyat : Table //OZEL CARI FIYATI
    {
        private static dbCariFiyat instance;

        private Column _StokId;
        private Column _CariId;
        private Column _Fiyat;

        public static dbCariFiyat Get()
        {
            if (instance == null)
                instance = new dbCariFiyat();

            return instance;
        }
        public static dbCariFiyat GetNew()
        {
            return new dbCariFiyat();
        }

        private dbCariFiyat()
        {
            TableName = "WT_CARIFIYAT";

            // Both id columns take the five-argument overload with length 4 and a trailing true,
            // the same pattern dbCariSayim uses for its pair.
            StokId = new Column(SqlDbType.Int, "cf_stok_id", 4, false, true);
            CariId = new Column(SqlDbType.Int, "cf_cari_id", 4, false, true);
            Fiyat = new Column(SqlDbType.Money, "cf_fiyat", false);

            AddColumn(StokId);
            AddColumn(CariId);
            AddColumn(Fiyat);
        }

        public Column StokId
        {
            get { return _StokId; }
            set { _StokId = value; }
        }
        public Column CariId
        {
            get { return _CariId; }
            set { _CariId = value; }
        }
        public Column Fiyat
        {
            get { return _Fiyat; }
            set { _Fiyat = value; }
        }
    }
}
