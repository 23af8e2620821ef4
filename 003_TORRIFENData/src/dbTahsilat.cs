/*
 * Describes the WT_TAHSILAT table as thirteen columns, registered with the Table base class with
 * one AddColumn call each, in field order. The columns are numbering fields, a text Cesit, eight
 * fields from KartNo to HesapNo that all pass true as their last argument, and a Money Tutar. Get
 * returns one instance shared by all callers after the first call. GetNew returns a new instance
 * whose Column objects are its own.
 */
using System;
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class dbTahsilat : Table
    {
        private static dbTahsilat instance;

        private Column _Id;
        private Column _Sira;
        private Column _Satir;
        private Column _Cesit;
        private Column _KartNo;
        private Column _CekTip;
        private Column _BankaAdi;
        private Column _SubeAdi;
        private Column _KesideTarih;
        private Column _KesideEden;
        private Column _CekNo;
        private Column _HesapNo;
        private Column _Tutar;

        public static dbTahsilat Get()
        {
            if (instance == null)
                instance = new dbTahsilat();

            return instance;
        }
        public static dbTahsilat GetNew()
        {
            return new dbTahsilat();
        }
        private dbTahsilat()
        {
            TableName = "WT_TAHSILAT";

            // tah_id uses the six-argument overload with a trailing true, as char_id, depo_id and
            // doviz_id do. tah_sira and tah_satir both take the five-argument form with true.
            Id = new Column(SqlDbType.Int, "tah_id", 4, false, false, true);
            Sira = new Column(SqlDbType.Int, "tah_sira", 4, false, true);
            Satir = new Column(SqlDbType.Int, "tah_satir", 4, false, true);
            // Cesit is text of length 11 and passes false, as Tutar does.
            Cesit = new Column(SqlDbType.NVarChar, "tah_cesit", 11, false);
            KartNo = new Column(SqlDbType.NVarChar, "tah_kart_no", 25, true);
            CekTip = new Column(SqlDbType.Int, "tah_cek_tip", true);
            BankaAdi = new Column(SqlDbType.NVarChar, "tah_banka_ad", 25, true);
            SubeAdi = new Column(SqlDbType.NVarChar, "tah_sube_ad", 25, true);
            // KesideTarih is the only DateTime column here; the rest are Int, NVarChar or Money.
            KesideTarih = new Column(SqlDbType.DateTime, "tah_keside_tarih", true);
            KesideEden = new Column(SqlDbType.NVarChar, "tah_keside_eden", 50, true);
            CekNo = new Column(SqlDbType.NVarChar, "tah_cek_no", 25, true);
            HesapNo = new Column(SqlDbType.NVarChar, "tah_hesap_no", 25, true);
            // Money holds four decimal places, so an amount such as 125.5 is stored exactly.
            Tutar = new Column(SqlDbType.Money, "tah_tutar", false);

            // Registration comes after assignment; an AddColumn placed before its assignment would
            // hand null to the base class.
            AddColumn(Id);
            AddColumn(Sira);
            AddColumn(Satir);
            AddColumn(Cesit);
            AddColumn(KartNo);
            AddColumn(CekTip);
            AddColumn(BankaAdi);
            AddColumn(SubeAdi);
            AddColumn(KesideTarih);
            AddColumn(KesideEden);
            AddColumn(CekNo);
            AddColumn(HesapNo);
            AddColumn(Tutar);
        }

        /// <summary>
        /// Replacing a column through a setter changes only the field; the assignment does not swap
        /// out the object already given to AddColumn.
        /// </summary>
        public Column Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        public Column Sira
        {
            get { return _Sira; }
            set { _Sira = value; }
        }
        public Column Satir
        {
            get { return _Satir; }
            set { _Satir = value; }
        }
        public Column Cesit
        {
            get { return _Cesit; }
            set { _Cesit = value; }
        }
        public Column KartNo
        {
            get { return _KartNo; }
            set { _KartNo = value; }
        }
        public Column CekTip
        {
            get { return _CekTip; }
            set { _CekTip = value; }
        }
        public Column BankaAdi
        {
            get { return _BankaAdi; }
            set { _BankaAdi = value; }
        }
        public Column SubeAdi
        {
            get { return _SubeAdi; }
            set { _SubeAdi = value; }
        }
        public Column KesideTarih
        {
            get { return _KesideTarih; }
            set { _KesideTarih = value; }
        }
        public Column KesideEden
        {
            get { return _KesideEden; }
            set { _KesideEden = value; }
        }
        public Column CekNo
        {
            get { return _CekNo; }
            set { _CekNo = value; }
        }
        public Column HesapNo
        {
            get { return _HesapNo; }
            set { _HesapNo = value; }
        }
        public Column Tutar
        {
            get { return _Tutar; }
            set { _Tutar = value; }
        }
    }
}
