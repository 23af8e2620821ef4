/*
 * Describes the WT_DOVIZ table as an id, a short name and a rate, registered with the Table base
 * class. Get reuses a single instance built on first use, and GetNew returns a new one on each
 * call.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class dbDoviz : Table //DOVIZ
    {
        private static dbDoviz instance;

        private Column _Id;
        private Column _KisaAdi;
        private Column _Kur;

        public static dbDoviz Get()
        {
            if (instance == null)
                instance = new dbDoviz();

            return instance;
        }
        public static dbDoviz GetNew()
        {
            return new dbDoviz();
        }
        private dbDoviz()
        {
            TableName = "WT_DOVIZ";

            Id = new Column(SqlDbType.Int, "doviz_id", 4,false,false, true);
            // Length 5 matches the stk_doviz_kisa_ad column in dbStok.
            KisaAdi = new Column(SqlDbType.NVarChar, "doviz_kisa_ad",5, false, true);
            // Money keeps four decimal places, so a rate is held to at most four digits after the
            // point.
            Kur = new Column(SqlDbType.Money, "doviz_kur",false);

            AddColumn(Id);
            AddColumn(KisaAdi);
            AddColumn(Kur);
        }

        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column KisaAdi
        {
            get { return _KisaAdi; }
            set { _KisaAdi = value; }
        }
        public Column Kur
        {
            get { return _Kur; }
            set { _Kur = value; }
        }
    }
}
