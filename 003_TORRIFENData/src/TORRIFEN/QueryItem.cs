namespace TORRIFEN
{
    /// <summary>
    /// One item of a QueryEngine statement: a column name (bare or table-qualified) or a
    /// sub-query, with an optional alias. Columns know the table that added them.
    /// </summary>
    public class QueryItem
    {
        public string DbAdi { get; set; }

        public string Alias { get; set; }

        public Data.Table BoundTable { get; internal set; }

        public QueryItem As(string alias)
        {
            Alias = alias;
            return this;
        }

        public override string ToString()
        {
            return string.IsNullOrEmpty(Alias) ? DbAdi : DbAdi + " AS " + Alias;
        }
    }
}
