using System.Collections.Generic;
using System.Data;

namespace Speedy
{
    /// <summary>
    /// A staging table described by its name and columns: AllData reads it, Save inserts the
    /// columns' values as one row, leaving out the identity column.
    /// </summary>
    public class MasterTable
    {
        public string TableName { get; set; }
        public List<Column> Columns { get; } = new List<Column>();

        public virtual DataTable AllData()
        {
            return DataLayer.GetLayer.FillData("SELECT * FROM " + TableName);
        }

        public void Save()
        {
            Dictionary<string, object> values = new Dictionary<string, object>();
            foreach (Column c in Columns)
                if (!c.isIdentity) values.Add(c.Name, c.Read());
            DataLayer.GetLayer.Insert(TableName, values);
        }
    }
}
