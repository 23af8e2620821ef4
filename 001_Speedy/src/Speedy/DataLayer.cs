using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using TORRIFEN.Functions;

namespace Speedy
{
    /// <summary>
    /// SQL Server access to the accounting package's database, where the staging tables live too.
    /// The connection string is the ConnectionMikro setting. Each call opens its own connection,
    /// except those given a transaction, and detaches its parameters afterwards so that one
    /// SqlParameter can be passed to several calls.
    /// </summary>
    public class DataLayer
    {
        static DataLayer layer;
        public static DataLayer GetLayer { get { return layer ?? (layer = new DataLayer()); } }

        public class Transaction : IDisposable
        {
            internal readonly SqlConnection cnn;
            internal readonly SqlTransaction trn;
            internal Transaction(SqlConnection cnn) { this.cnn = cnn; trn = cnn.BeginTransaction(); }
            public void Commit() { trn.Commit(); }
            public void Rollback() { trn.Rollback(); }
            public void Dispose() { trn.Dispose(); cnn.Dispose(); }
        }

        SqlConnection Open()
        {
            SqlConnection cnn = new SqlConnection(Config.GetConfig.GetValue(CParams.ConnectionMikro));
            cnn.Open();
            return cnn;
        }

        T Run<T>(string sql, Transaction transaction, SqlParameter[] prms, Func<SqlCommand, T> action)
        {
            SqlConnection cnn = transaction == null ? Open() : transaction.cnn;
            using (SqlCommand cmd = new SqlCommand(sql, cnn, transaction == null ? null : transaction.trn))
            {
                try
                {
                    cmd.Parameters.AddRange(prms);
                    return action(cmd);
                }
                finally
                {
                    cmd.Parameters.Clear();
                    if (transaction == null) cnn.Dispose();
                }
            }
        }

        public DataTable FillData(string sql, params SqlParameter[] prms)
        {
            return Run(sql, null, prms, cmd => { DataTable dt = new DataTable(); new SqlDataAdapter(cmd).Fill(dt); return dt; });
        }

        public int ExecQuery(string sql, params SqlParameter[] prms)
        {
            return ExecQuery(sql, null, prms);
        }

        public int ExecQuery(string sql, Transaction transaction, params SqlParameter[] prms)
        {
            return Run(sql, transaction, prms, cmd => cmd.ExecuteNonQuery());
        }

        public object ExecScalar(string sql, params SqlParameter[] prms)
        {
            return Run(sql, null, prms, cmd => cmd.ExecuteScalar());
        }

        public Transaction OpenTransaction()
        {
            return new Transaction(Open());
        }

        /// <summary>
        /// Inserts one row: each key is a column name and its value goes in as a parameter.
        /// </summary>
        public int Insert(string table, IDictionary<string, object> values, Transaction transaction = null)
        {
            List<SqlParameter> prms = new List<SqlParameter>();
            foreach (KeyValuePair<string, object> v in values) prms.Add(new SqlParameter("@" + v.Key, v.Value ?? DBNull.Value));
            string sql = string.Format("INSERT INTO {0} ({1}) VALUES (@{2})", table,
                string.Join(", ", values.Keys), string.Join(", @", values.Keys));
            return ExecQuery(sql, transaction, prms.ToArray());
        }

        /// <summary>
        /// Inserts the rows in one transaction and empties the list.
        /// </summary>
        public int InsertAll(string table, List<Dictionary<string, object>> rows)
        {
            int written = 0;
            using (Transaction trn = OpenTransaction())
            {
                foreach (Dictionary<string, object> row in rows) written += Insert(table, row, trn);
                trn.Commit();
            }
            rows.Clear();
            return written;
        }
    }
}
