/*
 * Builds a SQL SELECT statement from chained calls and runs it through Data.Factory.Nesne. Select,
 * From, the join methods, Where, And and Or each record their piece of the query and return the
 * same engine, so calls can be chained. ToString turns these pieces into the SQL text. Every run
 * method calls ToString again, so a query can be changed and rerun. Each table passed to From or a
 * join is kept by name, so LoadSingle can copy the first result row back into those tables' Column
 * objects.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Text;

namespace TORRIFEN
{
    public class QueryEngine : IDisposable
    {
        /// <summary>
        /// Tables seen by From and the join methods, keyed by TableName; the first table registered
        /// under a name wins. Only LoadSingle reads this map.
        /// </summary>
        Dictionary<string, Data.Table> returnTables = new Dictionary<string, Data.Table>();
        /// <summary>
        /// Rendered select entries, each ending in a comma; ToString drops the last comma.
        /// </summary>
        List<string> select_fields = new List<string>();
        /// <summary>
        /// Condition items in call order; they are paired by position with the operators queued in
        /// _operator.
        /// </summary>
        List<QueryItem> where_fields = new List<QueryItem>();
        /// <summary>
        /// Operators in call order, kept apart from the conditions, so Where(a).Or().Where(b) and
        /// Where(a, b).Or() produce the same SQL.
        /// </summary>
        Queue<Operator> _operator = new Queue<Operator>();
        /// <summary>
        /// Join clauses in the order they were added; ToString writes them after FROM in that
        /// order.
        /// </summary>
        private Queue<JoinTable> _join_table;

        /// <summary>
        /// Only the most recent From call is rendered.
        /// </summary>
        private string _from_table;

        public QueryEngine()
        {
            _join_table = new Queue<JoinTable>();
        }

        /// <summary>
        /// Each item is stored as its ToString text plus a trailing comma, in call order.
        /// </summary>
        public QueryEngine Select(params QueryItem[] alanlar)
        {
            foreach (QueryItem q in alanlar)
            {
                //sorgulanacak alanlar sadece bu isimlere gore eklenir.
                if (!select_fields.Contains(q.DbAdi))
                {
                    //Sorgu string olarak, hangi alanlar, hangi tablodan dogrudan sorgulanacagini hafizaya atar
                    select_fields.Add(q.ToString() + ",");
                }
            }
            return this;
        }

        /// <summary>
        /// Each item is passed to As with an empty string before it is stored; ToString also blanks
        /// Alias on items that take an operator.
        /// </summary>
        public QueryEngine Where(params QueryItem[] alanlar)
        {
            foreach (QueryItem q in alanlar)
            {
                q.As(string.Empty);
                where_fields.Add(q);
            }
            return this;
        }

        /// <summary>
        /// Adds one AND, used between the condition at the same position and the next one.
        /// </summary>
        public QueryEngine And()
        {
            _operator.Enqueue(Operator.And);
            return this;
        }

        public QueryEngine Or()
        {
            _operator.Enqueue(Operator.Or);
            return this;
        }

        /// <summary>
        /// Registers the table for LoadSingle and makes it the FROM table.
        /// </summary>
        public QueryEngine From(Data.Table table)
        {
            if (!returnTables.ContainsKey(table.TableName))
                returnTables.Add(table.TableName, table);

            _from_table = table.TableName;

            return this;
        }

        /// <summary>
        /// Registers both bound tables, then queues a join whose ON clause compares Master.DbAdi
        /// with Join.DbAdi. RightJoin and InnerJoin follow the same steps with a different join
        /// type.
        /// </summary>
        public QueryEngine LeftJoin(QueryItem Master, QueryItem Join)
        {
            if (!returnTables.ContainsKey(Master.BoundTable.TableName))
                returnTables.Add(Master.BoundTable.TableName, Master.BoundTable);

            if (!returnTables.ContainsKey(Join.BoundTable.TableName))
                returnTables.Add(Join.BoundTable.TableName, Join.BoundTable);

            JoinTable u = new JoinTable(Master.BoundTable.TableName, Join.BoundTable.TableName, Master.DbAdi, Join.DbAdi, JoinTable.JoinType.Left);
            _join_table.Enqueue(u);

            return this;
        }

        public QueryEngine RightJoin(QueryItem Master, QueryItem Join)
        {
            if (!returnTables.ContainsKey(Master.BoundTable.TableName))
                returnTables.Add(Master.BoundTable.TableName, Master.BoundTable);

            if (!returnTables.ContainsKey(Join.BoundTable.TableName))
                returnTables.Add(Join.BoundTable.TableName, Join.BoundTable);

            JoinTable u = new JoinTable(Master.BoundTable.TableName, Join.BoundTable.TableName, Master.DbAdi, Join.DbAdi, JoinTable.JoinType.Right);
            _join_table.Enqueue(u);

            return this;
        }

        public QueryEngine InnerJoin(QueryItem Master, QueryItem Join)
        {
            if (!returnTables.ContainsKey(Master.BoundTable.TableName))
                returnTables.Add(Master.BoundTable.TableName, Master.BoundTable);

            if (!returnTables.ContainsKey(Join.BoundTable.TableName))
                returnTables.Add(Join.BoundTable.TableName, Join.BoundTable);

            JoinTable u = new JoinTable(Master.BoundTable.TableName, Join.BoundTable.TableName, Master.DbAdi, Join.DbAdi, JoinTable.JoinType.Inner);
            _join_table.Enqueue(u);

            return this;
        }

        /// <summary>
        /// A cross join has no ON clause, so only the table name is stored and the master and field
        /// slots stay empty.
        /// </summary>
        public QueryEngine CrossJoin(Data.Table table)
        {
            if (!returnTables.ContainsKey(table.TableName))
                returnTables.Add(table.TableName, table);

            JoinTable u = new JoinTable("", table.TableName, "", "", JoinTable.JoinType.Cross);
            _join_table.Enqueue(u);

            return this;
        }

        /// <summary>
        /// Writes SELECT, the select list, FROM, each queued join and an optional WHERE, separated
        /// by CRLF line breaks, rebuilding the whole string on every call.
        /// </summary>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("SELECT \r\n");

            foreach (string select in select_fields)
            {
                sb.Append(select);
            }

            // "SELECT \r\na,b," becomes "SELECT \r\na,b" here.
            sb.Remove(sb.Length - 1, 1);                //virgul siler
            sb.Append(" \r\n");

            sb.Append("FROM " + _from_table);

            // Walks the join queue without dequeuing it, so repeated renderings produce the same
            // joins.
            foreach (JoinTable j in _join_table)
            {
                switch (j.JoinTypes)
                {
                    case JoinTable.JoinType.Left:
                        sb.Append(" LEFT OUTER JOIN " + 
                            "\r\n" + 
                            j.JoinerTable + 
                            " ON " + 
                            j.MasterField +
                            " = " + 
                            j.JoinField + "\r\n");
                        break;
                    case JoinTable.JoinType.Inner:
                        sb.Append(" INNER JOIN " + 
                            "\r\n" +
                            j.JoinerTable + 
                            " ON " + 
                            j.MasterField + 
                            " = " + 
                            j.JoinField + 
                            "\r\n");
                        break;
                    case JoinTable.JoinType.Right:
                        sb.Append(" RIGHT OUTER JOIN " + 
                            "\r\n" +
                            j.JoinerTable + 
                            " ON " + 
                            j.MasterField + 
                            " = " + 
                            j.JoinField +
                            "\r\n");
                        break;
                    // Only JoinerTable is written, followed by a space and a line break.
                    case JoinTable.JoinType.Cross:
                        sb.Append(" CROSS JOIN " + 
                            "\r\n" + 
                            j.JoinerTable + 
                            " " +
                            "\r\n");
                        break;
                }
            }

            // Example: Where(a, b).And() gives "(a) and " then "(b)    "; cutting four characters
            // yields " WHERE ((a) and (b))".
            if (where_fields.Count > 0)
            {
                sb.Append(" WHERE (");
                // A copy, so the stored operators survive for the next call to ToString.
                Queue<Operator> ops = new Queue<Operator>(_operator);
                foreach (QueryItem w in where_fields)
                {
                    if (ops.Count > 0)
                    {
                        w.Alias = string.Empty;

                        // Dequeue removes the operator from a copy of the queue, so every
                        // rendering sees all operators.
                        switch (ops.Dequeue())
                        {
                            case Operator.And:
                                sb.Append("(" + w.ToString() + ") and ");
                                break;
                            case Operator.Or:
                                sb.Append("(" + w.ToString() + ")  or ");
                                break;
                            default:
                                sb.Append("(" + w.ToString() + ") and ");
                                break;
                        }
                    }
                    else
                    {
                        // Once the operators run out, the condition gets four trailing spaces so
                        // the cut below removes the same width as "and ".
                        sb.Append("(" + w.ToString() + ")    ");
                    }
                }

                // Removes either the four spaces or, if every condition had an operator, the last
                // "and " or " or ".
                sb.Remove(sb.Length - 4, 4);     // AND virgul siler
                sb.Append(")");
            }

            return sb.ToString();
        }

        /// <summary>
        /// Wraps the whole rendered query in parentheses as a Column's DbAdi so it can be passed
        /// where a QueryItem is expected.
        /// </summary>
        public QueryItem ToQueryItem()
        {
            Data.Column c = new Data.Column();
            c.DbAdi = "(" + this.ToString() + ")";
            return c;
        }

        /// <summary>
        /// The SQL is rebuilt from the current state on each call.
        /// </summary>
        public DataTable Fill()
        {
            return Data.Factory.Nesne.FillData(this.ToString());
        }

        /// <summary>
        /// The parameters are passed as an array next to the generated SQL text.
        /// </summary>
        public DataTable Fill(Data.ParameterCollection param)
        {
            return Data.Factory.Nesne.FillData(this.ToString(), param.ToArray());
        }

        public void Execute()
        {
            Data.Factory.Nesne.ExecQuery(this.ToString());
        }

        public void Execute(Data.ParameterCollection param)
        {
            Data.Factory.Nesne.ExecQuery(this.ToString(), param.ToArray());
        }

        public object ExecuteScalar()
        {
            return Data.Factory.Nesne.ExecScalar(this.ToString());
        }

        public object ExecuteScalar(Data.ParameterCollection param)
        {
            return Data.Factory.Nesne.ExecScalar(this.ToString(), param.ToArray());
        }

        /// <summary>
        /// Returns false when there are no rows. Otherwise it reads only the first row into a
        /// name-to-value map, then assigns each matching value to the columns of every registered
        /// table.
        /// </summary>
        public bool LoadSingle()
        {
            System.Data.SqlServerCe.SqlCeResultSet tablo = Data.Factory.Nesne.ReadResultset(this.ToString());

            Dictionary<string, object> returns = new Dictionary<string, object>();

            if (tablo.HasRows)
            {
                tablo.Read();

                // Two result fields with the same name make Dictionary.Add throw.
                for (int x = 0; x < tablo.FieldCount; x++)
                    returns.Add(tablo.GetName(x), tablo.GetValue(x));

                // The part of DbAdi after the first '.' is matched, e.g. "WT_CARI.cr_ad" matches
                // the field "cr_ad". If there is no dot, IndexOf returns -1 and the whole name is
                // used. Tables sharing a column name all receive the same value.
                foreach (string s in returnTables.Keys)
                {
                    foreach (Data.Column c in returnTables[s].Columns)
                        if (returns.ContainsKey(c.DbAdi.Substring(c.DbAdi.IndexOf('.') + 1)))
                            c.SetValue(returns[c.DbAdi.Substring(c.DbAdi.IndexOf('.') + 1)]);
                }

                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Only suppresses finalization; there is nothing else to release.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }

        public enum Operator
        {
            And = 0,
            Or = 1
        }

        /// <summary>
        /// One queued join clause; the constructor takes both table names first and then both field
        /// names.
        /// </summary>
        private class JoinTable
        {
            private string _master_table;
            private string _master_field;
            private string _join_field;
            private string _join_table;
            private JoinType _joiner;

            public string JoinerTable
            {
                get { return _join_table; }
                set { _join_table = value; }
            }

            public string MasterTable
            {
                get { return _master_table; }
                set { _master_table = value; }
            }

            public string MasterField
            {
                get { return _master_field; }
                set { _master_field = value; }
            }

            public string JoinField
            {
                get { return _join_field; }
                set { _join_field = value; }
            }

            public JoinType JoinTypes
            {
                get { return _joiner; }
                set { _joiner = value; }
            }

            public JoinTable(string MTable, string JTable, string Mfield, string JField, JoinType joinTypes)
            {
                _master_table = MTable;
                _master_field = Mfield;
                _join_field = JField;
                _join_table = JTable;
                _joiner = joinTypes;
            }

            public enum JoinType
            {
                Left,
                Inner,
                Right,
                Cross
            }
        }
    }
}
