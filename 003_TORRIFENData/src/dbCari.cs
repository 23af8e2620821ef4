/*
 * Describes the WT_CARI table as twelve Column objects, including tax details, five money-typed
 * Iskonto columns and two balances. Get returns a shared instance created on first use. Its
 * columns are the same objects every caller receives, so LoadSingle on a query that uses it
 * changes values seen elsewhere; GetNew avoids this by building fresh columns.
 */
using System.Data;

namespace TORRIFEN.Data
{
    public class dbCari : Table
    {
        private static dbCari instance;
        Column _Id;
        Column _Kod;
        Column _Adi;
        Column _VergiDairesi;
        Column _VergiNumarasi;
        Column _Iskonto1;
        Column _Iskonto2;
        Column _Iskonto3;
        Column _Iskonto4;
        Column _Iskonto5;
        Column _EskiBakiye;
        Column _AnlikBakiye;

        public static dbCari Get()
        {
            if (instance == null)
                instance = new dbCari();
            return instance;
        }

        public static dbCari GetNew()
        {
            return new dbCari();
        }

        /// <summary>
        /// Columns are registered in the order the properties are declared.
        /// </summary>
        private dbCari()
        {
            base.TableName = "WT_CARI";
            // Unlike the other Id columns, this one is built without a size or the extra flag
            // arguments, so it takes whichever Column constructor overload matches.
            Id = new Column(SqlDbType.Int, "cr_id", false);
            Kod = new Column(SqlDbType.NVarChar, "cr_kod", 25, false, true);
            Adi = new Column(SqlDbType.NVarChar, "cr_ad", 50, false);
            // The tax fields and every Money column below pass true for the flag that the required
            // text columns pass false.
            VergiDairesi = new Column(SqlDbType.NVarChar, "cr_vergi_daire", 30, true);
            VergiNumarasi = new Column(SqlDbType.NVarChar, "cr_vergi_no", 30, true);
            // The five Iskonto columns differ only in their name suffix, cr_isk1 to cr_isk5.
            Iskonto1 = new Column(SqlDbType.Money, "cr_isk1", true);
            Iskonto2 = new Column(SqlDbType.Money, "cr_isk2", true);
            Iskonto3 = new Column(SqlDbType.Money, "cr_isk3", true);
            Iskonto4 = new Column(SqlDbType.Money, "cr_isk4", true);
            Iskonto5 = new Column(SqlDbType.Money, "cr_isk5", true);
            EskiBakiye = new Column(SqlDbType.Money, "cr_eski_bakiye", true);
            AnlikBakiye = new Column(SqlDbType.Money, "cr_anlik_bakiye", true);
            AddColumn(Id);
            AddColumn(Kod);
            AddColumn(Adi);
            AddColumn(VergiDairesi);
            AddColumn(VergiNumarasi);
            AddColumn(Iskonto1);
            AddColumn(Iskonto2);
            AddColumn(Iskonto3);
            AddColumn(Iskonto4);
            AddColumn(Iskonto5);
            AddColumn(EskiBakiye);
            AddColumn(AnlikBakiye);
        }


        public Column Id { get { return _Id; } set { _Id = value; } }
        public Column Kod { get { return _Kod; } set { _Kod = value; } }
        public Column Adi { get { return _Adi; } set { _Adi = value; } }
        public Column VergiDairesi { get { return _VergiDairesi; } set { _VergiDairesi = value; } }
        public Column VergiNumarasi { get { return _VergiNumarasi; } set { _VergiNumarasi = value; } }
        public Column Iskonto1 { get { return _Iskonto1; } set { _Iskonto1 = value; } }
        public Column Iskonto2 { get { return _Iskonto2; } set { _Iskonto2 = value; } }
        public Column Iskonto3 { get { return _Iskonto3; } set { _Iskonto3 = value; } }
        public Column Iskonto4 { get { return _Iskonto4; } set { _Iskonto4 = value; } }
        public Column Iskonto5 { get { return _Iskonto5; } set { _Iskonto5 = value; } }
        public Column EskiBakiye { get { return _EskiBakiye; } set { _EskiBakiye = value; } }
        public Column AnlikBakiye { get { return _AnlikBakiye; } set { _AnlikBakiye = value; } }
    }
}
