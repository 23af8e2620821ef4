/*
 * Describes the WT_STOKDEPOMIKTAR table as a stock id and two quantity columns, registered in the
 * constructor. Get gives a shared instance created on first use, and GetNew a separate one.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbStokDepoMiktar : Table //STOK DEPO MIKTAR
    {
        private static dbStokDepoMiktar instance;

        private Column _StokId;
        private Column _DepoMiktar;
        private Column _ToplamMiktar;

        public static dbStokDepoMiktar Get()
        {
            if (instance == null)
                instance = new dbStokDepoMiktar();

            return instance;
        }
        public static dbStokDepoMiktar GetNew()
        {
            return new dbStokDepoMiktar();
        }

        private dbStokDepoMiktar()
        {
            TableName = "WT_STOKDEPOMIKTAR";

            // sdm_stk_id is the only column here that takes the five-argument form with a trailing
            // true.
            StokId = new Column(SqlDbType.Int, "sdm_stk_id", 4, false, true);
            // Both quantities are Money rather than Int, so fractional amounts with up to four
            // decimals, such as 2.5, can be stored, unlike Miktar in dbCariSayim.
            DepoMiktar = new Column(SqlDbType.Money, "sdm_depo_mktr", false);
            ToplamMiktar = new Column(SqlDbType.Money, "sdm_tplm_mktr", false);

            AddColumn(StokId);
            AddColumn(DepoMiktar);
            AddColumn(ToplamMiktar);
        }

        public Column StokId
        {
            get { return _StokId; }
            set { _StokId = value; }
        }
        public Column DepoMiktar
        {
            get { return _DepoMiktar; }
            set { _DepoMiktar = value; }
        }
        public Column ToplamMiktar
        {
            get { return _ToplamMiktar; }
            set { _ToplamMiktar = value; }
        }
    }
}
