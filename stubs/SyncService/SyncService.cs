// SyncService: a stand-in for the back-office web service that the handheld's
// TORRIFEN.Functions.TorrifenService.WebService proxy calls (SOAP 1.1, namespace WGTONLINE,
// http://localhost:5370/WebService.asmx). It implements only the methods the handheld's
// Synchronizer calls: Online, DownloadData, DownloadDataNoSplit, ListFiles, DownloadFile,
// SaveInvoiceHeader and SaveStockMovement. The back-office data is a SQLite database made from
// data.sql; the T-SQL that the handheld sends is translated to SQLite and run as it is.
//
// Row format (the same text is at the top of TORRIFEN.Functions.Synchronizer):
// - DownloadData returns one string per result row: the fields joined by a tab. In a field a
//   backslash is written \\, a tab \t, a line feed \n, a carriage return \r; NULL is \N. Numbers
//   use '.' as decimal separator, dates are yyyy-MM-dd HH:mm:ss, booleans 1 or 0.
// - DownloadDataNoSplit returns the first column of each row as plain text ("" for NULL).
// - SaveInvoiceHeader takes one document per call: headerLines[0] holds the INVOICE_HEADER fields
//   in HeaderColumns order, each detail line the fields of one INVOICE_DETAILS row (DetailColumns)
//   or, for a collection or payment (DOCUMENT_TYPE 30, 31), of one RECEIVING row
//   (ReceivingColumns). It returns the new header's ID.
// - SaveStockMovement takes STOCK_MOVEMENT rows (MovementColumns order).
// Every upload row is stored with SENT_FLAG = 1 and SAVED_FLAG = 0, as the back office expects.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using Mono.Data.Sqlite;

namespace SyncService
{
    public class SyncServer : IDisposable
    {
        const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        const string ServiceNs = "WGTONLINE";
        static readonly string[] HeaderColumns = { "TERMINAL_ID", "DOCUMENT_TYPE", "INVOICE_SERIES", "INVOICE_NUMBER",
            "CUSTOMER_CODE", "DOCUMENT_DATE", "SUBTOTAL", "VAT_TOTAL", "DISCOUNT_TOTAL", "GENERAL_TOTAL", "STORE_CODE",
            "RESPONSIBILITY_CODE", "EXPLANATION", "BELGE_NO", "PRINTED", "ADRES_NO" };
        static readonly string[] DetailColumns = { "LINE_NUMBER", "PROMO_ID", "PRODUCT_CODE", "AMOUNT", "PRICE",
            "DISCOUNT_RATE_1", "DISCOUNT_RATE_2", "DISCOUNT_RATE_3", "DISCOUNT_RATE_4", "DISCOUNT_RATE_5", "VAT_RATE",
            "DISCOUNT_TOTAL", "LINE_TOTAL", "LINE_NET_TOTAL", "CURRENCY", "CURRENCY_RATE", "TEVKIFAT_TURU", "TEVKIFAT_TUTARI" };
        static readonly string[] ReceivingColumns = { "DOCUMENT_TYPE", "CARD_NO", "DRAFT_TYPE", "BANK", "BRANCH",
            "DRAW_DATE", "DRAWER", "DRAFT_NO", "ACCOUNT_CODE", "TOTAL" };
        static readonly string[] MovementColumns = { "TERMINAL_ID", "DOCUMENT_TYPE", "DOCUMENT_SERIAL", "DOCUMENT_NUMBER",
            "LINE_NUMBER", "PRODUCT_CODE", "AMOUNT", "PRICE", "CUSTOMER_CODE", "STORE_ID", "LOADING_STORE", "DOCUMENT_DATE",
            "ISKONTO1", "ISKONTO2", "ISKONTO3", "ISKONTO4", "ISKONTO5", "VAT_RATE", "ADRES_NO" };

        internal static SqliteConnection Db;
        static bool registered;
        readonly HttpListener listener = new HttpListener();
        readonly string files;
        readonly Thread thread;
        readonly TdsServer tds;

