/*
 * Describes the WT_DEPO table as three columns and adds GetDepo, which reads, through
 * Factory.Nesne.FillData, the depots whose code differs from a given one. Get shares one instance
 * created on first use, and GetNew gives a separate one.
 */
using System;
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbDepo : Table
    {
        private static dbDepo instance;

        private Column _Id;
        private Column _Kod;
        private Column _Adi;

        public static dbDepo Get()
        {
            if (instance == null)
                instance = new dbDepo();

            return instance;
        }
        public static dbDepo GetNew()
        {
            return new dbDepo();
        }

        private dbDepo()
        {
            TableName = "WT_DEPO";

            Id = new Column(SqlDbType.Int, "depo_id", 4, false, false, true);
            Kod = new Column(SqlDbType.NVarChar, "depo_kod", 25, false, true);
            Adi = new Column(SqlDbType.NVarChar, "depo_ad", 35, false, false);

            AddColumn(Id);
            AddColumn(Kod);
            AddColumn(Adi);
        }

        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column Kod
        {
            get { return _Kod; }
            set { _Kod = value; }
        }
        public Column Adi
        {
            get { return _Adi; }
            set { _Adi = value; }
        }

        /// <summary>
        /// Single quotes in arac_kod are doubled before formatting, so O'1 is sent as 'O''1'. Null
        /// becomes an empty string, which keeps only rows whose depo_kod is non-empty. Any
        /// exception is swallowed, and the method then returns a new DataTable with no columns and
        /// no rows.
        /// </summary>
        public DataTable GetDepo(string arac_kod)
        {
            try
            {
                return Factory.Nesne.FillData(string.Format("SELECT depo_id as Id, depo_kod AS Kod, depo_ad AS Ad FROM WT_DEPO WHERE depo_kod <> '{0}'", (arac_kod ?? string.Empty).Replace("'", "''")));
                
            }
            catch (Exception)
            {

            }

            return new DataTable();
        }
    }
}
