/*
 * Describes the CUSTOMER_PROMOTION table through three integer columns and loads its rows through
 * a synchronizer chosen from the EntegrasyonPaketi setting. The constructor picks the synchronizer
 * once, and every call to AllData depends on that choice.
 */
using System.Data;
using System.Data.SqlClient;
using TORRIFEN.Functions;

namespace Speedy
{
    public class dbCustomerPromotion : MasterTable
    {
        Column _id;
        Column _promoId;
        Column _customerId;
        /// <summary>
        /// Chosen once per instance, so a later change to the setting does not affect an existing
        /// object.
        /// </summary>
        ISynchronizer sqlinstance;

        public Column id { get { return _id; } set { _id = value; } }
        public Column promoId { get { return _promoId; } set { _promoId = value; } }
        public Column customerId { get { return _customerId; } set { _customerId = value; } }

        public dbCustomerPromotion()
        {
            id = new Column(typeof(int), "ID", 4, false, false, true);
            promoId = new Column(typeof(int), "PROMOTION_ID", 4, false, true);
            customerId = new Column(typeof(int), "CUSTOMER_ID", 4, false, true);

            TableName = "CUSTOMER_PROMOTION";
            Columns.Add(id);
            Columns.Add(promoId);
            Columns.Add(customerId);

            string USYNCHRO = "";

            // An exact, case-sensitive match on the EntegrasyonPaketi setting. Any other value leaves
            // USYNCHRO empty, and sqlinstance is never assigned.
            if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V15")
                USYNCHRO = "Mikro V15";
            else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "WorkGroup")
                USYNCHRO = "WorkGroup";
            else if (Config.GetConfig.GetValue(CParams.EntegrasyonPaketi) == "Mikro V14")
                USYNCHRO = "Mikro V14";

            // The mapping as coded is: "WorkGroup" gives syncWorkGrup, "Mikro V15" gives
            // syncMikroV12 and "Mikro V14" gives syncMikroV14.
            if (USYNCHRO == "WorkGroup")
                sqlinstance = new syncWorkGrup();
            else if (USYNCHRO == "Mikro V15")
                sqlinstance = new syncMikroV12();
            else if (USYNCHRO == "Mikro V14")
                sqlinstance = new syncMikroV14();
        }

        /// <summary>
        /// When EntegrasyonPaketi matched none of the three values, sqlinstance is null here and this
        /// call throws NullReferenceException.
        /// </summary>
        public override DataTable AllData()
        {
            // Passes the synchronizer's CariPromosyonListesi result to the shared DataLayer's
            // FillData and returns that table unchanged.
            return DataLayer.GetLayer.FillData(sqlinstance.CariPromosyonListesi());
        }
    }
}
