/*
 * Describes the WT_IADE table to the Table base class as seven Column objects, added in
 * declaration order. Get returns one shared instance created on first use; GetNew returns a
 * separate instance.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbIade : Table
    {
        #region Singleton

        private static dbIade instance;

        public static dbIade Get()
        {
            if (instance == null)
                instance = new dbIade();

            return instance;
        }

        public static dbIade GetNew()
        {
            return new dbIade();
        }
        #endregion

        private dbIade()
        {
            TableName = "WT_IADE";

            // Id sets the sixth flag, as the other Id columns built this way do; Sira is the only
            // column here passed a fifth argument of true.
            Id = new Column(SqlDbType.Int, "iade_id", 4, false, false, true);
            Sira = new Column(SqlDbType.Int, "iade_sira", 4, false, true);
            Cesit = new Column(SqlDbType.NVarChar, "iade_cesit", 5, false);
            // StokId, Miktar, Fiyat and CariId use the overload with no size argument.
            StokId = new Column(SqlDbType.Int, "iade_stk_id", false);
            Miktar = new Column(SqlDbType.Money, "iade_miktar", false);
            Fiyat = new Column(SqlDbType.Money, "iade_fiyat", false);
            CariId = new Column(SqlDbType.Int, "iade_cid", false);

            AddColumn(Id);
            AddColumn(Sira);
            AddColumn(Cesit);
            AddColumn(StokId);
            AddColumn(Miktar);
            AddColumn(Fiyat);
            AddColumn(CariId);

        }

        public Column Id { get; set; }
        public Column Sira { get; set; }
        public Column Cesit { get; set; }
        public Column StokId { get; set; }
        public Column Miktar { get; set; }
        public Column Fiyat { get; set; }
        public Column CariId { get; set; }
    }
}
