/*
 * Describes the WT_KAMPANYA table as eight columns, registered one by one with the Table base
 * class: an id, a name, an Int Cesit, and five Money or Int fields. Get returns a single shared
 * instance built on first use, and GetNew returns an unshared one.
 */
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class dbKampanya : Table
    {
        private static dbKampanya instance;

        private Column _Id;
        private Column _Adi;
        private Column _Cesit;
        private Column _YuzdeIndirim;
        private Column _TutarIndirim;
        private Column _Limit;
        private Column _Adet;
        private Column _PromosyonAdet;

        public static dbKampanya Get()
        {
            if (instance == null)
                instance = new dbKampanya();

            return instance;
        }
        public static dbKampanya GetNew()
        {
            return new dbKampanya();
        }
        private dbKampanya()
        {
            TableName = "WT_KAMPANYA";

            // Unlike the Id columns of dbCHareket, dbDepo and dbDoviz, kmp_id uses the
            // five-argument overload with a trailing true rather than the six-argument form.
            Id = new Column(SqlDbType.Int, "kmp_id",4,false,true);
            Adi = new Column(SqlDbType.NVarChar, "kmp_ad", 50, false);
            Cesit = new Column(SqlDbType.Int, "kmp_cesit",false);
            // The five fields from here on all pass true as their last argument, while Adi and
            // Cesit pass false. YuzdeIndirim and TutarIndirim are both Money, so a percentage and
            // an amount share the same four-decimal type.
            YuzdeIndirim = new Column(SqlDbType.Money, "kmp_yuzde_indirim", true);
            TutarIndirim = new Column(SqlDbType.Money, "kmp_tutar_indirim", true);
            Limit = new Column(SqlDbType.Money, "kmp_limit", true);
            Adet = new Column(SqlDbType.Int, "kmp_adet", true);
            PromosyonAdet = new Column(SqlDbType.Int, "kmp_promosyon_adet", true);

            // Each AddColumn comes after every assignment, so no null column is registered.
            AddColumn(Id);
            AddColumn(Adi);
            AddColumn(Cesit);
            AddColumn(YuzdeIndirim);
            AddColumn(TutarIndirim);
            AddColumn(Limit);
            AddColumn(Adet);
            AddColumn(PromosyonAdet);
        }

        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column Adi
        {
            get { return _Adi; }
            set { _Adi = value; }
        }
        public Column Cesit
        {
            get { return _Cesit; }
            set { _Cesit = value; }
        }
        public Column YuzdeIndirim
        {
            get { return _YuzdeIndirim; }
            set { _YuzdeIndirim = value; }
        }
        public Column TutarIndirim
        {
            get { return _TutarIndirim; }
            set { _TutarIndirim = value; }
        }
        public Column Limit
        {
            get { return _Limit; }
            set { _Limit = value; }
        }
        public Column Adet
        {
            get { return _Adet; }
            set { _Adet = value; }
        }
        public Column PromosyonAdet
        {
            get { return _PromosyonAdet; }
            set { _PromosyonAdet = value; }
        }
    }
}
