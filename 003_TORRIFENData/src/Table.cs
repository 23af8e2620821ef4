using System.Collections.Generic;

namespace TORRIFEN.Data
{
    /// <summary>
    /// Base of the db* classes: a WT_ table's name, its columns in the order they were added,
    /// and its relations to other tables.
    /// </summary>
    public class Table
    {
        readonly List<Column> columns = new List<Column>();
        readonly List<Relation> relations = new List<Relation>();

        public string TableName { get; protected set; }

        public List<Column> Columns
        {
            get { return columns; }
        }

        protected void AddColumn(params Column[] list)
        {
            foreach (Column c in list)
            {
                c.BoundTable = this;
                columns.Add(c);
            }
        }

        protected void AddRelation(Relation relation)
        {
            relations.Add(relation);
        }
    }
}
