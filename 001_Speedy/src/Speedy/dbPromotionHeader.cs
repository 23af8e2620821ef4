/*
 * Describes the PROMOTION_HEADER table as an integer CODE, a NAME, a byte TYPE and five decimal
 * amounts and rates. It sets TableName and registers the columns in Columns in that order.
 */
using System.Data.SqlClient;

namespace Speedy
{
    public class dbPromotionHeader : MasterTable
    {
        Column _code;
        Column _name;
        Column _type;
        Column _discRate;
        Column _discTotal;
        Column _limit;
        Column _amount;
        Column _promoAmount;

        public Column code { get { return _code; } set { _code = value; } }
        public Column name { get { return _name; } set { _name = value; } }
        public Column type { get { return _type; } set { _type = value; } }
        public Column discRate { get { return _discRate; } set { _discRate = value; } }
        public Column discTotal { get { return _discTotal; } set { _discTotal = value; } }
        public Column limit { get { return _limit; } set { _limit = value; } }
        public Column amount { get { return _amount; } set { _amount = value; } }
        public Column promoAmount { get { return _promoAmount; } set { _promoAmount = value; } }

        public dbPromotionHeader()
        {
            // CODE is the only column here built with the extended constructor, using the same
            // trailing arguments as dbVergi's ID and the customer-promotion foreign columns.
            code = new Column(typeof(int), "CODE", 4, false, true);
            name = new Column(typeof(string), "NAME");
            // TYPE is a byte, so any value stored there must fit in 0 to 255.
            type = new Column(typeof(byte), "TYPE");
            discRate = new Column(typeof(decimal), "DISCOUNT_RATE");
            discTotal = new Column(typeof(decimal), "DISCOUNT_TOTAL");
            limit = new Column(typeof(decimal), "LIMIT");
            amount = new Column(typeof(decimal), "AMOUNT");
            promoAmount = new Column(typeof(decimal), "PROMOTION_AMOUNT");

            TableName = "PROMOTION_HEADER";
            // These Add calls fix the column order, so reordering them changes the order in which
            // Columns holds the columns.
            Columns.Add(code);
            Columns.Add(name);
            Columns.Add(type);
            Columns.Add(discRate);
            Columns.Add(discTotal);
            Columns.Add(limit);
            Columns.Add(amount);
            Columns.Add(promoAmount);
        }
    }
}
