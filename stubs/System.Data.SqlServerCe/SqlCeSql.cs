// Stand-in for SQL Server Compact over SQLite: the SQL and type differences between the two.
//
// Translate rewrites the app's SQL Server Compact text into SQLite, outside string literals:
// - N'...' literals lose the N;
// - CREATE TABLE: "int IDENTITY (1, 1)" becomes INTEGER PRIMARY KEY AUTOINCREMENT (numbers itself;
//   any other PRIMARY KEY of that table becomes UNIQUE), money is declared "money REAL" so money
//   arithmetic is never integer division (10/100 is 0.1), and text columns get COLLATE CE_NOCASE;
// - ALTER TABLE t ADD CONSTRAINT pk PRIMARY KEY (cols) becomes CREATE UNIQUE INDEX pk ON t (cols);
// - SQL Server's nested joins "A RIGHT JOIN B INNER JOIN C ON x ON y" get the parentheses SQLite
//   needs: "A RIGHT JOIN (B INNER JOIN C ON x) ON y".
// CE_NOCASE and LIKE compare text without case, trailing blanks (for =) or the Turkish dotted/dotless
// i, as SQL CE's case-insensitive collation does.
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    static class CeSql
    {
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
        const RegexOptions I = RegexOptions.IgnoreCase;

        internal static string Translate(string sql)
        {
            List<string> literals = new List<string>();
            string s = Regex.Replace(sql, "'(?:[^']|'')*'", m =>
            {
                literals.Add(m.Value);
                return "\u0001" + (literals.Count - 1) + "\u0002";
            });
            s = Regex.Replace(s, @"(?<!\w)N(?=\u0001)", "", I);
            if (Regex.IsMatch(s, @"^\s*CREATE\s+TABLE\b", I))
            {
                if (Regex.IsMatch(s, @"\bIDENTITY\b", I)) s = Regex.Replace(s, @"\bPRIMARY\s+KEY\b", "UNIQUE", I);
                s = Regex.Replace(s, @"\bint\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?\s*(NOT\s+NULL)?", "INTEGER PRIMARY KEY AUTOINCREMENT", I);
                s = Regex.Replace(s, @"\bmoney\b", "money REAL", I);
                s = Regex.Replace(s, @"\b(n?varchar|n?char|n?text)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE CE_NOCASE", I);
            }
            s = Regex.Replace(s, @"^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+CONSTRAINT\s+(\S+)\s+PRIMARY\s+KEY\s*(\([^)]*\))\s*$",
                "CREATE UNIQUE INDEX $2 ON $1 $3", I);
            s = NestJoins(s);
            return Regex.Replace(s, "\u0001(\\d+)\u0002", m => literals[int.Parse(m.Groups[1].Value)]);
        }

        /// <summary>
        /// Each ON closes the latest open JOIN. A JOIN whose right side holds another JOIN before
        /// its own ON gets that right side in parentheses.
        /// </summary>
        static string NestJoins(string s)
        {
            Stack<int[]> joins = new Stack<int[]>();   // {start of the right side, 1 when it nests a join}
            SortedDictionary<int, string> inserts = new SortedDictionary<int, string>();
            foreach (Match m in Regex.Matches(s, @"\b(CROSS\s+)?JOIN\b|\bON\b", I))
            {
                if (m.Groups[1].Success) continue;
                if (m.Value.Length > 2)
                {
                    if (joins.Count > 0) joins.Peek()[1] = 1;
                    joins.Push(new[] { m.Index + m.Length, 0 });
                }
                else if (joins.Count > 0)
                {
                    int[] join = joins.Pop();
                    if (join[1] == 0) continue;
                    inserts[join[0]] = " (";
                    inserts[m.Index] = ") ";
                }
            }
            List<int> at = new List<int>(inserts.Keys);
            for (int i = at.Count - 1; i >= 0; i--) s = s.Insert(at[i], inserts[at[i]]);
            return s;
        }

        /// <summary>The CLR type SQL CE gives a declared column type; null when there is none.</summary>
        internal static Type TypeOf(string declared)
        {
            string d = (declared ?? "").ToUpperInvariant();
            if (d.Length == 0) return null;
            if (d.Contains("CHAR") || d.Contains("TEXT")) return typeof(string);
            if (d.Contains("MONEY") || d.Contains("DECIMAL") || d.Contains("NUMERIC")) return typeof(decimal);
            if (d.Contains("DATE")) return typeof(DateTime);
            if (d.StartsWith("BIT")) return typeof(bool);
            if (d.Contains("INT")) return typeof(int);
            return null;
        }

        internal static string NameOf(Type t)
        {
            if (t == typeof(int)) return "int";
            if (t == typeof(long)) return "bigint";
            if (t == typeof(decimal)) return "money";
            if (t == typeof(bool)) return "bit";
            if (t == typeof(DateTime)) return "datetime";
            return "nvarchar";
        }

        /// <summary>One value, converted to the column's declared type; as stored when there is none.</summary>
        internal static object Read(SqliteDataReader r, int i, Type type)
        {
            if (r.IsDBNull(i)) return DBNull.Value;
            if (type == typeof(decimal))
            {
                try
                {
                    return Money(r.GetDecimal(i));
                }
                catch (FormatException)
                {
                    return Money(decimal.Parse(r.GetString(i), NumberStyles.Any, CultureInfo.CurrentCulture));
                }
            }
            if (type == typeof(DateTime)) return ParseDate(r.GetString(i));
            object v = r.GetValue(i);
            return type == null ? v : Convert.ChangeType(v, type, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Types a column without a declared type (an expression) from its values: whole numbers are
        /// int (bigint when too large), other numbers money, sortable date text datetime.
        /// </summary>
        internal static Type Settle(List<object[]> rows, int i)
        {
            bool real = false, text = false, big = false, dates = true, any = false;
            foreach (object[] row in rows)
            {
                object v = row[i];
                if (v is DBNull) continue;
                any = true;
                if (v is double) real = true;
                else if (v is long) big |= (long)v < int.MinValue || (long)v > int.MaxValue;
                else text = true;
                DateTime d;
                dates &= v is string && DateTime.TryParseExact((string)v, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
            }
            Type type = !any ? typeof(object) : dates ? typeof(DateTime) : text ? typeof(string)
                : real ? typeof(decimal) : big ? typeof(long) : typeof(int);
            foreach (object[] row in rows)
            {
                object v = row[i];
                if (v is DBNull || type == typeof(object)) continue;
                row[i] = type == typeof(DateTime) ? ParseDate((string)v)
                    : type == typeof(decimal) ? Money(Convert.ToDecimal(v, CultureInfo.InvariantCulture))
                    : Convert.ChangeType(v, type, CultureInfo.InvariantCulture);
            }
            return type;
        }

        /// <summary>SQL CE's money: four decimal places.</summary>
        static decimal Money(decimal d)
        {
            return decimal.Round(d, 4, MidpointRounding.AwayFromZero) + 0.0000m;
        }

        /// <summary>Dates are stored as DateFormat; text the app wrote itself is read as SQL CE reads a date literal (month/day/year), else in its culture.</summary>
        static object ParseDate(string s)
        {
            DateTime d;
            if (DateTime.TryParseExact(s, new[] { DateFormat, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "M/d/yyyy H:mm:ss", "M/d/yyyy" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)
                || DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out d))
                return d;
            return s;
        }

        /// <summary>Upper case with the four Turkish i letters made one.</summary>
        internal static string Fold(string s)
        {
            return s.Replace('ı', 'I').Replace('i', 'I').Replace('İ', 'I').ToUpperInvariant();
        }
    }

    /// <summary>Case-insensitive text order; equal text ignoring case and trailing blanks compares equal.</summary>
    [SqliteFunction(Name = "CE_NOCASE", FuncType = FunctionType.Collation)]
    sealed class CeNoCase : SqliteFunction
    {
        static readonly CompareInfo turkish = CultureInfo.GetCultureInfo("tr-TR").CompareInfo;

        public override int Compare(string param1, string param2)
        {
            string a = CeSql.Fold(param1.TrimEnd(' ')), b = CeSql.Fold(param2.TrimEnd(' '));
            int c = turkish.Compare(a, b);
            return c != 0 ? c : string.CompareOrdinal(a, b);
        }
    }

    /// <summary>value LIKE pattern with % and _, without case (SQLite's own LIKE folds ASCII only).</summary>
    [SqliteFunction(Name = "LIKE", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class CeLike : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            string pattern = Regex.Escape(CeSql.Fold(Convert.ToString(args[0], CultureInfo.InvariantCulture)));
            pattern = "^" + pattern.Replace("%", ".*").Replace("_", ".") + "$";
            return Regex.IsMatch(CeSql.Fold(Convert.ToString(args[1], CultureInfo.InvariantCulture)), pattern, RegexOptions.Singleline) ? 1 : 0;
        }
    }
}
