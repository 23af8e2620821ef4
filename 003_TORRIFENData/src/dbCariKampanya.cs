/*
 * Describes the WT_CARIKAMPANYA table, with an Id plus CariId and KampanyaId columns, as Column
 * objects held by the Table base. Get shares one lazily created instance and GetNew returns a
 * fresh one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbCariKampanya : Table
    {
        #region Singleton

        private static dbCariKampanya instance;

        public static dbCariKampanya Get()
        {
            if (instance == null)
                instance = new dbCariKampanya();


            return instance;
        }

        public static dbCariKampanya GetNew()
        {
            return new dbCariKampanya();
        }
        #endregion


        private dbCariKampanya()
        {
            TableName = "WT_CARIKAMPANYA";

            // Id uses the six-argument constructor with only the last flag true, unlike the two
            // columns below, which set the fifth flag.
            Id = new Column(SqlDbType.Int, "ck_id", 4, false, false, true);
            CariId = new Column(SqlDbType.Int, "ck_cr_id", 4, false, true);
            KampanyaId = new Column(SqlDbType.Int, "ck_kmp_id", 4, false, true);

            AddColumn(Id);
            AddColumn(CariId);
            AddColumn(KampanyaId);

        }

        public Column Id { get; set; }
        public Column CariId { get; set; }
        public Column KampanyaId { get; set; }

    }
}