        /// <summary>
        /// Opens (or makes from data.sql) folder/server.db, serves folder/files, and listens on
        /// http://localhost:port/, and with a tdsPort for SQL Server's TDS on 127.0.0.1:tdsPort,
        /// until disposed.
        /// </summary>
        public SyncServer(int port, string folder, int tdsPort = 0)
        {
            Directory.CreateDirectory(folder);
            files = Path.Combine(folder, "files");
            Directory.CreateDirectory(files);
            string dbFile = Path.Combine(folder, "server.db");
            bool fresh = !File.Exists(dbFile);
            if (!registered)
            {
                // Opening a connection first lets Mono.Data.Sqlite collect the functions of the
                // assemblies already loaded (the SQL CE stand-in's) before these are added.
                new SqliteConnection("Data Source=:memory:").Open();
                foreach (Type t in typeof(SyncServer).Assembly.GetTypes())
                    if (t.IsSubclassOf(typeof(SqliteFunction))) SqliteFunction.RegisterFunction(t);
                registered = true;
            }
            Db = new SqliteConnection("Data Source=" + dbFile);
            Db.Open();
            if (fresh)
            {
                string script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.sql");
                using (SqliteCommand cmd = new SqliteCommand(File.ReadAllText(script, Encoding.UTF8), Db)) cmd.ExecuteNonQuery();
            }
            listener.Prefixes.Add("http://localhost:" + port + "/");
            listener.Start();
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
            if (tdsPort > 0) tds = new TdsServer(tdsPort);
        }

        public void Dispose()
        {
            if (tds != null) tds.Dispose();
            listener.Close();
            thread.Join(2000);
            Db.Close();
        }

