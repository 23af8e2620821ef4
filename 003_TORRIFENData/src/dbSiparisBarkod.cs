/*
 * Describes the WT_SIPARISBARKOD table as five Column objects: Id, SD, Sira, SID and a money-typed
 * Miktar. Get returns a shared instance created on first use, and GetNew returns an independent
 * one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbSiparisBarkod : Table
    {
        private static dbSiparisBarkod instance;
        Column _Id;
        Column _SD;
        Column _Sira;
        Column _SID;
        Column _Miktar;

        public static dbSiparisBarkod Get()
        {
            if (instance == null)
                instance = new dbSiparisBarkod();
            return instance;
        }

        public static dbSiparisBarkod GetNew()
        {
            return new dbSiparisBarkod();
        }

        private dbSiparisBarkod()
        {
            base.TableName = "WT_SIPARISBARKOD";
            // Id passes false, true, true after the size, unlike the Id columns of the other
            // tables. Its name s_id is the same as dbSatici.Id.
            Id = new Column(SqlDbType.Int, "s_id", 4, false,true,true);
            // SD and SID are separate Int columns named s_sd and s_sid.
            SD = new Column(SqlDbType.Int, "s_sd", false);
            Sira = new Column(SqlDbType.Int, "s_sira", false);
            SID = new Column(SqlDbType.Int, "s_sid", false);
            Miktar = new Column(SqlDbType.Money, "s_miktar", false);
            AddColumn(Id);
            AddColumn(SD);
            AddColumn(Sira);
            AddColumn(SID);
            AddColumn(Miktar);
        }


        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column SD { get { return _SD; } set { _SD = value; } }
        public Column Sira { get { return _Sira; } set { _Sira = value; } }
        public Column SID { get { return _SID; } set { _SID = value; } }
        public Column Miktar { get { return _Miktar; } set { _Miktar = value; } }
    }
}
