/*
 * Describes the WT_STOK table as eight columns, registered with the Table base class in one
 * AddColumn call. dbBarkod links to this table through its type name and the stk_id column. Get
 * returns one shared instance built on the first call. GetNew returns a fresh one whose columns
 * can be swapped without affecting other callers.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;


namespace TORRIFEN.Data
{
    public class dbStok : Table
    {
        private static dbStok instance;

        private Column _Id;
        private Column _Kod;
        private Column _Adi;
        private Column _Kdv;
        private Column _Fiyat;
        private Column _DovizKisaAdi;
        private Column _UreticiId;
        private Column _AnaGrupId;

        public static dbStok Get()
        {
            if (instance == null)
                instance = new dbStok();

            return instance;
        }
        public static dbStok GetNew()
        {
            return new dbStok();
        }

        private dbStok()
        {
            TableName = "WT_STOK";

            // stk_id uses the three-argument form, while stk_kod passes a length and a trailing
            // true. stk_ad and stk_kdv pass false, and the last four columns pass true.
            Id = new Column(SqlDbType.Int, "stk_id", false);
            Kod = new Column(SqlDbType.NVarChar, "stk_kod", 25, false, true);
            Adi = new Column(SqlDbType.NVarChar, "stk_ad", 50, false);
            Kdv = new Column(SqlDbType.Int, "stk_kdv", false);
            Fiyat = new Column(SqlDbType.Money, "stk_fiyat", true);
            // Length 5 matches doviz_kisa_ad in dbDoviz.
            DovizKisaAdi = new Column(SqlDbType.NVarChar, "stk_doviz_kisa_ad", 5, true);
            UreticiId = new Column(SqlDbType.Int, "stk_uretici_id", true);
            AnaGrupId = new Column(SqlDbType.Int, "stk_anagrup_id", true);

            // All the assignments above must be done first, since each argument is read when this
            // call runs; a missing assignment would pass null.
            AddColumn(Id, Kod, Adi, Kdv, Fiyat, DovizKisaAdi, UreticiId, AnaGrupId);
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
        public Column Kdv
        {
            get { return _Kdv; }
            set { _Kdv = value; }
        }
        public Column Fiyat
        {
            get { return _Fiyat; }
            set { _Fiyat = value; }
        }
        public Column DovizKisaAdi
        {
            get { return _DovizKisaAdi; }
            set { _DovizKisaAdi = value; }
        }
        public Column UreticiId
        {
            get { return _UreticiId; }
            set { _UreticiId = value; }
        }
        public Column AnaGrupId
        {
            get { return _AnaGrupId; }
            set { _AnaGrupId = value; }
        }
    }
}
