/*
 * Runs SQL against a SQL Server Compact database through one shared instance reached by Nesne.
 * CnnStr must be set before any call, because every method opens connections from it. Commands,
 * scalars and table fills use createConnection(false), which first closes tracked open connections
 * and then records the new one in conPools. Result sets and DataReader calls use
 * createConnection(true), which opens an untracked connection and leaves it open for the returned
 * object. Overloads that take a SqlCeTransaction run on that transaction's connection, which
 * OpenTrn opens outside the pool.
 */
using System;
using System.Collections.Generic;

using System.Data;
using System.Data.SqlServerCe;
using System.Windows.Forms;

namespace TORRIFEN.Data
{
    public class Factory
    {
        static Factory nesne = new Factory();
        /// <summary>
        /// Holds non-reader connections only; reader connections never enter this list.
        /// </summary>
        List<Connection> conPools = new List<Connection>();

        private Factory()
        {
        }

        public static Factory Nesne
        {
            get { return nesne; }
        }

        /// <summary>
        /// With reader true, returns a freshly opened connection that nothing here closes, because
        /// the result set or DataReader built on it needs it open. With reader false, closes and
        /// disposes the earlier tracked connections it finds open before opening a new one. A
        /// connection from one non-reader call is therefore closed by the next, and callers must
        /// finish with it before then.
        /// </summary>
        private SqlCeConnection createConnection(bool reader)
        {
            SqlCeConnection cn=null;
            if (reader)
            {
                cn = new SqlCeConnection(CnnStr);
                cn.Open();
            }
            else
            {
                for (int i = 0; i < conPools.Count; i++)
                {
                    if (conPools[i].CeConnection.State == ConnectionState.Open)
                    {
                        conPools[i].CeConnection.Close();
                        conPools[i].CeConnection.Dispose();
                        conPools.RemoveAt(i);
                    }
                }

                cn = new SqlCeConnection(CnnStr);
                cn.Open();

                Connection w = new Connection(cn,DateTime.Now);
                // This is always false, since this branch runs only when reader is false.
                w.isReader = reader;

                conPools.Add(w);
            }
            return cn;
        }

        string connectionString;

        public string CnnStr
        {
            get { return connectionString; }
            set { connectionString = value; }
        }

        /// <summary>
        /// Maps a type's full name to the value ExecScalar&lt;T&gt; returns when the query gives
        /// null or DBNull. DateTime yields the current time, not DateTime.MinValue. Unlisted names
        /// return null. For T = int? that casts to a null int?, but for a value type such as byte,
        /// unboxing null throws NullReferenceException.
        /// </summary>
        private object defaultValue(string type)
        {
            switch (type)
            {
                case "System.String":
                    return String.Empty;
                case "System.Int32":
                    return 0;
                case "System.Int64":
                    return Convert.ToInt64(0);
                case "System.Int16":
                    return Convert.ToInt16(0);
                case "System.DateTime":
                    return DateTime.Now;
                case "System.Decimal":
                    return Convert.ToDecimal(0);
                case "System.Boolean":
                    return false;
                case "System.Double":
                    return Convert.ToDouble(0);

            }

            return null;
        }

        /// <summary>
        /// Opens a new connection that is not tracked in conPools and begins a transaction on it.
        /// The caller ends the transaction and closes trn.Connection, since the transaction
        /// overloads only borrow it.
        /// </summary>
        public SqlCeTransaction OpenTrn()
        {
            SqlCeConnection cn = new SqlCeConnection(CnnStr);
            cn.Open();

            return cn.BeginTransaction();
        }

        public int ExecQuery(string query)
        {
            int affected;
            // The command is disposed after it runs, but the connection stays open in conPools
            // until the next non-reader call closes it.
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                affected = myCommand.ExecuteNonQuery();
            }

            return affected;
        }

        public int ExecQuery(string query, params SqlCeParameter[] prm)
        {
            int affected;
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                myCommand.Parameters.AddRange(prm);

                affected = myCommand.ExecuteNonQuery();

                // Clearing detaches the caller's SqlCeParameter objects from this command so the
                // same instances can be reused. If ExecuteNonQuery throws, this step is skipped.
                myCommand.Parameters.Clear();
            }

