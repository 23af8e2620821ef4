/*
 * Describes the WT_CARISTOKMIKTAR table, which links a Cari id and a Stok id to three money
 * amounts. Get returns a shared instance created on first use, and GetNew returns an independent
 * one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbCariStokMiktar : Table
    {
        private static dbCariStokMiktar instance;
        Column _CariId;
        Column _StokId;
        Column _Verilen;
        Column _Alinan;
        Column _Kalan;

        public static dbCariStokMiktar Get()
        {
            if (instance == null)
                instance = new dbCariStokMiktar();
            return instance;
        }

        public static dbCariStokMiktar GetNew()
        {
            return new dbCariStokMiktar();
        }

        private dbCariStokMiktar()
        {
            base.TableName = "WT_CARISTOKMIKTAR";
            // Both id columns pass the same two flags after the size, unlike the three money
            // columns, which pass a single false.
            CariId = new Column(SqlDbType.Int, "csm_cari_id", 4, false, true);
            StokId = new Column(SqlDbType.Int, "csm_stok_id", 4, false, true);
            Verilen = new Column(SqlDbType.Money, "csm_verilen", false);
            Alinan = new Column(SqlDbType.Money, "csm_alinan", false);
            // Kalan's database name uses the "cms_" prefix, not "csm_", and LoadSingle matches it
            // under that spelling.
            Kalan = new Column(SqlDbType.Money, "cms_kalan", false);
            AddColumn(CariId);
            AddColumn(StokId);
            AddColumn(Verilen);
            AddColumn(Alinan);
            AddColumn(Kalan);
        }


        public Column CariId { get { return _CariId; } set { _CariId = value; } }
        public Column StokId { get { return _StokId; } set { _StokId = value; } }
        public Column Verilen { get { return _Verilen; } set { _Verilen = value; } }
        public Column Alinan { get { return _Alinan; } set { _Alinan = value; } }
        public Column Kalan { get { return _Kalan; } set { _Kalan = value; } }
    }
}
