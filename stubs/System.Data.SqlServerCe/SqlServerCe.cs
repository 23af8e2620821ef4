// Stand-in for SQL Server Compact (System.Data.SqlServerCe) over SQLite, through Mono.Data.Sqlite.
// Only the members that the project calls are here.
//
// Connections: every SqlCeConnection on one file shares a single SQLite connection (SharedDb), kept
// open while any of them is open. A transaction begun on one of them is therefore seen by commands
// on all of them, so a write on another connection while a transaction is open (FrmFaturaAna) runs
// inside that transaction instead of waiting for a lock that would never be released. Unlike SQL
// CE, other connections see the uncommitted rows, and a rollback also undoes what they wrote
// meanwhile. Closing the connection that began a transaction rolls it back.
// Readers and result sets are read in full when the command runs and are served from memory, so a
// reader that is never closed holds no SQLite statement or lock, and a result set can be re-read.
//
// SQL is translated by CeSql (SqlCeSql.cs); values come back with the types SQL CE gives for the
// declared column types (int, money, bit, datetime, nvarchar).
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    [Flags]
    public enum ResultSetOptions { Updatable = 1, Scrollable = 2 }

    /// <summary>The one SQLite connection of a database file, shared by its SqlCeConnections.</summary>
    class SharedDb
    {
        static readonly Dictionary<string, SharedDb> open = new Dictionary<string, SharedDb>();
        internal SqliteConnection Sqlite;
        internal SqlCeTransaction Transaction;
        string path;
        int users;

        static SharedDb()
        {
            // Registered here too: Mono.Data.Sqlite finds them by itself only when this assembly
            // was loaded before it first looked.
            SqliteFunction.RegisterFunction(typeof(CeNoCase));
            SqliteFunction.RegisterFunction(typeof(CeLike));
        }

        internal static SharedDb Acquire(string path)
        {
            lock (open)
            {
                SharedDb db;
                if (!open.TryGetValue(path, out db))
                {
                    if (!File.Exists(path))
                        throw new FileNotFoundException("The database file cannot be found: " + path, path);
                    db = new SharedDb { path = path, Sqlite = new SqliteConnection("Data Source=" + path) };
                    db.Sqlite.Open();
                    open[path] = db;
                }
                db.users++;
                return db;
            }
        }

        internal void Release()
        {
            lock (open)
            {
                if (--users > 0) return;
                SharedDb db;
                if (open.TryGetValue(path, out db) && db == this) open.Remove(path);
                Sqlite.Close();
            }
        }

        /// <summary>A new file at this path gets a new connection; holders of the old one keep it.</summary>
        internal static void Forget(string path)
        {
            lock (open) open.Remove(path);
        }

        internal void Run(string sql)
        {
            lock (this)
                using (SqliteCommand c = Sqlite.CreateCommand())
                {
                    c.CommandText = sql;
                    c.ExecuteNonQuery();
                }
        }
    }

    public class SqlCeEngine : IDisposable
    {
        readonly string path;

        public SqlCeEngine(string connectionString)
        {
            path = PathOf(connectionString);
        }

        /// <summary>Creates an empty database file; fails when the file already exists.</summary>
        public void CreateDatabase()
        {
            if (File.Exists(path)) throw new IOException("The database file already exists: " + path);
            SharedDb.Forget(path);
            using (SqliteConnection c = new SqliteConnection("Data Source=" + path))
            {
                c.Open();
                using (SqliteCommand cmd = c.CreateCommand())
                {
                    cmd.CommandText = "PRAGMA user_version = 1";
                    cmd.ExecuteNonQuery();
                }
            }
        }

        /// <summary>The file named by "Data Source = ..."; Windows separators become '/'.</summary>
        internal static string PathOf(string connectionString)
        {
            foreach (string part in connectionString.Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq > 0 && string.Equals(part.Substring(0, eq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase))
                    return Path.GetFullPath(part.Substring(eq + 1).Trim().Replace('\\', '/'));
            }
            throw new ArgumentException("The connection string has no Data Source: " + connectionString);
        }

        public void Dispose()
        {
        }
    }

    public class SqlCeConnection : IDisposable
    {
        readonly string path;
        internal SharedDb Db;

        public SqlCeConnection(string connectionString)
        {
            path = SqlCeEngine.PathOf(connectionString);
        }

        public ConnectionState State
        {
            get { return Db == null ? ConnectionState.Closed : ConnectionState.Open; }
        }

        public void Open()
        {
            if (Db == null) Db = SharedDb.Acquire(path);
        }

        /// <summary>Rolls back this connection's open transaction, as closing does in SQL CE.</summary>
        public void Close()
        {
            if (Db == null) return;
            if (Db.Transaction != null && Db.Transaction.Connection == this) Db.Transaction.Rollback();
            Db.Release();
            Db = null;
        }

        public void Dispose()
        {
            Close();
        }

        public SqlCeTransaction BeginTransaction()
        {
            if (Db == null) throw new InvalidOperationException("BeginTransaction requires an open connection.");
            Db.Run("BEGIN");
            return Db.Transaction = new SqlCeTransaction(this);
        }
    }

    public class SqlCeTransaction
    {
        internal SqlCeTransaction(SqlCeConnection connection)
        {
            Connection = connection;
        }

        public SqlCeConnection Connection { get; private set; }

        public void Commit()
        {
            End("COMMIT");
        }

        public void Rollback()
        {
            End("ROLLBACK");
        }

        void End(string sql)
        {
            SharedDb db = Connection.Db;
            if (db == null || db.Transaction != this)
                throw new InvalidOperationException("The transaction has already been committed or rolled back.");
            db.Run(sql);
            db.Transaction = null;
        }
    }

    public class SqlCeParameter
    {
        readonly SqlDbType? type;

        public SqlCeParameter(string name, SqlDbType dbType)
        {
            ParameterName = name;
            type = dbType;
        }

        public SqlCeParameter(string name, SqlDbType dbType, int size) : this(name, dbType)
        {
        }

        public SqlCeParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        public string ParameterName { get; set; }

        public object Value { get; set; }

        /// <summary>
        /// The value as it is stored: converted by the parameter's type the way SQL CE converts it
        /// (a Money given as the string "12,5" under tr-TR is 12.5), datetimes as sortable text.
        /// </summary>
        internal object SqliteValue()
        {
            object v = Value;
            if (v == null || v is DBNull) return DBNull.Value;
            CultureInfo culture = CultureInfo.CurrentCulture;
            switch (type ?? TypeOf(v))
            {
                case SqlDbType.Bit:
                    return Convert.ToBoolean(v, culture) ? 1L : 0L;
                case SqlDbType.TinyInt:
                case SqlDbType.SmallInt:
                case SqlDbType.Int:
                case SqlDbType.BigInt:
                    return Convert.ToInt64(v, culture);
                case SqlDbType.Money:
                case SqlDbType.SmallMoney:
                case SqlDbType.Decimal:
                case SqlDbType.Float:
                case SqlDbType.Real:
                    return v is string ? (double)decimal.Parse((string)v, NumberStyles.Any, culture) : Convert.ToDouble(v, culture);
                case SqlDbType.DateTime:
                case SqlDbType.SmallDateTime:
                    return Convert.ToDateTime(v, culture).ToString(CeSql.DateFormat, CultureInfo.InvariantCulture);
                default:
                    return Convert.ToString(v, culture);
            }
        }

        static SqlDbType TypeOf(object v)
        {
            if (v is decimal) return SqlDbType.Money;
            if (v is double || v is float) return SqlDbType.Float;
            if (v is DateTime) return SqlDbType.DateTime;
            if (v is bool) return SqlDbType.Bit;
            if (v is int || v is long || v is short || v is byte) return SqlDbType.BigInt;
            return SqlDbType.NVarChar;
        }
    }

    public class SqlCeParameterCollection : List<SqlCeParameter>
    {
        public SqlCeParameter AddWithValue(string parameterName, object value)
        {
            SqlCeParameter p = new SqlCeParameter(parameterName, value);
            Add(p);
            return p;
        }
    }

    public class SqlCeCommand : IDisposable
    {
        public SqlCeCommand(string commandText, SqlCeConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
            CommandType = CommandType.Text;
            Parameters = new SqlCeParameterCollection();
        }

        public string CommandText { get; set; }

        public CommandType CommandType { get; set; }

        /// <summary>With CommandType.TableDirect, the index whose columns order the rows.</summary>
        public string IndexName { get; set; }

        public SqlCeConnection Connection { get; set; }

        /// <summary>Every command on the file already runs in the file's open transaction.</summary>
        public SqlCeTransaction Transaction { get; set; }

        public SqlCeParameterCollection Parameters { get; private set; }

        public int ExecuteNonQuery()
        {
            return Run(c => c.ExecuteNonQuery());
        }

        public object ExecuteScalar()
        {
            SqlCeDataReader r = ExecuteReader();
            return r.Read() && r.FieldCount > 0 ? r.GetValue(0) : null;
        }

        public SqlCeDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public SqlCeDataReader ExecuteReader(CommandBehavior behavior)
        {
            return Load(new SqlCeDataReader(), behavior);
        }

        /// <summary>Scrollable and Updatable give the same in-memory rows; no caller updates through them.</summary>
        public SqlCeResultSet ExecuteResultSet(ResultSetOptions options)
        {
            return (SqlCeResultSet)Load(new SqlCeResultSet(), CommandBehavior.Default);
        }

        SqlCeDataReader Load(SqlCeDataReader reader, CommandBehavior behavior)
        {
            Run(c =>
            {
                using (SqliteDataReader r = c.ExecuteReader()) reader.Load(r);
                return 0;
            });
            if ((behavior & CommandBehavior.CloseConnection) != 0) reader.CloseWith = Connection;
            return reader;
        }

        T Run<T>(Func<SqliteCommand, T> execute)
        {
            SharedDb db = Connection == null ? null : Connection.Db;
            if (db == null) throw new InvalidOperationException("The command requires an open connection.");
            lock (db)
                using (SqliteCommand c = db.Sqlite.CreateCommand())
                {
                    c.CommandText = CommandType == CommandType.TableDirect ? TableSql(db) : CeSql.Translate(CommandText);
                    foreach (SqlCeParameter p in Parameters) c.Parameters.Add(new SqliteParameter(p.ParameterName, p.SqliteValue()));
                    return execute(c);
                }
        }

        /// <summary>TableDirect: the whole table, ordered by the columns of IndexName.</summary>
        string TableSql(SharedDb db)
        {
            List<string> columns = new List<string>();
            if (!string.IsNullOrEmpty(IndexName))
                using (SqliteCommand c = db.Sqlite.CreateCommand())
                {
                    c.CommandText = "PRAGMA index_info([" + IndexName + "])";
                    using (SqliteDataReader r = c.ExecuteReader())
                        while (r.Read()) columns.Add("[" + r.GetString(2) + "]");
                }
            return "SELECT * FROM [" + CommandText + "]" + (columns.Count > 0 ? " ORDER BY " + string.Join(", ", columns) : "");
        }

        public void Dispose()
        {
        }
    }

    public class SqlCeDataAdapter : IDisposable
    {
        public SqlCeDataAdapter(SqlCeCommand selectCommand)
        {
            SelectCommand = selectCommand;
        }

        public SqlCeDataAdapter(string selectCommandText, SqlCeConnection selectConnection)
            : this(new SqlCeCommand(selectCommandText, selectConnection))
        {
        }

        public SqlCeCommand SelectCommand { get; set; }

        /// <summary>Opens a closed connection for the fill and closes it again, like DbDataAdapter.</summary>
        public int Fill(DataTable dataTable)
        {
            SqlCeConnection cn = SelectCommand.Connection;
            bool opened = cn.State != ConnectionState.Open;
            if (opened) cn.Open();
            try
            {
                SqlCeDataReader r = SelectCommand.ExecuteReader();
                if (dataTable.Columns.Count == 0)
                    for (int i = 0; i < r.FieldCount; i++)
                    {
                        string name = r.GetName(i), unique = name;
                        for (int k = 1; dataTable.Columns.Contains(unique); k++) unique = name + k;
                        dataTable.Columns.Add(unique, r.GetFieldType(i));
                    }
                int count = 0;
                dataTable.BeginLoadData();
                for (object[] values = new object[r.FieldCount]; r.Read(); count++)
                {
                    r.GetValues(values);
                    dataTable.LoadDataRow(values, true);
                }
                dataTable.EndLoadData();
                return count;
            }
            finally
            {
                if (opened) cn.Close();
            }
        }

        public void Dispose()
        {
        }
    }

    /// <summary>Rows read in full when the command ran, with SQL CE's CLR types.</summary>
    public class SqlCeDataReader : DbDataReader
    {
        string[] names = new string[0];
        Type[] types = new Type[0];
        readonly List<object[]> rows = new List<object[]>();
        int position = -1;
        bool closed;
        internal SqlCeConnection CloseWith;

        internal void Load(SqliteDataReader r)
        {
            int n = r.FieldCount;
            names = new string[n];
            types = new Type[n];
            for (int i = 0; i < n; i++)
            {
                names[i] = r.GetName(i);
                types[i] = CeSql.TypeOf(r.GetDataTypeName(i));
            }
            while (r.Read())
            {
                object[] row = new object[n];
                for (int i = 0; i < n; i++) row[i] = CeSql.Read(r, i, types[i]);
                rows.Add(row);
            }
            for (int i = 0; i < n; i++)
                if (types[i] == null) types[i] = CeSql.Settle(rows, i);
        }

        public override bool Read()
        {
            if (position < rows.Count) position++;
            return position < rows.Count;
        }

        public override object GetValue(int ordinal)
        {
            if (position < 0 || position >= rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
            return rows[position][ordinal];
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, names.Length);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override bool IsDBNull(int ordinal) { return GetValue(ordinal) is DBNull; }
        public override bool HasRows { get { return rows.Count > 0; } }
        public override int FieldCount { get { return names.Length; } }
        public override int Depth { get { return 0; } }
        public override bool IsClosed { get { return closed; } }
        public override int RecordsAffected { get { return -1; } }
        public override bool NextResult() { return false; }
        public override string GetName(int ordinal) { return names[ordinal]; }
        public override Type GetFieldType(int ordinal) { return types[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return CeSql.NameOf(types[ordinal]); }
        public override Collections.IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        public override int GetOrdinal(string name)
        {
            int i = Array.IndexOf(names, name);
            if (i < 0) i = Array.FindIndex(names, x => string.Equals(x, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }

        public override void Close()
        {
            closed = true;
            if (CloseWith != null) CloseWith.Close();
        }

        public override DataTable GetSchemaTable()
        {
            DataTable t = new DataTable("SchemaTable");
            t.Columns.Add("ColumnName", typeof(string));
            t.Columns.Add("ColumnOrdinal", typeof(int));
            t.Columns.Add("DataType", typeof(Type));
            for (int i = 0; i < names.Length; i++) t.Rows.Add(names[i], i, types[i]);
            return t;
        }

        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal)); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { return (Guid)GetValue(ordinal); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return Convert.ToString(GetValue(ordinal)); }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            throw new NotSupportedException("The database has no binary columns.");
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            throw new NotSupportedException("Read text columns with GetString.");
        }
    }

    /// <summary>A result set; its rows are in memory, so it can be read again and never holds a lock.</summary>
    public class SqlCeResultSet : SqlCeDataReader
    {
    }
}
