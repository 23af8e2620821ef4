namespace Speedy
{
    /// <summary>
    /// One visit of a merchant's route, MERCHANT_ROUTE: the customer and address visited on a day
    /// of a week, in visit order.
    /// </summary>
    public class dbRoute : MasterTable
    {
        public Column day_no { get; } = new Column(typeof(int), "DAY_NO", 4);
        public Column merchant_id { get; } = new Column(typeof(int), "MERCHANT_ID", 4);
        public Column week_no { get; } = new Column(typeof(int), "WEEK_NO", 4);
        public Column address_id { get; } = new Column(typeof(int), "ADDRESS_ID", 4);
        public Column customer_id { get; } = new Column(typeof(int), "CUSTOMER_ID", 4);
        public Column visit_no { get; } = new Column(typeof(int), "VISIT_NO", 4);

        public dbRoute()
        {
            TableName = "MERCHANT_ROUTE";
            Columns.AddRange(new[] { day_no, merchant_id, week_no, address_id, customer_id, visit_no });
        }
    }
}