            return affected;
        }

        public int ExecQuery(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            int affected;
            // Uses the transaction's own connection and attaches the transaction to the command;
            // no pooled connection is opened or closed.
            SqlCeConnection cn = (SqlCeConnection) trn.Connection;
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                myCommand.Transaction = trn;
                myCommand.Parameters.AddRange(prm);
                affected = myCommand.ExecuteNonQuery();
                myCommand.Parameters.Clear();
            }

            return affected;
        }

        public object ExecScalar(string query)
        {
            object obj;
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                obj = myCommand.ExecuteScalar();
            }


            return obj;
        }

        public object ExecScalar(string query, params SqlCeParameter[] prm)
        {
            object obj;
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                myCommand.Parameters.AddRange(prm);
                obj = myCommand.ExecuteScalar();
                myCommand.Parameters.Clear();
            }

            return obj;
        }

        public object ExecScalar(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            object obj;
            SqlCeConnection cn =(SqlCeConnection) trn.Connection;
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                
                myCommand.Transaction = trn;
                // A null prm array is skipped here. The params form passes an empty array, not
                // null, when no parameters are given.
                if (prm != null)
                {
                    myCommand.Parameters.AddRange(prm);
                }
                obj = myCommand.ExecuteScalar();
                myCommand.Parameters.Clear();
            }

            return obj;
        }

        

        public T ExecScalar<T>(string query)
        {
            object obj;
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                obj = myCommand.ExecuteScalar();
            }

            // No row gives null and a NULL value gives DBNull; both fall back to defaultValue.
            // Otherwise Convert.ChangeType converts the value: a boxed long 7 with T = int returns
            // 7, while 3000000000L with T = int throws OverflowException.
            if (obj != DBNull.Value && obj != null)
                return (T)Convert.ChangeType(obj, typeof(T));
            else
                return (T)defaultValue(typeof(T).ToString());
        }

        public T ExecScalar<T>(string query, params SqlCeParameter[] prm)
        {
            object obj;
            SqlCeConnection cn = createConnection(false);
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                myCommand.Parameters.AddRange(prm);
                obj = myCommand.ExecuteScalar();
                myCommand.Parameters.Clear();
            }

            if (obj != DBNull.Value && obj != null)
                return (T)Convert.ChangeType(obj, typeof(T));
            else
                return (T)defaultValue(typeof(T).ToString());
        }

        public T ExecScalar<T>(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            object obj;
            SqlCeConnection cn = (SqlCeConnection)trn.Connection;
            using (SqlCeCommand myCommand = new SqlCeCommand(query, cn))
            {
                myCommand.Transaction = trn;
                if (prm != null)
                {
                    myCommand.Parameters.AddRange(prm);
                }
                obj = myCommand.ExecuteScalar();
                myCommand.Parameters.Clear();
            }

            if (obj != DBNull.Value && obj != null)
                return (T)Convert.ChangeType(obj, typeof(T));
            else
                return (T)defaultValue(typeof(T).ToString());
        }


        /// <summary>
        /// TableDirect treats the command text as a table name and reads the table through the
        /// named index, without SQL. The connection comes from createConnection(true) and stays
        /// open for the scrollable result set.
        /// </summary>
        public SqlCeResultSet ReadResultset(string tableName, string indexName)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(tableName, cn);
            cm.CommandType = CommandType.TableDirect;
            cm.IndexName = indexName;

            return cm.ExecuteResultSet(ResultSetOptions.Scrollable);
        }

        public SqlCeResultSet ReadResultset(string query, params SqlCeParameter[] prm)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            cm.Parameters.AddRange(prm);
            SqlCeResultSet rs = cm.ExecuteResultSet(ResultSetOptions.Scrollable);
            // Parameters are cleared only after the result set has been produced.
            cm.Parameters.Clear();
            return rs;
        }

        public SqlCeResultSet ReadResultset(string query)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            SqlCeResultSet rs = cm.ExecuteResultSet(ResultSetOptions.Scrollable);
            cm.Parameters.Clear();

            return rs;
        }


        /// <summary>
        /// The command is handed to DataReader unexecuted, on an open connection that is not
        /// tracked.
        /// </summary>
        public DataReader ReadData(string query)
        {
            SqlCeConnection cn = createConnection(true);

            return new DataReader(new SqlCeCommand(query, cn));
        }

        public DataReader ReadData(string query, params SqlCeParameter[] prm)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            cm.Parameters.AddRange(prm);

            return new DataReader(cm);
        }

        public DataReader ReadData(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            SqlCeConnection cn = (SqlCeConnection)trn.Connection;
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            cm.Transaction = trn;
            cm.Parameters.AddRange(prm);

            return new DataReader(cm);
        }

        /// <summary>
        /// SqlCeDataAdapter fills the table with the query's rows and columns. On any exception,
        /// including a failed open, the table is returned as it stands, so the caller sees an empty
        /// or partial table instead of an error.
        /// </summary>
        public DataTable FillData(string query)
        {
            DataTable table = new DataTable();
            try
            {
                SqlCeConnection cn = createConnection(false);
                using (SqlCeCommand comm = new SqlCeCommand(query, cn))
                {
                    using (SqlCeDataAdapter da = new SqlCeDataAdapter(comm))
                    {
                        da.Fill(table);
                    }
                }
                return table;
            }
            catch (Exception ex)
            {
                string hata = ex.ToString();
                return table;
            }
        }

        public DataTable FillData(string query, params SqlCeParameter[] prm)
        {
            DataTable table = new DataTable();
            try
            {
                SqlCeConnection cn = createConnection(false);
                using (SqlCeCommand comm = new SqlCeCommand(query, cn))
                {
                    comm.Parameters.AddRange(prm);
                    using (SqlCeDataAdapter da = new SqlCeDataAdapter(comm))
                    {
                        da.Fill(table);
                    }
                    comm.Parameters.Clear();
                }

                return table;
            }
            catch (Exception ex)
            {
                string hata = ex.ToString();
                return table;
            }
        }

        /// <summary>
        /// Unlike the overloads without a transaction, this one has no catch, so errors reach the
        /// caller, who can then roll the transaction back.
        /// </summary>
        public DataTable FillData(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            
            DataTable table = new DataTable();

            SqlCeConnection cn = (SqlCeConnection)trn.Connection;
            using (SqlCeCommand comm = new SqlCeCommand(query, cn))
            {
                comm.Transaction = trn;
                comm.Parameters.AddRange(prm);
                using (SqlCeDataAdapter da = new SqlCeDataAdapter(comm))
                {
                    da.Fill(table);
                }
                comm.Parameters.Clear();
            }
            return table;
        }

        /// <summary>
        /// Works like ReadResultset but opens the result set Updatable, so rows can be changed,
        /// inserted or deleted through it while its connection remains open.
        /// </summary>
        public SqlCeResultSet UpdateResultset(string tableName, string indexName)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(tableName, cn);
            cm.CommandType = CommandType.TableDirect;
            cm.IndexName = indexName;

            return cm.ExecuteResultSet(ResultSetOptions.Updatable);
        }

        public SqlCeResultSet UpdateResultset(string query, params SqlCeParameter[] prm)
        {
            SqlCeConnection cn = createConnection(true);
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            cm.Parameters.AddRange(prm);
            SqlCeResultSet rs = cm.ExecuteResultSet(ResultSetOptions.Updatable);
            cm.Parameters.Clear();
            return rs;
        }

        public SqlCeResultSet UpdateResultset(string query, SqlCeTransaction trn, params SqlCeParameter[] prm)
        {
            SqlCeConnection cn = (SqlCeConnection)trn.Connection;
            SqlCeCommand cm = new SqlCeCommand(query, cn);
            cm.Transaction = trn;
            cm.Parameters.AddRange(prm);
            SqlCeResultSet rs = cm.ExecuteResultSet(ResultSetOptions.Updatable);
            cm.Parameters.Clear();
            return rs;
        }

    }
}
