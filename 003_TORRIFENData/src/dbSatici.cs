/*
 * Describes the WT_SATICI table as four Column objects: Id, Kod, Adi and AracKodu. Get returns a
 * shared instance created on first use, and GetNew returns an independent one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbSatici : Table
    {
        private static dbSatici instance;
        Column _Id;
        Column _Kod;
        Column _Adi;
        Column _AracKodu;

        public static dbSatici Get()
        {
            if (instance == null)
                instance = new dbSatici();
            return instance;
        }

        public static dbSatici GetNew()
        {
            return new dbSatici();
        }

        private dbSatici()
        {
            base.TableName = "WT_SATICI";
            // The column name s_id is also used by dbSiparisBarkod, so LoadSingle on a query
            // involving both tables writes the same value into both Id columns.
            Id = new Column(SqlDbType.Int, "s_id", 4,false, false, true);
            Kod = new Column(SqlDbType.NVarChar, "s_kod", 25, false, true);
            Adi = new Column(SqlDbType.NVarChar, "s_ad", 35, false);
            // AracKodu is limited to 15 characters and passes false for its flag.
            AracKodu = new Column(SqlDbType.NVarChar, "s_arackod", 15, false);
            AddColumn(Id);
            AddColumn(Kod);
            AddColumn(Adi);
            AddColumn(AracKodu);
        }

        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column Kod { get { return _Kod; } set { _Kod = value; } }
        public Column Adi { get { return _Adi; } set { _Adi = value; } }
        public Column AracKodu { get { return _AracKodu; } set { _AracKodu = value; } }
    }
}
