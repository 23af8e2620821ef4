/*
 * Describes the WT_CHAREKET table as thirteen columns: an id and numbering fields, a date, four
 * Money amounts, and a trailing Int and Bit pair, all registered with the Table base class in the
 * constructor. Get creates one instance on first use and then reuses it, so every caller shares
 * its Column objects. GetNew gives a private instance to callers that change columns. The class
 * has no query code of its own.
 */
using System;
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class dbCHareket : Table
    {
        private static dbCHareket instance;

        private Column _Id;
        private Column _CariId;
        private Column _Sira;
        private Column _Seri;
        private Column _Cins;
        private Column _Tip;
        private Column _Tarih;
        private Column _AraTutar;
        private Column _KdvTutar;
        private Column _IskontoTutar;
        private Column _Meblag;

        private Column _KampanyaId;
        private Column _SendState;

        /// <summary>
        /// Returns the same object on every call after the first, so a column replaced through a
        /// setter on it is seen by all callers of Get.
        /// </summary>
        public static dbCHareket Get()
        {
            if (instance == null)
                instance = new dbCHareket();

            return instance;
        }
        public static dbCHareket GetNew()
        {
            return new dbCHareket();
        }
        private dbCHareket()
        {
            TableName = "WT_CHAREKET";

            // Id uses the six-argument Column overload with a trailing true, the same form given
            // to depo_id, doviz_id and tah_id. Sira uses the five-argument form with true.
            Id = new Column(SqlDbType.Int, "char_id", 4, false, false, true);
            CariId = new Column(SqlDbType.Int, "char_cr_id", false);
            Sira = new Column(SqlDbType.Int, "char_sira", 4, false, true);
            Seri = new Column(SqlDbType.NVarChar, "char_seri", 10, true);
            Cins = new Column(SqlDbType.Int, "char_cins", false);
            Tip = new Column(SqlDbType.Int, "char_tip", false);
            // Tarih is DateTime, and the four amounts below are Money, which holds four decimal
            // places.
            Tarih = new Column(SqlDbType.DateTime, "char_tarih", false);
            AraTutar = new Column(SqlDbType.Money, "char_ara_tutar", false);
            KdvTutar = new Column(SqlDbType.Money, "char_kdv_tutar", true);
            IskontoTutar = new Column(SqlDbType.Money, "char_iskonto_tutar", true);
            Meblag = new Column(SqlDbType.Money, "char_meblag", false);

            // KampanyaId and SendState are added after the core fields, so they come last in the
            // AddColumn sequence.
            KampanyaId = new Column(SqlDbType.Int, "char_ck_id", true);
            SendState = new Column(SqlDbType.Bit, "char_send_state", true);

            // Registration order follows the field order above; each assignment must come before
            // its AddColumn call, or null would be registered.
            AddColumn(Id);
            AddColumn(CariId);
            AddColumn(Sira);
            AddColumn(Seri);
            AddColumn(Cins);
            AddColumn(Tip);
            AddColumn(Tarih);
            AddColumn(AraTutar);
            AddColumn(KdvTutar);
            AddColumn(IskontoTutar);
            AddColumn(Meblag);

            AddColumn(KampanyaId);
            AddColumn(SendState);
        }


        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column CariId
        {
            get { return _CariId; }
            set { _CariId = value; }
        }
        public Column Sira
        {
            get { return _Sira; }
            set { _Sira = value; }
        }
        public Column Seri
        {
            get { return _Seri; }
            set { _Seri = value; }
        }
        public Column Cins
        {
            get { return _Cins; }
            set { _Cins = value; }
        }
        public Column Tip
        {
            get { return _Tip; }
            set { _Tip = value; }
        }
        public Column Tarih
        {
            get { return _Tarih; }
            set { _Tarih = value; }
        }
        public Column AraTutar
        {
            get { return _AraTutar; }
            set { _AraTutar = value; }
        }
        public Column KdvTutar
        {
            get { return _KdvTutar; }
            set { _KdvTutar = value; }
        }
        public Column IskontoTutar
        {
            get { return _IskontoTutar; }
            set { _IskontoTutar = value; }
        }
        public Column Meblag
        {
            get { return _Meblag; }
            set { _Meblag = value; }
        }

        public Column KampanyaId
        {
            get { return _KampanyaId; }
            set { _KampanyaId = value; }
        }
        public Column SendState
        {
            get { return _SendState; }
            set { _SendState = value; }
        }
    }
}
