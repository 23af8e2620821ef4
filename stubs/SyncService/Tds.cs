// Tds: the SQL Server side of the stand-in, for the back office (001 Speedy's DataLayer over Mono's
// System.Data.SqlClient). It answers TDS 7.4 on a loopback port with only what those jobs send:
// PRELOGIN (no encryption), LOGIN7, SQL batches, sp_executesql RPCs, the transaction manager's
// BEGIN/COMMIT/ROLLBACK and attention. The SQL goes through SyncServer.Translate and runs on the
// same SQLite database as the SOAP service, so what a handheld uploads is what the back office
// reads. Result columns are typed from SQLite's values (a whole number int, or bigint when it does
// not fit; a real float; decimal, datetime and bit as the driver returns them; a text of date form
// in a computed column datetime; other text nvarchar). A failed statement is sent back as an
// ERROR token, which SqlClient raises as SqlException.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Mono.Data.Sqlite;

namespace SyncService
{
    /// <summary>
    /// Listens on the loopback port and hands each accepted client to a TdsSession on its own
    /// background thread; Dispose stops the listener, which makes the blocking accept throw and
    /// ends the loop. A session reads one request at a time, put together from its packets, answers
    /// it in full through Answer and a Writer, and splits the answer into packets of the size
    /// agreed at login before it reads the next request. Every session runs its statements on the
    /// one shared SyncServer.Db connection, locked per statement, and draws transaction descriptors
    /// from one static counter.
    /// </summary>
    public class TdsServer : IDisposable
    {
        readonly TcpListener listener;
        readonly Thread thread;

        public TdsServer(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            thread = new Thread(Accept) { IsBackground = true };
            thread.Start();
        }

        public void Dispose()
        {
            listener.Stop();
            thread.Join(2000);
        }

