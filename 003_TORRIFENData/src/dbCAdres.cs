/*
 * Describes the WT_CADRES table as Column objects registered with the Table base class. Get hands
 * out one shared, lazily built instance, while GetNew builds an independent one on each call.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbCAdres : Table
    {
        #region Singleton

        private static dbCAdres instance;

        /// <summary>
        /// The first call creates the instance and every later call returns that same object.
        /// </summary>
        public static dbCAdres Get()
        {
            if (instance == null)
                instance = new dbCAdres();

            return instance;
        }

        public static dbCAdres GetNew()
        {
            return new dbCAdres();
        }
        #endregion

        private dbCAdres()
        {
            TableName = "WT_CADRES";

            // Id and No are the two columns given a fifth argument of true.
            Id = new Column(SqlDbType.Int, "ca_id", 4, false, true);
            No = new Column(SqlDbType.Int, "ca_no", 4, false, true);
            Adres = new Column(SqlDbType.NVarChar, "ca_adres", 100, false);
            Tel = new Column(SqlDbType.NVarChar, "ca_tel", 20, true);
            Fax = new Column(SqlDbType.NVarChar, "ca_fax", 20, true);

            AddColumn(Id);
            AddColumn(No);
            AddColumn(Adres);
            AddColumn(Tel);
            AddColumn(Fax);
        }

        public Column Id { get; set; }
        public Column No { get; set; }
        public Column Adres { get; set; }
        public Column Tel { get; set; }
        public Column Fax { get; set; }

    }
}
