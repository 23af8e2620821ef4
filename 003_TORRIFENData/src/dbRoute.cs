/*
 * Describes the WT_ROUTE table as eight columns and adds two readers that build SQL joining
 * WT_ROUTE, WT_CARI and WT_CADRES and open it through Factory.Nesne.ReadResultset. Both readers
 * return column aliases such as SIRA, KOD and [ESKİ BAKİYE]. Both return null when anything
 * throws, so callers must check for null. Get shares one instance built on first use, and GetNew
 * returns a separate one.
 */
using System;
using System.Data.SqlServerCe;
using System.Data;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class dbRoute : Table
    {
        private static dbRoute instance;

        private Column _id;
        private Column _CariId;
        private Column _CariAdresId;
        private Column _Durum;
        private Column _EskiBakiye;
        private Column _YeniBakiye;
        private Column _Hafta;
        private Column _Gun;

        public static dbRoute Get()
        {
            if (instance == null)
                instance = new dbRoute();

            return instance;
        }
        public static dbRoute GetNew()
        {
            return new dbRoute();
        }
        private dbRoute()
        {
            TableName = "WT_ROUTE";
            // The id property is lower-case here, unlike Id in the other tables. r_id uses the
            // four-argument form with no trailing flag, while c_id, ca_id, c_hafta and c_gun pass
            // true.
            id = new Column(SqlDbType.Int, "r_id", 4, false);
            CariId = new Column(SqlDbType.Int, "c_id", 4, false, true);
            CariAdresId = new Column(SqlDbType.Int, "ca_id", 4, false, true);
            Durum = new Column(SqlDbType.Int, "c_statu", false);
            EskiBakiye = new Column(SqlDbType.Money, "c_eski_bakiye", true);
            YeniBakiye = new Column(SqlDbType.Money, "c_yeni_bakiye", true);
            Hafta = new Column(SqlDbType.Int, "c_hafta", 4, false, true);
            Gun = new Column(SqlDbType.Int, "c_gun", 4, false, true);
            AddColumn(id);
            AddColumn(CariId);
            AddColumn(CariAdresId);
            AddColumn(Durum);
            AddColumn(EskiBakiye);
            AddColumn(YeniBakiye);
            AddColumn(Hafta);
            AddColumn(Gun);
        }

        public Column id
        {
            get { return _id; }
            set { _id = value; }
        }
        public Column CariId
        {
            get { return _CariId; }
            set { _CariId = value; }
        }
        public Column CariAdresId
        {
            get { return _CariAdresId; }
            set { _CariAdresId = value; }
        }
        public Column Durum
        {
            get { return _Durum; }
            set { _Durum = value; }
        }
        public Column EskiBakiye
        {
            get { return _EskiBakiye; }
            set { _EskiBakiye = value; }
        }
        public Column YeniBakiye
        {
            get { return _YeniBakiye; }
            set { _YeniBakiye = value; }
        }

        public Column Hafta
        {
            get { return _Hafta; }
            set { _Hafta = value; }
        }
        public Column Gun
        {
            get { return _Gun; }
            set { _Gun = value; }
        }

        /// <summary>
        /// The RIGHT OUTER JOINs keep every WT_ROUTE row: a route whose c_id has no WT_CARI match
        /// still appears, with its customer and address columns null. The old balance comes from
        /// WT_CARI.cr_eski_bakiye, not from the route's own c_eski_bakiye, and the address is
        /// matched where ca_id equals cr_id. Only this overload also returns cr_id, as the last
        /// column.
        /// </summary>
        public SqlCeResultSet tumRouteListe()
        {
            try
            {
                return Factory.Nesne.ReadResultset("SELECT WT_ROUTE.r_id AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, " +
                                "WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], " +
                                "WT_ROUTE.c_yeni_bakiye AS [YENİ BAKİYE]," +
                                "WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO], " +
                                "WT_CARI.cr_isk2 AS [2. İSKONTO],WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], " +
                                "WT_CARI.cr_isk5 AS [5. İSKONTO], WT_ROUTE.c_statu AS DURUM," +
                                "WT_CADRES.ca_no AS [ADRES NO], WT_CARI.cr_id " +
                                "FROM WT_CADRES RIGHT OUTER JOIN WT_CARI ON WT_CADRES.ca_id = WT_CARI.cr_id RIGHT OUTER JOIN " +
                                "WT_ROUTE ON WT_CARI.cr_id = WT_ROUTE.c_id");
            }
            catch (Exception)
            {

            }
            return null;
        }

        /// <summary>
        /// With routeici true, the query reads WT_CARI alone, left-joined to WT_CADRES, and puts 0
        /// in SIRA, [YENİ BAKİYE] and DURUM, so a customer is found even if it has no route row.
        /// With routeici false, the INNER JOIN keeps only customers present in WT_ROUTE, giving one
        /// result row per matching route row. Both queries match cr_kod exactly.
        /// </summary>
        public SqlCeResultSet tumRouteListe(string cari_kodu, bool routeici)
        {
            // Processes pending window messages before the query starts; any handler that runs
            // here finishes before the SQL is built.
            Application.DoEvents();
            try
            {
                string sSQL = string.Empty;
                // Quotes are doubled and null becomes an empty string, so a code A'B is sent as
                // 'A''B', and null searches for a cr_kod equal to an empty string.
                string guvenliKod = (cari_kodu ?? string.Empty).Replace("'", "''");
                if (routeici)
                {
                    sSQL = string.Format(" SELECT  0 AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], 0 AS [YENİ BAKİYE], WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO],"+
                                          "WT_CARI.cr_isk2 AS [2. İSKONTO], WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], WT_CARI.cr_isk5 AS [5. İSKONTO], 0 AS DURUM, WT_CADRES.ca_no AS [ADRES NO]  "+
                                          "FROM         WT_CARI LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id where WT_CARI.cr_kod='{0}'", guvenliKod);
                }
                else
                {
                    sSQL = string.Format(" SELECT  WT_ROUTE.r_id AS SIRA, WT_CARI.cr_kod AS KOD, WT_CARI.cr_ad AS AD, WT_CARI.cr_eski_bakiye AS [ESKİ BAKİYE], WT_ROUTE.c_yeni_bakiye AS [YENİ BAKİYE], WT_CADRES.ca_adres AS ADRES, WT_CADRES.ca_tel AS TELEFON, WT_CARI.cr_isk1 AS [1. İSKONTO]," +
                                         "WT_CARI.cr_isk2 AS [2. İSKONTO], WT_CARI.cr_isk3 AS [3. İSKONTO], WT_CARI.cr_isk4 AS [4. İSKONTO], WT_CARI.cr_isk5 AS [5. İSKONTO], WT_ROUTE.c_statu AS DURUM, WT_CADRES.ca_no AS [ADRES NO]  " +
                                         "FROM         WT_ROUTE INNER JOIN  WT_CARI ON WT_ROUTE.c_id = WT_CARI.cr_id LEFT OUTER JOIN WT_CADRES ON WT_CARI.cr_id = WT_CADRES.ca_id where WT_CARI.cr_kod='{0}'", guvenliKod);
                }
                return Factory.Nesne.ReadResultset(sSQL);
            }
            catch (Exception)
            {

            }
            return null;
        }
    }
}