        void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }
                using (HttpListenerResponse res = ctx.Response)
                {
                    string body;
                    try { lock (Db) body = Envelope(Handle(ctx.Request)); }
                    catch (Exception ex)
                    {
                        res.StatusCode = 500;
                        body = Envelope("<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" +
                            SecurityElement(ex.InnerException != null ? ex.InnerException.Message : ex.Message) + "</faultstring></soap:Fault>");
                    }
                    byte[] bytes = Encoding.UTF8.GetBytes(body);
                    res.ContentType = "text/xml; charset=utf-8";
                    // Each answer closes its connection, so no client keeps one that a server
                    // stopped since then (the tests start one on the same port after another).
                    res.KeepAlive = false;
                    res.ContentLength64 = bytes.Length;
                    res.OutputStream.Write(bytes, 0, bytes.Length);
                }
            }
        }

        static string SecurityElement(string text)
        {
            return System.Security.SecurityElement.Escape(text ?? "");
        }

        static string Envelope(string content)
        {
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + SoapNs +
                "\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\"><soap:Body>" +
                content + "</soap:Body></soap:Envelope>";
        }

        /// <summary>
        /// Reads the method element inside soap:Body, runs it, and returns its response element.
        /// </summary>
        string Handle(HttpListenerRequest req)
        {
            XmlDocument doc = new XmlDocument();
            using (Stream s = req.InputStream) doc.Load(s);
            XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("soap", SoapNs);
            XmlElement call = null;
            foreach (XmlNode n in doc.SelectSingleNode("/soap:Envelope/soap:Body", ns).ChildNodes)
                if (n is XmlElement) { call = (XmlElement)n; break; }
            string method = call.LocalName;
            string result;
            switch (method)
            {
                case "Online": result = "true"; break;
                case "DownloadData": result = Strings(DownloadData(Text(call, "sql"), true)); break;
                case "DownloadDataNoSplit": result = Strings(DownloadData(Text(call, "sql"), false)); break;
                case "ListFiles":
                    List<string> names = new List<string>();
                    foreach (string f in Directory.GetFiles(files)) names.Add(Path.GetFileName(f));
                    result = Strings(names.ToArray());
                    break;
                case "DownloadFile":
                    result = Convert.ToBase64String(File.ReadAllBytes(Path.Combine(files, Path.GetFileName(Text(call, "filename")))));
                    break;
                case "SaveInvoiceHeader": result = SaveInvoiceHeader(Array(call, "detailLines"), Array(call, "headerLines")).ToString(); break;
                case "SaveStockMovement": SaveRows("STOCK_MOVEMENT", MovementColumns, Array(call, "detailLines"), null, null); result = null; break;
                default: throw new InvalidOperationException("Bilinmeyen metot: " + method);
            }
            return "<" + method + "Response xmlns=\"" + ServiceNs + "\">" +
                (result == null ? "" : "<" + method + "Result>" + result + "</" + method + "Result>") + "</" + method + "Response>";
        }

        static XmlElement Child(XmlElement call, string name)
        {
            foreach (XmlNode n in call.ChildNodes)
                if (n is XmlElement && n.LocalName == name) return (XmlElement)n;
            return null;
        }

        static string Text(XmlElement call, string name)
        {
            XmlElement e = Child(call, name);
            return e == null ? null : e.InnerText;
        }

        static string[] Array(XmlElement call, string name)
        {
            List<string> list = new List<string>();
            XmlElement e = Child(call, name);
            if (e != null)
                foreach (XmlNode n in e.ChildNodes)
                    if (n is XmlElement) list.Add(n.InnerText);
            return list.ToArray();
        }

        static string Strings(string[] values)
        {
            StringBuilder sb = new StringBuilder();
            foreach (string v in values) sb.Append("<string>").Append(SecurityElement(v)).Append("</string>");
            return sb.ToString();
        }

        static string[] DownloadData(string sql, bool split)
        {
            List<string> rows = new List<string>();
            using (SqliteCommand cmd = new SqliteCommand(Translate(sql), Db))
            using (SqliteDataReader rd = cmd.ExecuteReader())
                while (rd.Read())
                {
                    if (!split) { rows.Add(rd.IsDBNull(0) ? "" : Format(rd.GetValue(0))); continue; }
                    string[] fields = new string[rd.FieldCount];
                    for (int i = 0; i < fields.Length; i++) fields[i] = rd.IsDBNull(i) ? "\\N" : Escape(Format(rd.GetValue(i)));
                    rows.Add(string.Join("\t", fields));
                }
            return rows.ToArray();
        }

        static string Format(object value)
        {
            if (value is DateTime) return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (value is bool) return (bool)value ? "1" : "0";
            if (value is byte[]) return Convert.ToBase64String((byte[])value);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        static string Escape(string field)
        {
            return field.Replace("\\", "\\\\").Replace("\t", "\\t").Replace("\n", "\\n").Replace("\r", "\\r");
        }

        static string[] Split(string line)
        {
            string[] fields = line.Split('\t');
            for (int i = 0; i < fields.Length; i++)
            {
                if (fields[i] == "\\N") { fields[i] = null; continue; }
                StringBuilder sb = new StringBuilder();
                for (int j = 0; j < fields[i].Length; j++)
                {
                    char c = fields[i][j];
                    if (c == '\\' && j + 1 < fields[i].Length)
                    {
                        char e = fields[i][++j];
                        c = e == 't' ? '\t' : e == 'n' ? '\n' : e == 'r' ? '\r' : e;
                    }
                    sb.Append(c);
                }
                fields[i] = sb.ToString();
            }
            return fields;
        }

        static long SaveInvoiceHeader(string[] detailLines, string[] headerLines)
        {
            if (headerLines.Length != 1) throw new ArgumentException("SaveInvoiceHeader takes one header per call.");
            using (SqliteTransaction trn = Db.BeginTransaction())
            {
                long id = SaveRows("INVOICE_HEADER", HeaderColumns, headerLines, null, trn);
                int type = int.Parse(Split(headerLines[0])[1], CultureInfo.InvariantCulture);
                if (type == 30 || type == 31) SaveRows("RECEIVING", ReceivingColumns, detailLines, id, trn);
                else SaveRows("INVOICE_DETAILS", DetailColumns, detailLines, id, trn);
                trn.Commit();
                return id;
            }
        }

        /// <summary>
        /// Inserts one row per line; with headerId the rows are a document's lines, otherwise
        /// they are stored as sent and not yet saved. Returns the last row's ID.
        /// </summary>
        static long SaveRows(string table, string[] columns, string[] lines, long? headerId, SqliteTransaction outer)
        {
            SqliteTransaction trn = outer ?? Db.BeginTransaction();
            string extra = headerId.HasValue ? ", HEADER_ID" : ", SENT_FLAG, SAVED_FLAG, CREATE_DATE";
            string extraValues = headerId.HasValue ? ", " + headerId.Value : ", 1, 0, datetime('now', 'localtime')";
            string sql = "INSERT INTO " + table + " (" + string.Join(", ", columns) + extra + ") VALUES (@p" +
                string.Join(", @p", Numbers(columns.Length)) + extraValues + ")";
            foreach (string line in lines)
            {
                string[] fields = Split(line);
                if (fields.Length != columns.Length)
                    throw new ArgumentException(table + " satırı " + columns.Length + " alan beklerken " + fields.Length + " alan içeriyor.");
                using (SqliteCommand cmd = new SqliteCommand(sql, Db, trn))
                {
                    for (int i = 0; i < fields.Length; i++) cmd.Parameters.AddWithValue("@p" + i, (object)fields[i] ?? DBNull.Value);
                    cmd.ExecuteNonQuery();
                }
            }
            long id;
            using (SqliteCommand cmd = new SqliteCommand("SELECT last_insert_rowid()", Db, trn)) id = (long)cmd.ExecuteScalar();
            if (outer == null) trn.Commit();
            return id;
        }

        static string[] Numbers(int count)
        {
            string[] n = new string[count];
            for (int i = 0; i < count; i++) n[i] = i.ToString(CultureInfo.InvariantCulture);
            return n;
        }

        /// <summary>
        /// Rewrites the T-SQL forms that the handheld's queries use and SQLite lacks: WITH (NOLOCK),
        /// three-part names and dbo., CONVERT(DATETIME, 'yyyy.MM.dd', 102), ISNULL, CAST(… AS
        /// decimal(p,s)) (rounded to s places, as SQL Server does), the table function
        /// fn_WinSat_CariFoy, LIMIT as a column name, N'…', string + and TOP n; and those of the
        /// back office's (001 Speedy): GETDATE(), CAST(… AS date) and a date literal 'yyyy-M-d' that
        /// is not zero-padded (MikroSql's @Tarih).
        /// </summary>
        public static string Translate(string sql)
        {
            RegexOptions ic = RegexOptions.IgnoreCase;
            sql = Regex.Replace(sql, @"\s*WITH\s*\(\s*NOLOCK\s*\)", " ", ic);
            sql = Regex.Replace(sql, @"\b\w+\.dbo\.", "", ic);
            sql = Regex.Replace(sql, @"\bdbo\.", "", ic);
            sql = Regex.Replace(sql, @"CONVERT\s*\(\s*DATETIME\s*,\s*'([^']*)'\s*,\s*102\s*\)", m => "'" + m.Groups[1].Value.Replace('.', '-') + "'", ic);
            sql = Regex.Replace(sql, @"\bISNULL\s*\(", "IFNULL(", ic);
            sql = Regex.Replace(sql, @"\bGETDATE\s*\(\s*\)", "datetime('now', 'localtime')", ic);
            sql = Regex.Replace(sql, @"'(\d{4})-(\d{1,2})-(\d{1,2})'", m => "'" + m.Groups[1].Value + "-" +
                m.Groups[2].Value.PadLeft(2, '0') + "-" + m.Groups[3].Value.PadLeft(2, '0') + "'");
            Match cast;
            for (int from = 0; (cast = Regex.Match(sql.Substring(from), @"\bCAST\s*\(", ic)).Success; from += cast.Index + 1)
            {
                int start = from + cast.Index + cast.Length, end = Closing(sql, start);
                Match date = Regex.Match(sql.Substring(start, end - start), @"^(.*)\s+AS\s+date\s*$", ic | RegexOptions.Singleline);
                if (date.Success && end < sql.Length) sql = sql.Substring(0, from + cast.Index) + "date(" + date.Groups[1].Value + ")" + sql.Substring(end + 1);
            }
            sql = Regex.Replace(sql, @"\bCAST\s*\(((?:[^()']|'[^']*'|\((?<d>)|\)(?<-d>))*?)(?(d)(?!))\s+AS\s+decimal\s*\(\s*\d+\s*,\s*(\d+)\s*\)\s*\)", "ROUND($1, $2)", ic);
            sql = Regex.Replace(sql, @"\bfn_WinSat_CariFoy\s*\(\s*'(\d{4})(\d\d)(\d\d)'\s*,\s*'(\d{4})(\d\d)(\d\d)'\s*\)",
                "(SELECT * FROM CARI_FOY WHERE tarih >= '$1-$2-$3' AND tarih < date('$4-$5-$6', '+1 day'))", ic);
            sql = Regex.Replace(sql, @"\bLIMIT\b", "\"LIMIT\"", ic);
            sql = Literals(sql);
            Match top;
            while ((top = Regex.Match(sql, @"\bSELECT\s+TOP\s+(\d+)\s", ic)).Success)
            {
                int end = Closing(sql, top.Index + top.Length);
                sql = sql.Substring(0, top.Index) + "SELECT " + sql.Substring(top.Index + top.Length, end - top.Index - top.Length) +
                    " LIMIT " + top.Groups[1].Value + sql.Substring(end);
            }
            return sql;
        }

        /// <summary>
        /// Where the parenthesis open before start closes (outside quotes), or the end of the text.
        /// </summary>
        static int Closing(string sql, int start)
        {
            int depth = 0, end = start;
            for (bool quoted = false; end < sql.Length; end++)
            {
                char c = sql[end];
                if (c == '\'') quoted = !quoted;
                else if (!quoted && c == '(') depth++;
                else if (!quoted && c == ')' && depth-- == 0) break;
            }
            return end;
        }

        /// <summary>
        /// Drops the N of N'…' and turns a + next to a string literal into ||.
        /// </summary>
        static string Literals(string sql)
        {
            StringBuilder sb = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'') quoted = !quoted;
                else if (!quoted && (c == 'N' || c == 'n') && i + 1 < sql.Length && sql[i + 1] == '\'' &&
                    (i == 0 || !(char.IsLetterOrDigit(sql[i - 1]) || sql[i - 1] == '_'))) continue;
                else if (!quoted && c == '+')
                {
                    string before = sb.ToString().TrimEnd(), after = sql.Substring(i + 1).TrimStart();
                    if (before.EndsWith("'") || after.StartsWith("'") || after.StartsWith("N'"))
                    {
                        sb.Append("||");
                        continue;
                    }
                }
                sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>
        /// One value from a query on the server database, for the dbo. functions below.
        /// </summary>
        internal static object Scalar(string sql, params object[] args)
        {
            using (SqliteCommand cmd = new SqliteCommand(sql, Db))
            {
                for (int i = 0; i < args.Length; i++) cmd.Parameters.AddWithValue("@" + i, args[i]);
                object v = cmd.ExecuteScalar();
                return v ?? DBNull.Value;
            }
        }
    }

    [SqliteFunction(Name = "fn_VergiYuzde", Arguments = 1, FuncType = FunctionType.Scalar)]
    class VergiYuzde : SqliteFunction
    {
        public override object Invoke(object[] a) { return SyncServer.Scalar("SELECT vrg_yuzde FROM VERGI_ORANLARI WHERE vrg_no = @0", a[0]); }
    }

    [SqliteFunction(Name = "fn_VergiIsim", Arguments = 1, FuncType = FunctionType.Scalar)]
    class VergiIsim : SqliteFunction
    {
        public override object Invoke(object[] a) { return SyncServer.Scalar("SELECT vrg_isim FROM VERGI_ORANLARI WHERE vrg_no = @0", a[0]); }
    }

    /// <summary>
    /// Price of a stock in a price list: the depot's own row if there is one, else depot 0.
    /// </summary>
    [SqliteFunction(Name = "fn_StokSatisFiyati", Arguments = 3, FuncType = FunctionType.Scalar)]
    class StokSatisFiyati : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            object v = SyncServer.Scalar("SELECT sfiyat_fiyati FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @0 AND sfiyat_listesirano = @1 " +
                "AND sfiyat_deposirano IN (0, @2) ORDER BY sfiyat_deposirano DESC LIMIT 1", a[0], a[1], a[2]);
            return v == DBNull.Value ? (object)0.0 : v;
        }
    }

    [SqliteFunction(Name = "fn_StokFiyatDovizCinsi", Arguments = 3, FuncType = FunctionType.Scalar)]
    class StokFiyatDovizCinsi : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            object v = SyncServer.Scalar("SELECT sfiyat_doviz FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @0 AND sfiyat_listesirano = @1 " +
                "AND sfiyat_deposirano IN (0, @2) ORDER BY sfiyat_deposirano DESC LIMIT 1", a[0], a[1], a[2]);
            return v == DBNull.Value ? (object)0L : v;
        }
    }

    [SqliteFunction(Name = "fn_DovizSembolu", Arguments = 1, FuncType = FunctionType.Scalar)]
    class DovizSembolu : SqliteFunction
    {
        public override object Invoke(object[] a) { return SyncServer.Scalar("SELECT dov_sembol FROM DOVIZ_TANIMLARI WHERE dov_no = @0", a[0]); }
    }

    /// <summary>
    /// Unit price of the stock's latest purchase (sth_tip 0, not a return).
    /// </summary>
    [SqliteFunction(Name = "fn_SonNetAlisFiyati", Arguments = 1, FuncType = FunctionType.Scalar)]
    class SonNetAlisFiyati : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            object v = SyncServer.Scalar("SELECT sth_tutar / sth_miktar FROM STOK_HAREKETLERI WHERE sth_stok_kod = @0 AND sth_tip = 0 AND sth_normal_iade = 0 AND sth_miktar <> 0 " +
                "ORDER BY sth_tarih DESC LIMIT 1", a[0]);
            return v == DBNull.Value ? (object)0.0 : v;
        }
    }

    /// <summary>
    /// Quantity in a depot up to a date: what came in to it less what went out of it. A line in
    /// (sth_tip 0) or out (1) names its depot as both, as the back office writes it; a transfer (2)
    /// goes out of one and into the other.
    /// </summary>
    [SqliteFunction(Name = "fn_DepodakiMiktar", Arguments = 3, FuncType = FunctionType.Scalar)]
    class DepodakiMiktar : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            return SyncServer.Scalar("SELECT IFNULL(SUM(CASE WHEN sth_giris_depo_no = @1 AND sth_tip <> 1 THEN sth_miktar ELSE 0 END) - " +
                "SUM(CASE WHEN sth_cikis_depo_no = @1 AND sth_tip <> 0 THEN sth_miktar ELSE 0 END), 0) FROM STOK_HAREKETLERI WHERE sth_stok_kod = @0 AND sth_tarih <= @2",
                a[0], a[1], a[2]);
        }
    }

    /// <summary>
    /// Quantity on hand over all depots: purchases less sales.
    /// </summary>
    [SqliteFunction(Name = "fn_EldekiMiktar", Arguments = 1, FuncType = FunctionType.Scalar)]
    class EldekiMiktar : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            return SyncServer.Scalar("SELECT IFNULL(SUM(CASE sth_tip WHEN 0 THEN sth_miktar WHEN 1 THEN -sth_miktar ELSE 0 END), 0) " +
                "FROM STOK_HAREKETLERI WHERE sth_stok_kod = @0", a[0]);
        }
    }

    /// <summary>
    /// A customer's balance: debits less credits.
    /// </summary>
    [SqliteFunction(Name = "fn_WinSatCariBakiye", Arguments = 1, FuncType = FunctionType.Scalar)]
    class WinSatCariBakiye : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            return SyncServer.Scalar("SELECT IFNULL(SUM(CASE cha_tip WHEN 0 THEN cha_meblag ELSE -cha_meblag END), 0) " +
                "FROM CARI_HESAP_HAREKETLERI WHERE cha_kod = @0", a[0]);
        }
    }

    /// <summary>
    /// The customer's special price for a stock in the given depot (or in every depot, 0).
    /// </summary>
    [SqliteFunction(Name = "fn_winsat_satis_sarti_fiyati", Arguments = 4, FuncType = FunctionType.Scalar)]
    class SatisSartiFiyati : SqliteFunction
    {
        public override object Invoke(object[] a)
        {
            return SyncServer.Scalar("SELECT sat_brut_fiyat FROM SATIS_SARTLARI WHERE sat_cari_kod = @0 AND sat_stok_kod = @1 " +
                "AND sat_depo_no IN (0, @2) ORDER BY sat_depo_no DESC LIMIT 1", a[0], a[1], a[2]);
        }
    }

    static class Program
    {
        /// <summary>
        /// SyncService.exe [port] [folder] [tdsPort]: port 5370 and the program's folder by default,
        /// and no TDS listener without a tdsPort.
        /// </summary>
        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 5370;
            string folder = args.Length > 1 ? args[1] : AppDomain.CurrentDomain.BaseDirectory;
            int tdsPort = args.Length > 2 ? int.Parse(args[2]) : 0;
            using (new SyncServer(port, folder, tdsPort))
            {
                Console.WriteLine("SyncService: http://localhost:{0}/WebService.asmx, data in {1}. Enter stops it.", port, Path.GetFullPath(folder));
                if (tdsPort > 0) Console.WriteLine("SQL Server (TDS): Data Source=127.0.0.1,{0}", tdsPort);
                if (Console.ReadLine() == null) Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
