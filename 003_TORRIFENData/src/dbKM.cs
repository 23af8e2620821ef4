/*
 * Describes the WT_KM table, which records a Satici id, a Cari id, a Cari address id, a time, a
 * status and a money-typed km value. Get returns a shared instance created on first use; GetNew
 * returns one with its own columns.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbKM : Table
    {
        private static dbKM instance;
        Column _SaticiId;
        Column _CariId;
        Column _CariAdresId;
        Column _Saat;
        Column _Durum;
        Column _Km;

        public static dbKM Get()
        {
            if (instance == null)
                instance = new dbKM();
            return instance;
        }

        public static dbKM GetNew()
        {
            return new dbKM();
        }

        private dbKM()
        {
            base.TableName = "WT_KM";
            // The first four columns each take a size and two flags after it; the 4 and 8 match
            // the byte sizes of SQL int and datetime.
            SaticiId = new Column(SqlDbType.Int, "km_s_id", 4, false, true);
            CariId = new Column(SqlDbType.Int, "km_cr_id", 4, false, true);
            CariAdresId = new Column(SqlDbType.Int, "km_cr_aid", 4, false, true);
            Saat = new Column(SqlDbType.DateTime, "km_saat", 8, false, true);
            // Durum is an Int stored under the name km_statu.
            Durum = new Column(SqlDbType.Int, "km_statu", false);
            Km = new Column(SqlDbType.Money, "km", false);
            AddColumn(SaticiId);
            AddColumn(CariId);
            AddColumn(CariAdresId);
            AddColumn(Saat);
            AddColumn(Durum);
            AddColumn(Km);
        }

        public Column SaticiId { get { return _SaticiId; } set { _SaticiId = value; } }
        public Column CariId { get { return _CariId; } set { _CariId = value; } }
        public Column CariAdresId { get { return _CariAdresId; } set { _CariAdresId = value; } }
        public Column Saat { get { return _Saat; } set { _Saat = value; } }
        public Column Durum { get { return _Durum; } set { _Durum = value; } }
        public Column Km { get { return _Km; } set { _Km = value; } }
    }
}