        void Accept()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                new Thread(new TdsSession(client).Run) { IsBackground = true }.Start();
            }
        }
    }

    /// <summary>
    /// One client connection: reads a request message, answers it with one tabular result message.
    /// </summary>
    class TdsSession
    {
        const byte Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF;
        const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttention = 0x20;
        const ushort CmdSelect = 0xC1, CmdChange = 0xC3;
        // Turkish, case-insensitive: the collation of every text column and of the varchar
        // parameters that SqlClient sends.
        static readonly byte[] Collation = { 0x1F, 0x04, 0xD0, 0x00, 0x00 };
        static readonly DateTime Epoch = new DateTime(1900, 1, 1);
        static long lastTransaction;

        readonly TcpClient client;
        readonly Stream stream;
        int packetSize = 4096;
        long transaction;

        public TdsSession(TcpClient client)
        {
            this.client = client;
            stream = client.GetStream();
        }

        public void Run()
        {
            try
            {
                byte type;
                byte[] message;
                while ((message = Receive(out type)) != null) Send(Answer(type, new Reader(message)));
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                if (transaction != 0) EndTransaction("ROLLBACK");
                client.Close();
            }
        }

        /// <summary>
        /// One request message, put together from its packets; null when the client has gone.
        /// </summary>
        byte[] Receive(out byte type)
        {
            MemoryStream message = new MemoryStream();
            byte[] header = new byte[8];
            type = 0;
            while (true)
            {
                if (!Fill(header)) return null;
                type = header[0];
                // RESETCONNECTION: a pooled connection taken again starts with no transaction.
                if ((header[1] & 0x08) != 0 && transaction != 0) EndTransaction("ROLLBACK");
                byte[] body = new byte[(header[2] << 8 | header[3]) - 8];
                if (!Fill(body)) return null;
                message.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return message.ToArray();
            }
        }

        bool Fill(byte[] buffer)
        {
            for (int read = 0, n; read < buffer.Length; read += n)
                if ((n = stream.Read(buffer, read, buffer.Length - read)) == 0) return false;
            return true;
        }

        void Send(byte[] message)
        {
            int chunk = packetSize - 8;
            byte id = 1;
            for (int offset = 0; offset == 0 || offset < message.Length; offset += chunk)
            {
                int length = Math.Min(chunk, message.Length - offset);
                bool last = offset + length >= message.Length;
                byte[] packet = new byte[length + 8];
                packet[0] = 0x04;
                packet[1] = (byte)(last ? 0x01 : 0x00);
                packet[2] = (byte)(packet.Length >> 8);
                packet[3] = (byte)packet.Length;
                packet[5] = 0x33;
                packet[6] = id++;
                Buffer.BlockCopy(message, offset, packet, 8, length);
                stream.Write(packet, 0, packet.Length);
            }
        }

        byte[] Answer(byte type, Reader request)
        {
            Writer w = new Writer();
            switch (type)
            {
                case 0x12: PreLogin(w); break;
                case 0x10: Login(request, w); break;
                case 0x01:
                    request.SkipHeaders();
                    Execute(request.Chars(request.Left / 2), new Dictionary<string, object>(), w, false);
                    break;
                case 0x03: Rpc(request, w); break;
                case 0x0E: TransactionManager(request, w); break;
                // Each request is answered in full before the next one is read, so nothing is
                // still running when attention arrives; it is only acknowledged, whereas SQL
                // Server first cancels the batch that is executing.
                case 0x06: w.Done(Done, DoneAttention, 0, 0); break;
                default: w.Error("TDS paket tipi desteklenmiyor: " + type); w.Done(Done, DoneError, 0, 0); break;
            }
            return w.ToArray();
        }

        /// <summary>
        /// The PRELOGIN answer: a server version and no encryption (ENCRYPT_NOT_SUP), so the login
        /// and everything after it go in plain packets.
        /// </summary>
        static void PreLogin(Writer w)
        {
            byte[][] options = { new byte[] { 11, 0, 0, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int offset = options.Length * 5 + 1;
            for (int i = 0; i < options.Length; i++)
            {
                w.Byte((byte)i);
                w.BigEndian(offset);
                w.BigEndian(options[i].Length);
                offset += options[i].Length;
            }
            w.Byte(0xFF);
            foreach (byte[] o in options) w.Bytes(o);
        }

        /// <summary>
        /// Takes any SQL login: the database it names (else master), its packet size, then
        /// LOGINACK for TDS 7.4.
        /// </summary>
        void Login(Reader request, Writer w)
        {
            packetSize = Math.Max(512, Math.Min(32767, request.Int(8)));
            // The database name is only echoed back in the ENVCHANGE, and every statement runs on
            // the same SQLite connection whatever it names; SQL Server fails the login when the
            // named database does not exist.
            string database = request.Text(68) == "" ? "master" : request.Text(68);
            w.EnvChange(1, database, "master");
            w.Byte(0xE3);
            w.Short(3 + Collation.Length);
            w.Byte(7);
            w.Byte((byte)Collation.Length);
            w.Bytes(Collation);
            w.Byte(0);
            Writer ack = new Writer();
            ack.Byte(1);
            ack.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            ack.ShortText("Microsoft SQL Server");
            ack.Bytes(new byte[] { 11, 0, 0, 0 });
            w.Byte(0xAD);
            w.Short(ack.Length);
            w.Bytes(ack.ToArray());
            w.EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
            w.Done(Done, 0, 0, 0);
        }

        /// <summary>
        /// sp_executesql (by its number 10 or by name): the statement, its declarations, then the
        /// values of its @ parameters.
        /// </summary>
        void Rpc(Reader request, Writer w)
        {
            request.SkipHeaders();
            int nameLength = request.UShort();
            string procedure = nameLength == 0xFFFF ? (request.UShort() == 10 ? "sp_executesql" : "") : request.Chars(nameLength);
            request.UShort();
            List<KeyValuePair<string, object>> values = new List<KeyValuePair<string, object>>();
            while (request.Left > 0)
            {
                string name = request.Chars(request.Byte());
                request.Byte();
                values.Add(new KeyValuePair<string, object>(name, request.Value()));
            }
            if (!procedure.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                w.Error("Saklı yordam bulunamadı: " + procedure);
                w.Done(DoneProc, DoneError, 0, 0);
                return;
            }
            Dictionary<string, object> prms = new Dictionary<string, object>();
            for (int i = 2; i < values.Count; i++) prms[values[i].Key] = values[i].Value;
            Execute((string)values[0].Value, prms, w, true);
        }

        /// <summary>
        /// BEGIN, COMMIT and ROLLBACK of SqlConnection.BeginTransaction, on the one SQLite
        /// connection; the descriptor goes back in an ENVCHANGE.
        /// </summary>
        void TransactionManager(Reader request, Writer w)
        {
            request.SkipHeaders();
            int kind = request.UShort();
            try
            {
                if (kind == 5)
                {
                    // SQLite holds a transaction per connection, and all sessions share this one,
                    // so statements from other sessions between this BEGIN and its COMMIT or
                    // ROLLBACK run inside it, and a second session's BEGIN fails while it is open;
                    // in SQL Server each connection has its own transaction.
                    lock (SyncServer.Db) Run("BEGIN");
                    transaction = Interlocked.Increment(ref lastTransaction);
                    w.EnvChange(8, BitConverter.GetBytes(transaction), new byte[0]);
                }
                else if (kind == 7 || kind == 8)
                {
                    long ended = transaction;
                    EndTransaction(kind == 7 ? "COMMIT" : "ROLLBACK");
                    w.EnvChange((byte)(kind == 7 ? 9 : 10), new byte[0], BitConverter.GetBytes(ended));
                }
                else throw new NotSupportedException("TM isteği desteklenmiyor: " + kind);
                w.Done(Done, 0, 0, 0);
            }
            catch (Exception ex)
            {
                w.Error(ex.Message);
                w.Done(Done, DoneError, 0, 0);
            }
        }

        void EndTransaction(string sql)
        {
            transaction = 0;
            lock (SyncServer.Db) Run(sql);
        }

        static void Run(string sql)
        {
            using (SqliteCommand cmd = new SqliteCommand(sql, SyncServer.Db)) cmd.ExecuteNonQuery();
        }

        /// <summary>
        /// Runs the translated statements: each result set with its rows and row count, then the
        /// rows changed; in an RPC the return status and DONEPROC end it.
        /// </summary>
        static void Execute(string sql, Dictionary<string, object> prms, Writer w, bool rpc)
        {
            byte inner = rpc ? DoneInProc : Done;
            try
            {
                lock (SyncServer.Db)
                    using (SqliteCommand cmd = new SqliteCommand(SyncServer.Translate(sql), SyncServer.Db))
                    {
                        foreach (KeyValuePair<string, object> p in prms) cmd.Parameters.AddWithValue(p.Key, p.Value ?? DBNull.Value);
                        using (SqliteDataReader rd = cmd.ExecuteReader())
                        {
                            do
                                if (rd.FieldCount > 0) w.Done(inner, DoneMore | DoneCount, CmdSelect, Result(rd, w));
                            while (rd.NextResult());
                            w.Done(inner, (ushort)((rpc ? DoneMore : 0) | (rd.RecordsAffected >= 0 ? DoneCount : 0)), CmdChange,
                                Math.Max(0, rd.RecordsAffected));
                        }
                    }
            }
            catch (Exception ex)
            {
                w.Error(ex.Message);
                w.Done(inner, (ushort)((rpc ? DoneMore : 0) | DoneError), 0, 0);
            }
            if (!rpc) return;
            w.Byte(0x79);
            w.Int(0);
            w.Done(DoneProc, 0, 0, 0);
        }

        enum Kind { Bit, Int, BigInt, Float, Decimal, DateTime, Text }

        static readonly Regex DateForm = new Regex(@"^\d{4}-\d\d-\d\d( \d\d:\d\d(:\d\d(\.\d+)?)?)?$");

        /// <summary>
        /// Reads the result set whole, types each column from its values, and writes COLMETADATA
        /// and the ROW tokens. Returns the number of rows.
        /// </summary>
        static int Result(SqliteDataReader rd, Writer w)
        {
            int count = rd.FieldCount;
            List<object[]> rows = new List<object[]>();
            while (rd.Read())
            {
                object[] row = new object[count];
                // Mono.Data.Sqlite gives a column declared REAL as float; its double keeps every digit.
                for (int i = 0; i < count; i++) row[i] = rd.IsDBNull(i) ? null : rd.GetValue(i) is float ? rd.GetDouble(i) : rd.GetValue(i);
                rows.Add(row);
            }
            Kind[] kinds = new Kind[count];
            int[] scales = new int[count];
            bool[] longText = new bool[count];
            w.Byte(0x81);
            w.Short(count);
            for (int i = 0; i < count; i++)
            {
                kinds[i] = ColumnKind(rows, i, rd.GetDataTypeName(i), out scales[i], out longText[i]);
                w.Int(0);
                w.Short(0x0001);
                switch (kinds[i])
                {
                    case Kind.Bit: w.Byte(0x68); w.Byte(1); break;
                    case Kind.Int: w.Byte(0x26); w.Byte(4); break;
                    case Kind.BigInt: w.Byte(0x26); w.Byte(8); break;
                    case Kind.Float: w.Byte(0x6D); w.Byte(8); break;
                    case Kind.Decimal: w.Byte(0x6A); w.Byte(17); w.Byte(38); w.Byte((byte)scales[i]); break;
                    case Kind.DateTime: w.Byte(0x6F); w.Byte(8); break;
                    default: w.Byte(0xE7); w.Short(longText[i] ? 0xFFFF : 8000); w.Bytes(Collation); break;
                }
                w.ShortText(rd.GetName(i));
            }
            foreach (object[] row in rows)
            {
                w.Byte(0xD1);
                for (int i = 0; i < count; i++) w.Value(kinds[i], scales[i], longText[i], row[i]);
            }
            return rows.Count;
        }

        static Kind ColumnKind(List<object[]> rows, int column, string declared, out int scale, out bool longText)
        {
            bool any = false, whole = true, small = true, real = false, dec = false, dates = true, bits = true, text = false, dateForm = true;
            scale = 0;
            longText = false;
            foreach (object[] row in rows)
            {
                object v = row[column];
                if (v == null) continue;
                any = true;
                bits &= v is bool;
                dates &= v is DateTime;
                if (v is string)
                {
                    text = true;
                    longText |= ((string)v).Length > 4000;
                    dateForm &= DateForm.IsMatch((string)v);
                }
                else if (v is long || v is int || v is short || v is byte) small &= Convert.ToInt64(v) >= int.MinValue && Convert.ToInt64(v) <= int.MaxValue;
                else if (v is double || v is float) { whole = false; real = true; }
                else if (v is decimal) { whole = false; dec = true; scale = Math.Max(scale, Math.Min(10, (decimal.GetBits((decimal)v)[3] >> 16) & 0xFF)); }
                else if (!(v is bool) && !(v is DateTime)) text = true;
            }
            if (!any)
            {
                string d = (declared ?? "").ToUpperInvariant();
                return d.Contains("INT") ? Kind.Int : d.Contains("REAL") || d.Contains("FLOA") || d.Contains("DOUB") ? Kind.Float :
                    d.Contains("DEC") || d.Contains("NUM") || d.Contains("MONEY") ? Kind.Decimal : d.Contains("DATE") || d.Contains("TIME") ? Kind.DateTime : Kind.Text;
            }
            if (text) return dateForm && string.IsNullOrEmpty(declared) ? Kind.DateTime : Kind.Text;
            if (bits) return Kind.Bit;
            if (dates) return Kind.DateTime;
            if (whole) return small ? Kind.Int : Kind.BigInt;
            return real ? Kind.Float : Kind.Decimal;
        }

        /// <summary>
        /// The parts of a request and the values of its RPC parameters, little-endian.
        /// </summary>
        class Reader
        {
            readonly byte[] data;
            int pos;

            public Reader(byte[] data) { this.data = data; }

            public int Left { get { return data.Length - pos; } }

            public byte Byte() { return data[pos++]; }

            public int UShort() { pos += 2; return BitConverter.ToUInt16(data, pos - 2); }

            public int Int(int at) { return BitConverter.ToInt32(data, at); }

            byte[] Take(int n) { byte[] b = new byte[n]; Buffer.BlockCopy(data, pos, b, 0, n); pos += n; return b; }

            public string Chars(int n) { pos += n * 2; return Encoding.Unicode.GetString(data, pos - n * 2, n * 2); }

            /// <summary>
            /// A LOGIN7 text: its offset and length in characters stand at the given place.
            /// </summary>
            public string Text(int at)
            {
                return Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, at), BitConverter.ToUInt16(data, at + 2) * 2);
            }

            public void SkipHeaders()
            {
                if (Left >= 4 && BitConverter.ToInt32(data, pos) <= Left && BitConverter.ToInt32(data, pos) >= 4) pos += BitConverter.ToInt32(data, pos);
            }

            long Whole(int n)
            {
                long v = 0;
                for (int i = n - 1; i >= 0; i--) v = v << 8 | data[pos + i];
                pos += n;
                return n > 1 && n < 8 ? (v << (64 - n * 8)) >> (64 - n * 8) : v;
            }

            /// <summary>
            /// A parameter's TYPE_INFO and value, as SQLite takes it: whole numbers long, reals
            /// double, datetime the database's 'yyyy-MM-dd HH:mm:ss' text, NULL null.
            /// </summary>
            public object Value()
            {
                byte type = Byte();
                int length;
                switch (type)
                {
                    case 0x26: // INTN
                    case 0x68: // BITN
                        Byte();
                        length = Byte();
                        return length == 0 ? null : (object)Whole(length);
                    case 0x6D: // FLTN
                        Byte();
                        length = Byte();
                        if (length == 0) return null;
                        pos += length;
                        return length == 4 ? BitConverter.ToSingle(data, pos - 4) : BitConverter.ToDouble(data, pos - 8);
                    case 0x6A: // DECIMALN
                    case 0x6C: // NUMERICN
                        Byte(); Byte();
                        int scale = Byte();
                        length = Byte();
                        if (length == 0) return null;
                        bool positive = Byte() == 1;
                        byte[] m = new byte[16];
                        Buffer.BlockCopy(Take(length - 1), 0, m, 0, length - 1);
                        // The decimal is handed to SQLite as a double, so digits beyond a double's
                        // precision are lost, unlike SQL Server's decimal, which keeps up to 38
                        // digits exactly.
                        return (double)new decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), !positive, (byte)scale);
                    case 0x6E: // MONEYN
                        Byte();
                        length = Byte();
                        if (length == 0) return null;
                        long money = length == 4 ? Whole(4) : (Whole(4) << 32) | (uint)Whole(4);
                        return money / 10000.0;
                    case 0x6F: // DATETIMN
                        Byte();
                        length = Byte();
                        if (length == 0) return null;
                        DateTime t = length == 4 ? Epoch.AddDays((ushort)Whole(2)).AddMinutes((ushort)Whole(2))
                            : Epoch.AddDays(Whole(4)).AddMilliseconds(Math.Round((uint)Whole(4) * 10 / 3.0));
                        // The stored text stops at whole seconds, so a datetime parameter loses
                        // its fraction, whereas SQL Server's datetime keeps time to 1/300 of a
                        // second.
                        return t.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                    case 0xE7: // NVARCHAR
                    case 0xA7: // VARCHAR
                    case 0xA5: // VARBINARY
                        int max = UShort();
                        byte[] collation = type == 0xA5 ? null : Take(5);
                        byte[] bytes;
                        if (max == 0xFFFF)
                        {
                            if (Whole(8) == -1) return null;
                            MemoryStream plp = new MemoryStream();
                            for (int chunk; (chunk = (int)Whole(4)) > 0; ) plp.Write(Take(chunk), 0, chunk);
                            bytes = plp.ToArray();
                        }
                        else
                        {
                            length = UShort();
                            if (length == 0xFFFF) return null;
                            bytes = Take(length);
                        }
                        return Decode(type, collation, bytes);
                    case 0x63: // NTEXT
                    case 0x23: // TEXT
                        pos += 4;
                        byte[] textCollation = Take(5);
                        length = (int)Whole(4);
                        return length < 0 ? null : Decode(type, textCollation, Take(length));
                    default: throw new NotSupportedException("Parametre tipi desteklenmiyor: 0x" + type.ToString("X2"));
                }
            }

            static object Decode(byte type, byte[] collation, byte[] bytes)
            {
                if (type == 0xA5) return bytes;
                if (type == 0xE7 || type == 0x63) return Encoding.Unicode.GetString(bytes);
                int lcid = BitConverter.ToInt32(collation, 0) & 0xFFFFF;
                return Encoding.GetEncoding(new CultureInfo(lcid).TextInfo.ANSICodePage).GetString(bytes);
            }
        }

        /// <summary>
        /// The tokens of an answer, little-endian.
        /// </summary>
        class Writer
        {
            readonly MemoryStream ms = new MemoryStream();

            public int Length { get { return (int)ms.Length; } }
            public byte[] ToArray() { return ms.ToArray(); }
            public void Byte(byte b) { ms.WriteByte(b); }
            public void Bytes(byte[] b) { ms.Write(b, 0, b.Length); }
            public void Short(int v) { Bytes(BitConverter.GetBytes((ushort)v)); }
            public void Int(int v) { Bytes(BitConverter.GetBytes(v)); }
            public void BigEndian(int v) { Byte((byte)(v >> 8)); Byte((byte)v); }

            /// <summary>
            /// B_VARCHAR: a length in characters in one byte, then UCS-2.
            /// </summary>
            public void ShortText(string s)
            {
                Byte((byte)s.Length);
                Bytes(Encoding.Unicode.GetBytes(s));
            }

            public void EnvChange(byte type, string now, string before)
            {
                Byte(0xE3);
                Short(3 + 2 * (now.Length + before.Length));
                Byte(type);
                ShortText(now);
                ShortText(before);
            }

            public void EnvChange(byte type, byte[] now, byte[] before)
            {
                Byte(0xE3);
                Short(3 + now.Length + before.Length);
                Byte(type);
                Byte((byte)now.Length);
                Bytes(now);
                Byte((byte)before.Length);
                Bytes(before);
            }

            public void Done(byte token, ushort status, ushort command, long rows)
            {
                Byte(token);
                Short(status);
                Short(command);
                Bytes(BitConverter.GetBytes(rows));
            }

            public void Error(string message)
            {
                string server = "SyncService";
                Byte(0xAA);
                Short(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4);
                Int(50000);
                Byte(1);
                Byte(16);
                Short(message.Length);
                Bytes(Encoding.Unicode.GetBytes(message));
                ShortText(server);
                ShortText("");
                Int(1);
            }

            public void Value(Kind kind, int scale, bool longText, object v)
            {
                if (v == null)
                {
                    if (kind != Kind.Text) Byte(0);
                    else if (longText) Bytes(BitConverter.GetBytes(-1L));
                    else Short(0xFFFF);
                    return;
                }
                switch (kind)
                {
                    case Kind.Bit: Byte(1); Byte((byte)((bool)v ? 1 : 0)); break;
                    case Kind.Int: Byte(4); Int(Convert.ToInt32(v)); break;
                    case Kind.BigInt: Byte(8); Bytes(BitConverter.GetBytes(Convert.ToInt64(v))); break;
                    case Kind.Float: Byte(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); break;
                    case Kind.Decimal:
                        decimal d = Convert.ToDecimal(v);
                        for (int i = 0; i < scale; i++) d *= 10;
                        int[] bits = decimal.GetBits(decimal.Truncate(Math.Abs(Math.Round(d))));
                        Byte(17);
                        Byte((byte)(d < 0 ? 0 : 1));
                        Int(bits[0]); Int(bits[1]); Int(bits[2]); Int(0);
                        break;
                    case Kind.DateTime:
                        DateTime t = v is DateTime ? (DateTime)v : DateTime.Parse((string)v, CultureInfo.InvariantCulture);
                        Byte(8);
                        Int((t.Date - Epoch).Days);
                        Int((int)Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3));
                        break;
                    default:
                        byte[] b = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                        if (longText)
                        {
                            Bytes(BitConverter.GetBytes((long)b.Length));
                            if (b.Length > 0) { Int(b.Length); Bytes(b); }
                            Int(0);
                        }
                        else
                        {
                            Short(b.Length);
                            Bytes(b);
                        }
                        break;
                }
            }
        }
    }
}
