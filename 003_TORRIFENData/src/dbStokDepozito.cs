/*
 * Describes the WT_STOKDEPOZITO table as four Column objects registered with the Table base. Get
 * shares one lazily created instance and GetNew returns a fresh one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbStokDepozito : Table
    {
        #region Singleton

        private static dbStokDepozito instance;

        public static dbStokDepozito Get()
        {
            if (instance == null)
                instance = new dbStokDepozito();

            return instance;
        }

        public static dbStokDepozito GetNew()
        {
            return new dbStokDepozito();
        }
        #endregion

        private dbStokDepozito()
        {
            TableName = "WT_STOKDEPOZITO";

            // There is no Id column here: StokId and DepozitoStokId are the two columns given a
            // fifth argument of true, and Miktar and Cesit are Int columns without a size.
            StokId = new Column(SqlDbType.Int, "sd_stk_id", 4, false, true);
            DepozitoStokId = new Column(SqlDbType.Int, "sd_dp_stk_id", 4, false, true);
            Miktar = new Column(SqlDbType.Int, "sd_miktar", false);
            Cesit = new Column(SqlDbType.Int, "sd_cesit", false);

            AddColumn(StokId);
            AddColumn(DepozitoStokId);
            AddColumn(Miktar);
            AddColumn(Cesit);

        }

        public Column StokId { get; set; }
        public Column DepozitoStokId { get; set; }
        public Column Miktar { get; set; }
        public Column Cesit { get; set; }
    }
}
