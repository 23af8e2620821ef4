/*
 * Describes the WT_SATICIDEPO table, which pairs a Satici code with a Depo code. Get returns a
 * shared instance created on first use, and GetNew returns an independent one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbSaticiDepo : Table
    {
        private static dbSaticiDepo instance;
        Column _SaticiKod;
        Column _DepoKod;

        public static dbSaticiDepo Get()
        {
            if (instance == null)
                instance = new dbSaticiDepo();
            return instance;
        }

        public static dbSaticiDepo GetNew()
        {
            return new dbSaticiDepo();
        }

        private dbSaticiDepo()
        {
            base.TableName = "WT_SATICIDEPO";
            // Both columns are 25-character NVarChar built with the same flags, the same size as
            // the Kod columns of the other tables.
            SaticiKod = new Column(SqlDbType.NVarChar, "sd_skod", 25, false, true);
            DepoKod = new Column(SqlDbType.NVarChar, "sd_dkod", 25, false, true);
            AddColumn(SaticiKod);
            AddColumn(DepoKod);
        }


        public Column SaticiKod { get { return _SaticiKod; } set { _SaticiKod = value; } }
        public Column DepoKod { get { return _DepoKod; } set { _DepoKod = value; } }
    }
}
