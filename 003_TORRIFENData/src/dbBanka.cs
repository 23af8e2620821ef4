/*
 * Describes the WT_BANKA table as three Column objects: Id, Kod and Ad. Get returns a shared
 * instance created on first use, and GetNew returns an independent one.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbBanka : Table
    {
        private static dbBanka instance;
        Column _Id;
        Column _Kod;
        Column _Ad;

        public static dbBanka Get()
        {
            if (instance == null)
                instance = new dbBanka();
            return instance;
        }

        public static dbBanka GetNew()
        {
            return new dbBanka();
        }

        /// <summary>
        /// Works like dbAnaGrup, but registers each column with its own AddColumn call.
        /// </summary>
        private dbBanka()
        {
            base.TableName = "WT_BANKA";
            Id = new Column(SqlDbType.Int, "banka_id", 4,false,false,true);
            Kod = new Column(SqlDbType.NVarChar, "banka_kod", 25, false,true);
            // Ad allows 25 characters here.
            Ad = new Column(SqlDbType.NVarChar, "banka_ad", 25, false);

            AddColumn(Id);
            AddColumn(Kod);
            AddColumn(Ad);
        }


        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column Kod { get { return _Kod; } set { _Kod = value; } }
        public Column Ad { get { return _Ad; } set { _Ad = value; } }
    }
}
