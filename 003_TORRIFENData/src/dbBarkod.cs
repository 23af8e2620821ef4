/*
 * Describes the WT_BARKOD table as three columns and one link to the stock table, and hands both
 * to the Table base class in the private constructor. Get returns one shared instance created on
 * the first call. GetNew builds a separate instance whose columns can be replaced without touching
 * the shared one.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbBarkod : Table
    {
        private static dbBarkod instance;

        private Column _Barkod;
        private Column _StokId;
        private Column _BirimId;

        public static dbBarkod Get()
        {
            if (instance == null)
                instance = new dbBarkod();

            return instance;
        }
        public static dbBarkod GetNew()
        {
            return new dbBarkod();
        }
        private dbBarkod()
        {
            TableName = "WT_BARKOD";

            Barkod = new Column(SqlDbType.NVarChar, "b_barkod",20, false, true);
            StokId = new Column(SqlDbType.Int, "b_stk_id",false);
            BirimId = new Column(SqlDbType.Int, "b_brm_id",false);

            AddColumn(Barkod, StokId, BirimId);

            // The target is given as the full type name of dbStok, not its table name WT_STOK.
            // b_stk_id is paired with stk_id, which is the name dbStok uses for its Id column.
            AddRelation(new Relation(typeof(dbStok).ToString(), "b_stk_id", "stk_id"));
        }

        public Column Barkod
        {
            get { return _Barkod; }
            set { _Barkod = value; }
        }
        public Column StokId
        {
            get { return _StokId; }
            set { _StokId = value; }
        }
        public Column BirimId
        {
            get { return _BirimId; }
            set { _BirimId = value; }
        }
    }
}
