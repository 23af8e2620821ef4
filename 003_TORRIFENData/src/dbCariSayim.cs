/*
 * Describes the WT_CARISAYIM table as two Int id columns and an Int quantity, registered in the
 * constructor. Get returns a shared instance created on first use, and GetNew returns an
 * independent one.
 */
using System.Data.SqlServerCe;
using System.Data;

namespace TORRIFEN.Data
{
    public class dbCariSayim : Table
    {
        private static dbCariSayim instance;

        private Column _StokId;
        private Column _CariId;
        private Column _Miktar;

        public static dbCariSayim Get()
        {
            if (instance == null)
                instance = new dbCariSayim();

            return instance;
        }
        public static dbCariSayim GetNew()
        {
            return new dbCariSayim();
        }

        private dbCariSayim()
        {
            TableName = "WT_CARISAYIM";

            // stk_id is also the name of the id column of WT_STOK, so a query joining both tables
            // must qualify it with the table name.
            StokId = new Column(SqlDbType.Int, "stk_id", 4, false, true);
            CariId = new Column(SqlDbType.Int, "cari_id", 4, false, true);
            // Miktar is Int, so only whole quantities fit, unlike the Money quantities in
            // dbStokDepoMiktar.
            Miktar = new Column(SqlDbType.Int, "miktar", false);

            AddColumn(StokId);
            AddColumn(CariId);
            AddColumn(Miktar);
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

        public Column Miktar
        {
            get { return _Miktar; }
            set { _Miktar = value; }
        }
    }
}
