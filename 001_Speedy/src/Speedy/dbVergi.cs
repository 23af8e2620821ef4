/*
 * Describes the TAX_RATE table as an integer ID, a NAME string and an integer RATE, registered in
 * Columns in that order.
 */
using System.Data.SqlClient;

namespace Speedy
{
    public class dbVergi : MasterTable
    {
        Column _id;
        Column _name;
        Column _rate;

        public Column id { get { return _id; } set { _id = value; } }
        public Column name { get { return _name; } set { _name = value; } }
        public Column rate { get { return _rate; } set { _rate = value; } }

        public dbVergi()
        {
            id = new Column(typeof(int), "ID", 4, false, true);
            name = new Column(typeof(string), "NAME", 25, true);
            // RATE is an int, so a rate is held as a whole number.
            rate = new Column(typeof(int), "RATE", 4, false);

            TableName = "TAX_RATE";
            Columns.Add(id);
            Columns.Add(name);
            Columns.Add(rate);
        }
    }
}
