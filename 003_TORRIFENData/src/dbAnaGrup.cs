/*
 * Describes the WT_ANAGRUP table as three Column objects: Id, Kod and Adi. Get returns one shared
 * instance created on first use. GetNew returns a separate instance, so values loaded into one do
 * not show up in the other.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbAnaGrup : Table
    {
        private static dbAnaGrup instance;
        Column _Id;
        Column _Kod;
        Column _Adi;

        public static dbAnaGrup Get()
        {
            if (instance == null)
                instance = new dbAnaGrup();
            return instance;
        }

        public static dbAnaGrup GetNew()
        {
            return new dbAnaGrup();
        }

        /// <summary>
        /// Columns are built before AddColumn registers them together in one call.
        /// </summary>
        private dbAnaGrup()
        {
            base.TableName = "WT_ANAGRUP";
            // The 4 matches the byte size of a SQL int.
            Id = new Column(SqlDbType.Int, "anagrup_id", 4,false, false, true);
            Kod = new Column(SqlDbType.NVarChar, "anagrup_kod", 25, false, true);
            Adi = new Column(SqlDbType.NVarChar, "anagrup_ad", 30, false);
            AddColumn(Id, Kod, Adi);
        }


        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column Kod { get { return _Kod; } set { _Kod = value; } }
        public Column Adi { get { return _Adi; } set { _Adi = value; } }
    }
}
