// Stand-in for the GAE2 ERP's SQL Server, on 127.0.0.1: a small TDS 7.4 server that the main
// program's Utilitaires/SqlManagerGAE2 (System.Data.SqlClient) reaches unchanged. It answers the
// pre-login (no encryption), accepts any login, and runs what the client sends: SQL batches,
// sp_executesql RPC calls (parameterized commands) and transaction requests (begin, commit,
// rollback). Statements are evaluated by Sql.cs over the tables of the data file; the stored
// procedures and the function are in Procedures.cs. Rows written live in memory until the
// stand-in stops; each statement and each commit is printed on the console.
// Usage: mono GAE2.exe [port=14330] [data file=<exe>/gae2-data.txt]
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace GAE2
{
    internal static class Program
    {
        private static Db db;
        private static Procedures procs;
        private static readonly object verrou = new object();
        private static long transactionIds;

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 14330;
            string data = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gae2-data.txt");
            db = Db.Load(data);
            procs = new Procedures(db);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("GAE2 stand-in listening on 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + " (" + data + ")");
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private static void Log(string text)
        {
            lock (verrou) Console.WriteLine(text);
        }

        // ---------------- one connection ----------------

        private static void Serve(TcpClient client)
        {
            var undo = (List<KeyValuePair<Table, object[]>>)null;
            var x = new Sql.Executor { Db = db, Procs = procs };
            int packetSize = 4096;
            try
            {
                using (client)
                using (NetworkStream ns = client.GetStream())
                {
                    while (true)
                    {
                        byte type;
                        byte[] msg = ReadMessage(ns, out type);
                        if (msg == null) break;
                        var w = new TdsWriter();
                        switch (type)
                        {
                            case 0x12: // PRELOGIN
                                Log("prelogin " + BitConverter.ToString(msg));
                                PreLoginAnswer(w);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            case 0x10: // LOGIN7
                                uint tds = BitConverter.ToUInt32(msg, 4);
                                packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(msg, 8)));
                                Log("login7 TDS 0x" + tds.ToString("X8") + ", packet size " + packetSize + ", user " + LoginText(msg, 40) + ", database " + LoginText(msg, 68));
                                LoginAnswer(w, packetSize);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            case 0x01: // SQL batch
                            {
                                int p = SkipHeaders(msg);
                                string sql = Encoding.Unicode.GetString(msg, p, msg.Length - p);
                                Log("batch: " + OneLine(sql));
                                RunBatch(w, x, sql, null, false);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            }
                            case 0x03: // RPC
                                Rpc(w, x, msg);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            case 0x0E: // transaction manager request
                            {
                                int p = SkipHeaders(msg);
                                int request = BitConverter.ToUInt16(msg, p);
                                byte[] id = new byte[8];
                                if (request == 5) // begin
                                {
                                    undo = new List<KeyValuePair<Table, object[]>>();
                                    x.Undo = undo;
                                    BitConverter.GetBytes(Interlocked.Increment(ref transactionIds)).CopyTo(id, 0);
                                    Log("begin transaction");
                                    w.EnvChangeBytes(8, id, new byte[0]);
                                }
                                else if (request == 7) // commit
                                {
                                    Log("commit: " + (undo == null ? 0 : undo.Count) + " row(s) written" +
                                        (undo == null ? "" : string.Concat(undo.Select(u => "\n  " + u.Key.Name + ": " + string.Join(" | ", u.Value.Select(v => v == null ? "NULL" : Sql.ToText(v)))))));
                                    undo = null;
                                    x.Undo = null;
                                    w.EnvChangeBytes(9, new byte[0], id);
                                }
                                else if (request == 8) // rollback
                                {
                                    Rollback(undo);
                                    undo = null;
                                    x.Undo = null;
                                    w.EnvChangeBytes(10, new byte[0], id);
                                }
                                // Requests other than begin, commit and rollback, such as save
                                // points, get this bare DONE and change nothing, whereas SQL
                                // Server acts on them.
                                w.Done(0x0000, 0, 0);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            }
                            // An attention gets only a DONE with the attention bit set. Unlike SQL
                            // Server, nothing is cancelled, because each request here has already
                            // been answered before the next message is read.
                            case 0x06: // attention
                                w.Done(0x0020, 0, 0);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                            default:
                                Log("unknown packet type 0x" + type.ToString("X2"));
                                w.Error(16, 102, "Unsupported request.");
                                w.Done(0x0002, 0, 0);
                                Send(ns, 0x04, w.ToArray(), packetSize);
                                break;
                        }
                    }
                }
            }
            catch (IOException) { }
            catch (Exception ex) { Log("connection error: " + ex); }
            finally { Rollback(undo); }
        }

        private static void Rollback(List<KeyValuePair<Table, object[]>> undo)
        {
            if (undo == null) return;
            lock (verrou)
            {
                foreach (var u in undo) u.Key.Rows.Remove(u.Value);
            }
            Console.WriteLine("rollback: " + undo.Count + " row(s) undone");
        }

        private static string OneLine(string s)
        {
            s = string.Join(" ", s.Split(new[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries));
            return s.Length > 300 ? s.Substring(0, 300) + "..." : s;
        }

        private static string LoginText(byte[] m, int at)
        {
            int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
            return Encoding.Unicode.GetString(m, off, len * 2);
        }

        /// <summary>Skips ALL_HEADERS (TDS 7.2 and later) at the start of a batch, RPC or transaction request.</summary>
        private static int SkipHeaders(byte[] msg)
        {
            return msg.Length >= 4 ? (int)BitConverter.ToUInt32(msg, 0) : 0;
        }

        /// <summary>Runs each statement of a batch and writes its results; an error ends the batch.</summary>
        private static void RunBatch(TdsWriter w, Sql.Executor x, string sql, Dictionary<string, object> pars, bool inProc)
        {
            byte doneToken = inProc ? (byte)0xFF : (byte)0xFD;
            try
            {
                List<object> statements = Sql.ParseBatch(sql);
                for (int i = 0; i < statements.Count; i++)
                {
                    Outcome o;
                    // The lock covers one statement at a time, not a transaction. Rows written
                    // inside an open transaction are seen by other connections at once, unlike SQL
                    // Server under its default isolation, where readers wait for the commit.
                    lock (verrou) o = x.Run(statements[i], pars);
                    bool last = i == statements.Count - 1 && !inProc;
                    ushort more = last ? (ushort)0 : (ushort)1;
                    if (o.Result != null)
                    {
                        w.Results(o.Result);
                        Log("  -> " + o.Result.Rows.Count + " row(s)");
                        w.DoneToken(doneToken, (ushort)(0x10 | more), 0xC1, o.Result.Rows.Count);
                    }
                    else
                    {
                        Log("  -> " + o.RowsAffected + " row(s) affected");
                        w.DoneToken(doneToken, (ushort)(0x10 | more), 0xC3, o.RowsAffected);
                    }
                }
                if (statements.Count == 0) w.DoneToken(doneToken, 0, 0, 0);
            }
            catch (SqlError e)
            {
                Log("  -> error " + e.Number + ": " + e.Message);
                // Every error goes out with severity 16 and skips the remaining statements. In SQL
                // Server, many severity 16 errors end only the statement that raised them.
                w.Error(16, e.Number, e.Message);
                w.DoneToken(doneToken, (ushort)(0x02 | (inProc ? 1 : 0)), 0, 0);
            }
        }

        /// <summary>An RPC: sp_executesql (statement, parameter list, parameters) as the client sends parameterized commands.</summary>
        private static void Rpc(TdsWriter w, Sql.Executor x, byte[] msg)
        {
            var r = new TdsReader(msg, SkipHeaders(msg));
            int nameLen = r.U16();
            string proc;
            // Only sp_executesql, sent by its special procedure id 10, is run; any other id or
            // name gets error 2812 below. SQL Server also runs sp_prepare, sp_execute and stored
            // procedures called through RPC.
            if (nameLen == 0xFFFF) proc = r.U16() == 10 ? "sp_executesql" : "proc#";
            else proc = r.Chars(nameLen);
            r.U16(); // option flags
            var values = new List<KeyValuePair<string, object>>();
            while (!r.End)
            {
                string name = r.Chars(r.U8());
                // The status byte is skipped, so output parameters never come back. SQL Server
                // returns them in RETURNVALUE tokens.
                r.U8(); // status
                values.Add(new KeyValuePair<string, object>(name, r.Value()));
            }
            if (!string.Equals(proc, "sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                w.Error(16, 2812, "Could not find stored procedure '" + proc + "'.");
                w.DoneToken(0xFE, 0x02, 0, 0);
                return;
            }
            string sql = (string)values[0].Value;
            var pars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (var v in values.Skip(2)) pars[v.Key] = v.Value;
            Log("rpc sp_executesql: " + OneLine(sql) + string.Concat(pars.Select(p => "\n  " + p.Key + " = " + (p.Value == null ? "NULL" : "'" + Sql.ToText(p.Value) + "'"))));
            RunBatch(w, x, sql, pars, true);
            w.ReturnStatus(0);
            w.DoneToken(0xFE, 0, 0xE0, 0);
        }

        // ---------------- packets ----------------

        private static byte[] ReadMessage(Stream s, out byte type)
        {
            var body = new MemoryStream();
            type = 0;
            while (true)
            {
                byte[] head = ReadExactly(s, 8);
                if (head == null) return null;
                type = head[0];
                int len = (head[2] << 8) | head[3];
                byte[] data = ReadExactly(s, len - 8);
                if (data == null) return null;
                body.Write(data, 0, data.Length);
                if ((head[1] & 0x01) != 0) return body.ToArray();
            }
        }

        private static byte[] ReadExactly(Stream s, int n)
        {
            byte[] b = new byte[n];
            int got = 0;
            while (got < n)
            {
                int k = s.Read(b, got, n - got);
                if (k <= 0) return null;
                got += k;
            }
            return b;
        }

        private static void Send(Stream s, byte type, byte[] data, int packetSize)
        {
            int room = packetSize - 8, pos = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(room, data.Length - pos);
                bool last = pos + n >= data.Length;
                byte[] p = new byte[n + 8];
                p[0] = type;
                p[1] = (byte)(last ? 0x01 : 0x00);
                p[2] = (byte)((n + 8) >> 8);
                p[3] = (byte)((n + 8) & 0xFF);
                p[6] = id++;
                Array.Copy(data, pos, p, 8, n);
                s.Write(p, 0, p.Length);
                pos += n;
            } while (pos < data.Length);
            s.Flush();
        }

        private static void PreLoginAnswer(TdsWriter w)
        {
            // options: VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator
            byte[][] opts = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            int offset = opts.Length * 5 + 1;
            for (int i = 0; i < opts.Length; i++)
            {
                w.U8((byte)i);
                w.U16BE((ushort)offset);
                w.U16BE((ushort)opts[i].Length);
                offset += opts[i].Length;
            }
            w.U8(0xFF);
            foreach (var o in opts) w.Bytes(o);
        }

        private static void LoginAnswer(TdsWriter w, int packetSize)
        {
            // The database is always reported as GAE2, whatever the login asked for. SQL Server
            // opens the requested database or refuses the login.
            w.EnvChangeText(1, "GAE2", "master");
            w.EnvChangeBytes(7, TdsWriter.Collation, new byte[0]);
            w.EnvChangeText(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
            // LOGINACK: interface SQL, TDS 7.4, program name, version 15.0.2000
            var body = new TdsWriter();
            body.U8(1);
            body.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            body.BVarChar("GAE2 stand-in");
            body.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
            w.U8(0xAD);
            w.U16((ushort)body.Length);
            w.Bytes(body.ToArray());
            w.Done(0x0000, 0, 0);
        }
    }

    /// <summary>Reads RPC parameters.</summary>
    internal class TdsReader
    {
        private readonly byte[] b;
        private int p;
        public TdsReader(byte[] data, int start) { b = data; p = start; }
        public bool End { get { return p >= b.Length || b[p] == 0x80 || b[p] == 0xFF; } }
        public int U8() { return b[p++]; }
        public int U16() { int v = BitConverter.ToUInt16(b, p); p += 2; return v; }
        public string Chars(int n) { string s = Encoding.Unicode.GetString(b, p, n * 2); p += n * 2; return s; }

        /// <summary>TYPE_INFO then the value, for the types the client sends for strings and numbers.</summary>
        public object Value()
        {
            int type = U8();
            switch (type)
            {
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: // nvarchar, nchar, varchar, char
                {
                    int max = U16();
                    p += 5; // collation
                    bool unicode = type == 0xE7 || type == 0xEF;
                    byte[] raw;
                    if (max == 0xFFFF) raw = Plp();
                    else
                    {
                        int len = U16();
                        if (len == 0xFFFF) return null;
                        raw = new byte[len];
                        Array.Copy(b, p, raw, 0, len);
                        p += len;
                    }
                    if (raw == null) return null;
                    return unicode ? Encoding.Unicode.GetString(raw) : Encoding.GetEncoding(1252).GetString(raw);
                }
                case 0x63: // ntext
                {
                    p += 4 + 5; // max length, collation
                    int ptr = U8();
                    if (ptr == 0) return null;
                    p += ptr + 8; // text pointer, timestamp
                    int len = BitConverter.ToInt32(b, p); p += 4;
                    string s = Encoding.Unicode.GetString(b, p, len); p += len;
                    return s;
                }
                case 0x26: // intn
                {
                    U8();
                    int len = U8();
                    long v = len == 0 ? 0 : len == 1 ? b[p] : len == 2 ? BitConverter.ToInt16(b, p) : len == 4 ? BitConverter.ToInt32(b, p) : BitConverter.ToInt64(b, p);
                    p += len;
                    return len == 0 ? (object)null : (int)v;
                }
                case 0x6A: case 0x6C: // decimaln, numericn
                {
                    U8();
                    U8(); // precision
                    int scale = U8();
                    int len = U8();
                    if (len == 0) return null;
                    bool positive = b[p] == 1;
                    var bits = new int[4];
                    for (int i = 0; i < 3 && 1 + i * 4 < len; i++) bits[i] = BitConverter.ToInt32(b, p + 1 + i * 4);
                    p += len;
                    return new decimal(bits[0], bits[1], bits[2], !positive, (byte)scale);
                }
            }
            // Date, bit, float, money and binary parameters all end here, though SQL Server takes
            // them. The error is raised outside RunBatch's catch, so Serve logs it and closes the
            // connection instead of sending an ERROR token.
            throw new SqlError(8009, "The incoming RPC parameter type 0x" + type.ToString("X2") + " is not handled by the stand-in.");
        }

        private byte[] Plp()
        {
            ulong total = BitConverter.ToUInt64(b, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = BitConverter.ToInt32(b, p); p += 4;
                if (chunk == 0) break;
                ms.Write(b, p, chunk);
                p += chunk;
            }
            return ms.ToArray();
        }
    }

    /// <summary>Writes TDS tokens.</summary>
    internal class TdsWriter
    {
        /// <summary>Latin1 general, case and accent insensitive (LCID 0x0409, sort 52).</summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        private readonly MemoryStream ms = new MemoryStream();

        public int Length { get { return (int)ms.Length; } }
        public byte[] ToArray() { return ms.ToArray(); }
        public void U8(byte v) { ms.WriteByte(v); }
        public void U16(ushort v) { Bytes(BitConverter.GetBytes(v)); }
        public void U16BE(ushort v) { U8((byte)(v >> 8)); U8((byte)v); }
        public void I32(int v) { Bytes(BitConverter.GetBytes(v)); }
        public void Bytes(byte[] b) { ms.Write(b, 0, b.Length); }
        public void BVarChar(string s) { U8((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void USVarChar(string s) { U16((ushort)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        public void EnvChangeText(byte type, string nouveau, string ancien)
        {
            U8(0xE3);
            U16((ushort)(3 + 2 * nouveau.Length + 2 * ancien.Length));
            U8(type);
            BVarChar(nouveau);
            BVarChar(ancien);
        }

        public void EnvChangeBytes(byte type, byte[] nouveau, byte[] ancien)
        {
            U8(0xE3);
            U16((ushort)(3 + nouveau.Length + ancien.Length));
            U8(type);
            U8((byte)nouveau.Length); Bytes(nouveau);
            U8((byte)ancien.Length); Bytes(ancien);
        }

        public void Done(ushort status, ushort cmd, long count) { DoneToken(0xFD, status, cmd, count); }

        public void DoneToken(byte token, ushort status, ushort cmd, long count)
        {
            U8(token);
            U16(status);
            U16(cmd);
            Bytes(BitConverter.GetBytes(count));
        }

        public void ReturnStatus(int v) { U8(0x79); I32(v); }

        public void Error(byte severity, int number, string message)
        {
            var e = new TdsWriter();
            e.I32(number);
            e.U8(1);
            e.U8(severity);
            e.USVarChar(message);
            e.BVarChar("GAE2");
            e.BVarChar("");
            e.I32(1);
            U8(0xAA);
            U16((ushort)e.Length);
            Bytes(e.ToArray());
        }

        /// <summary>Column kinds, chosen from the values of each column.</summary>
        private enum Kind { Text, Int, Dec, Date, Bit }

        public void Results(Result r)
        {
            int n = r.Columns.Count;
            var kinds = new Kind[n];
            var scales = new byte[n];
            var longText = new bool[n];
            for (int c = 0; c < n; c++)
            {
                object first = r.Rows.Select(row => row[c]).FirstOrDefault(v => v != null);
                // Each column's type comes from its first non-null value, not from a schema as in
                // SQL Server. A column with no rows or only nulls goes out as nvarchar, and
                // decimals go out as numeric(38) with the largest scale found in that column.
                kinds[c] = first is int ? Kind.Int : first is decimal ? Kind.Dec : first is DateTime ? Kind.Date : first is bool ? Kind.Bit : Kind.Text;
                if (kinds[c] == Kind.Dec)
                    scales[c] = (byte)r.Rows.Select(row => row[c]).OfType<decimal>().Select(d => (decimal.GetBits(d)[3] >> 16) & 0xFF).DefaultIfEmpty(0).Max();
                longText[c] = r.Rows.Any(row => row[c] != null && kinds[c] == Kind.Text && Sql.ToText(row[c]).Length > 4000);
            }
            U8(0x81);
            U16((ushort)n);
            for (int c = 0; c < n; c++)
            {
                I32(0);        // user type
                U16(0x0001);   // nullable
                switch (kinds[c])
                {
                    case Kind.Int: U8(0x26); U8(4); break;
                    case Kind.Bit: U8(0x68); U8(1); break;
                    case Kind.Dec: U8(0x6C); U8(17); U8(38); U8(scales[c]); break;
                    case Kind.Date: U8(0x6F); U8(8); break;
                    default: U8(0xE7); U16(longText[c] ? (ushort)0xFFFF : (ushort)8000); Bytes(Collation); break;
                }
                BVarChar(r.Columns[c] ?? "");
            }
            foreach (object[] row in r.Rows)
            {
                U8(0xD1);
                for (int c = 0; c < n; c++) Value(kinds[c], scales[c], longText[c], row[c]);
            }
        }

        private void Value(Kind k, byte scale, bool plp, object v)
        {
            switch (k)
            {
                case Kind.Int:
                    if (v == null) { U8(0); return; }
                    U8(4); I32(System.Convert.ToInt32(v)); return;
                case Kind.Bit:
                    if (v == null) { U8(0); return; }
                    U8(1); U8((byte)((bool)v ? 1 : 0)); return;
                case Kind.Dec:
                {
                    if (v == null) { U8(0); return; }
                    decimal d = Sql.Num(v);
                    decimal scaled = decimal.Truncate(Math.Abs(d) * Pow10(scale));
                    int[] bits = decimal.GetBits(scaled);
                    U8(17);
                    U8((byte)(d < 0 ? 0 : 1));
                    I32(bits[0]); I32(bits[1]); I32(bits[2]); I32(0);
                    return;
                }
                case Kind.Date:
                {
                    if (v == null) { U8(0); return; }
                    DateTime t = (DateTime)v;
                    U8(8);
                    I32((t.Date - new DateTime(1900, 1, 1)).Days);
                    I32((int)Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3));
                    return;
                }
                default:
                {
                    byte[] s = v == null ? null : Encoding.Unicode.GetBytes(Sql.ToText(v));
                    if (plp)
                    {
                        if (s == null) { Bytes(BitConverter.GetBytes(ulong.MaxValue)); return; }
                        Bytes(BitConverter.GetBytes((ulong)s.Length));
                        if (s.Length > 0) { I32(s.Length); Bytes(s); }
                        I32(0);
                        return;
                    }
                    if (s == null) { U16(0xFFFF); return; }
                    U16((ushort)s.Length); Bytes(s);
                    return;
                }
            }
        }

        private static decimal Pow10(int n)
        {
            decimal r = 1m;
            for (int i = 0; i < n; i++) r *= 10m;
            return r;
        }
    }
}
