// Stand-in for SQL Server (a TDS server over SQLite for the library desk program).
// This file: the TDS 7.4 side of one client connection, as much as SqlClient needs: PRELOGIN (no encryption),
// LOGIN7 with a SQL login, SQL batches, RPC sp_executesql with typed parameters, attention and the
// reset-connection flag; answers are COLMETADATA/ROW/DONE tokens, LOGINACK/ENVCHANGE and ERROR tokens.
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

// Builds the token stream of one server response.
sealed class TokenWriter
{
    readonly MemoryStream ms = new();
    // Japanese_CI_AS: LCID 0x0411, ignore case, kana and width; sort id 0.
    static readonly byte[] Collation = [0x11, 0x04, 0xD0, 0x00, 0x00];

    public byte[] ToArray() => ms.ToArray();
    public void U8(int v) => ms.WriteByte((byte)v);
    public void Bytes(ReadOnlySpan<byte> b) => ms.Write(b);
    public void U16(int v) => Bytes(BitConverter.GetBytes((ushort)v));
    public void U32(uint v) => Bytes(BitConverter.GetBytes(v));
    public void U64(ulong v) => Bytes(BitConverter.GetBytes(v));
    void Text(string s) => Bytes(Encoding.Unicode.GetBytes(s));
    public void BVarChar(string s) { U8(s.Length); Text(s); }

    public void EnvChange(int type, string newValue, string oldValue)
    {
        U8(0xE3); U16(3 + 2 * (newValue.Length + oldValue.Length)); U8(type);
        BVarChar(newValue); BVarChar(oldValue);
    }

    public void CollationChange() { U8(0xE3); U16(8); U8(7); U8(5); Bytes(Collation); U8(0); }
    public void ResetAck() { U8(0xE3); U16(3); U8(18); U8(0); U8(0); }

    public void LoginAck()
    {
        const string prog = "Microsoft SQL Server";
        U8(0xAD); U16(10 + 2 * prog.Length); U8(1);
        Bytes([0x74, 0x00, 0x00, 0x04]); BVarChar(prog); Bytes([15, 0, 0x07, 0xD0]);
    }

    public void Done(int token, int status, int curCmd, long count)
    {
        U8(token); U16(status); U16(curCmd); U64((ulong)count);
    }

    public void Error(TSqlError e, string server)
    {
        U8(0xAA); U16(4 + 1 + 1 + 2 + 2 * e.Message.Length + 1 + 2 * server.Length + 1 + 4);
        U32((uint)e.Number); U8(e.State); U8(e.Class);
        U16(e.Message.Length); Text(e.Message);
        // The procedure name is always empty and the line number is always 1, whereas SQL Server
        // reports the line where the error arose.
        BVarChar(server); BVarChar(""); U32(1);
    }

    static bool IsPlp(SqlType t) => t.Len < 0 || t.Len > 4000;

    public void ColMetadata(List<Col> cols)
    {
        U8(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            // Every column is flagged nullable here, whereas SQL Server reports a NOT NULL column
            // as not nullable.
            U32(0); U16(0x0001); // user type, flags: nullable
            var t = c.Type;
            switch (t.Kind)
            {
                case K.Bit: U8(0x68); U8(1); break;
                case K.TinyInt: U8(0x26); U8(1); break;
                case K.SmallInt: U8(0x26); U8(2); break;
                case K.Int or K.Null: U8(0x26); U8(4); break;
                case K.BigInt: U8(0x26); U8(8); break;
                // Decimal columns go out as 8-byte floats, so the client reads a double, whereas
                // SQL Server sends them with their precision and scale.
                case K.Float or K.Decimal: U8(0x6D); U8(8); break;
                case K.DateTime: U8(0x6F); U8(8); break;
                // Every other type, char and varchar included, goes out as nvarchar here, whereas
                // SQL Server describes each column by its own type.
                default: U8(0xE7); U16(IsPlp(t) ? 0xFFFF : 8000); Bytes(Collation); break;
            }
            BVarChar(c.Name.Length > 128 ? c.Name[..128] : c.Name);
        }
    }

    public void Row(List<Col> cols, object[] values)
    {
        U8(0xD1);
        for (int i = 0; i < cols.Count; i++)
        {
            var t = cols[i].Type;
            var v = values[i];
            if (t.IsText && IsPlp(t))
            {
                if (v is DBNull) { U64(ulong.MaxValue); continue; }
                var b = Encoding.Unicode.GetBytes((string)v);
                U64((ulong)b.Length);
                if (b.Length > 0) { U32((uint)b.Length); Bytes(b); }
                U32(0);
                continue;
            }
            if (t.IsText)
            {
                if (v is DBNull) { U16(0xFFFF); continue; }
                var s = (string)v;
                var b = Encoding.Unicode.GetBytes(s.Length > 4000 ? s[..4000] : s);
                U16(b.Length); Bytes(b);
                continue;
            }
            if (v is DBNull) { U8(0); continue; }
            switch (v)
            {
                case bool b: U8(1); U8(b ? 1 : 0); break;
                case byte b: U8(1); U8(b); break;
                case short s: U8(2); Bytes(BitConverter.GetBytes(s)); break;
                case int n: U8(4); Bytes(BitConverter.GetBytes(n)); break;
                case long l: U8(8); Bytes(BitConverter.GetBytes(l)); break;
                case double d: U8(8); Bytes(BitConverter.GetBytes(d)); break;
                case DateTime d:
                    int days = (d.Date - Values.Epoch).Days;
                    long ticks = (long)Math.Round(d.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0));
                    if (ticks >= 300L * 86400) { days++; ticks = 0; }
                    U8(8); Bytes(BitConverter.GetBytes(days)); U32((uint)ticks);
                    break;
            }
        }
    }
}

sealed class TdsSession(TcpClient client, Server server, int id)
{
    readonly NetworkStream ns = client.GetStream();
    int packetSize = 4096;
    Database db;

    public void Run()
    {
        try
        {
            while (Read() is var (type, status, body))
            {
                switch (type)
                {
                    case 0x12: Send(PreloginReply()); break;
                    case 0x10: if (!Login(body)) return; break;
                    case 0x01: Batch(body, status); break;
                    case 0x03: Rpc(body, status); break;
                    // An attention is answered at once without cancelling anything, because each
                    // batch has finished before the next message is read, whereas SQL Server
                    // cancels the running request.
                    case 0x06: var w = new TokenWriter(); w.Done(0xFD, 0x20, 0, 0); Send(w.ToArray()); break;
                    // Any other message type, such as a bulk load, ends the connection here,
                    // whereas SQL Server handles those.
                    default: server.Log($"[{id}] unsupported TDS message type 0x{type:X2}, closing"); return;
                }
            }
        }
        catch (IOException) { }
        catch (Exception e) { server.Log($"[{id}] connection error: {e}"); }
        finally { client.Close(); }
    }

    // One TDS message (one or more packets up to the end-of-message bit); null when the client has gone.
    (byte Type, byte Status, byte[] Body)? Read()
    {
        var body = new MemoryStream();
        var hdr = new byte[8];
        byte type = 0, status = 0;
        for (bool first = true; ; first = false)
        {
            if (!ReadExact(hdr, first)) return null;
            if (first) (type, status) = (hdr[0], hdr[1]);
            var data = new byte[((hdr[2] << 8) | hdr[3]) - 8];
            if (!ReadExact(data, false)) return null;
            body.Write(data);
            if ((hdr[1] & 0x01) != 0) return (type, status, body.ToArray());
        }
    }

    bool ReadExact(byte[] buf, bool eofOk)
    {
        for (int n = 0; n < buf.Length;)
        {
            int r = ns.Read(buf, n, buf.Length - n);
            if (r == 0) return eofOk && n == 0 ? false : throw new IOException("connection closed");
            n += r;
        }
        return true;
    }

    void Send(byte[] data)
    {
        int chunk = packetSize - 8, packetId = 1;
        for (int off = 0; off < data.Length || off == 0; off += chunk)
        {
            int len = Math.Min(chunk, data.Length - off);
            bool last = off + len >= data.Length;
            ns.Write([0x04, (byte)(last ? 1 : 0), (byte)((len + 8) >> 8), (byte)(len + 8), 0, 0, (byte)packetId++, 0]);
            ns.Write(data, off, len);
            if (last) break;
        }
    }

    static byte[] PreloginReply()
    {
        // options VERSION, ENCRYPTION (ENCRYPT_NOT_SUP), INSTOPT, MARS; 4 x 5 bytes + terminator = 21
        return [0x00, 0, 21, 0, 6, 0x01, 0, 27, 0, 1, 0x02, 0, 28, 0, 1, 0x04, 0, 29, 0, 1, 0xFF,
                15, 0, 0x07, 0xD0, 0, 0, 0x02, 0x00, 0x00];
    }

    bool Login(byte[] b)
    {
        int U16(int o) => b[o] | (b[o + 1] << 8);
        string Str(int o) => Encoding.Unicode.GetString(b, U16(o), U16(o + 2) * 2);
        var pw = b.AsSpan(U16(44), U16(46) * 2).ToArray().Select(x => (byte)(((x ^ 0xA5) >> 4) | (((x ^ 0xA5) & 0x0F) << 4))).ToArray();
        string user = Str(40), password = Encoding.Unicode.GetString(pw), database = Str(68);
        // An empty database name falls back to master here, whereas SQL Server uses the login's
        // default database.
        if (database == "") database = "master";
        var w = new TokenWriter();
        server.Log($"[{id}] login user={user} database={database}");
        try
        {
            // The user name is compared case-sensitively here, whereas SQL Server on a
            // case-insensitive server collation matches login names without regard to case.
            if (user != server.User || password != server.Password)
                throw new TSqlError(18456, 14, $"Login failed for user '{user}'.");
            db = server.Open(database);
        }
        catch (TSqlError e)
        {
            server.Log($"[{id}] error {e.Number}: {e.Message}");
            w.Error(e, "STANDIN"); w.Done(0xFD, 0x02, 0, 0);
            Send(w.ToArray());
            return false;
        }
        int requested = BitConverter.ToInt32(b, 8);
        int old = packetSize;
        packetSize = requested is >= 512 and <= 32767 ? requested : 4096;
        w.EnvChange(1, db.Name, "master");
        w.CollationChange();
        w.LoginAck();
        w.EnvChange(4, packetSize.ToString(), old.ToString());
        if ((b[27] & 0x10) != 0) { w.U8(0xAE); w.U8(0xFF); } // FEATUREEXTACK: no feature acknowledged
        w.Done(0xFD, 0, 0, 0);
        Send(w.ToArray());
        return true;
    }

    void Batch(byte[] body, byte status)
    {
        int headers = BitConverter.ToInt32(body, 0);
        string text = Encoding.Unicode.GetString(body, headers, body.Length - headers);
        server.Log($"[{id}] {db.Name} batch: {text}");
        Respond(status, text, new Dictionary<string, Param>(), rpc: false);
    }

    void Rpc(byte[] b, byte status)
    {
        int p = BitConverter.ToInt32(b, 0);
        int nameLen = b[p] | (b[p + 1] << 8);
        p += 2;
        string proc;
        // Only sp_executesql is recognised by its number. Any other numbered procedure gets a '#'
        // name and fails below with 2812, whereas SQL Server runs other built-in procedures such
        // as sp_prepare.
        if (nameLen == 0xFFFF) { proc = (b[p] | (b[p + 1] << 8)) == 10 ? "sp_executesql" : "#" + (b[p] | (b[p + 1] << 8)); p += 2; }
        else { proc = Encoding.Unicode.GetString(b, p, nameLen * 2); p += nameLen * 2; }
        p += 2; // option flags
        var args = new List<(string Name, SqlType Type, object Value)>();
        try
        {
            while (p < b.Length)
            {
                int nl = b[p++];
                string name = Encoding.Unicode.GetString(b, p, nl * 2);
                p += nl * 2 + 1; // name, status flags
                var (t, v) = ReadValue(b, ref p);
                args.Add((name, t, v));
            }
            if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                throw new TSqlError(2812, 16, $"Could not find stored procedure '{proc}'.", 62);
        }
        catch (TSqlError e)
        {
            server.Log($"[{id}] error {e.Number}: {e.Message}");
            var w = new TokenWriter();
            w.Error(e, "STANDIN"); w.Done(0xFE, 0x02, 0xE0, 0);
            Send(w.ToArray());
            return;
        }
        var prms = new Dictionary<string, Param>();
        for (int i = 2; i < args.Count; i++)
            prms[Values.Fold(args[i].Name)] = new Param("@p" + (i - 2), args[i].Type, args[i].Value);
        string text = args.Count > 0 ? args[0].Value as string ?? "" : "";
        server.Log($"[{id}] {db.Name} rpc {proc}: {text} | " + string.Join(", ", args.Skip(2).Select(a =>
            $"{a.Name} {a.Type.Decl}={(a.Value == null ? "NULL" : a.Value is string s ? "'" + s + "'" : Values.ToText(a.Value, a.Type))}")));
        Respond(status, text, prms, rpc: true);
    }

    // Runs the batch and writes its results: DONE per statement (DONEINPROC inside an RPC, then RETURNSTATUS and DONEPROC).
    void Respond(byte status, string text, Dictionary<string, Param> prms, bool rpc)
    {
        var w = new TokenWriter();
        if ((status & 0x18) != 0) w.ResetAck(); // reset-connection: the stand-in keeps no session state
        var results = db.Run(text, prms, out var err);
        int doneToken = rpc ? 0xFF : 0xFD;
        for (int i = 0; i < results.Count; i++)
        {
            var r = results[i];
            if (r.Cols != null)
            {
                w.ColMetadata(r.Cols);
                foreach (var row in r.Rows) w.Row(r.Cols, row);
            }
            bool last = !rpc && err == null && i == results.Count - 1;
            w.Done(doneToken, (r.HasCount ? 0x10 : 0) | (last ? 0 : 0x01), r.CurCmd, r.Count);
        }
        if (err != null)
        {
            server.Log($"[{id}] error {err.Number}: {err.Message}");
            w.Error(err, "STANDIN");
            w.Done(doneToken, rpc ? 0x03 : 0x02, 0, 0);
        }
        else if (results.Count == 0 && !rpc) w.Done(0xFD, 0, 0, 0);
        if (rpc)
        {
            w.U8(0x79); w.U32(err == null ? 0u : 1u);
            w.Done(0xFE, err == null ? 0 : 0x02, 0xE0, 0);
        }
        Send(w.ToArray());
    }

    // One parameter value in its TYPE_INFO; values come back as the stand-in stores them.
    static (SqlType, object) ReadValue(byte[] b, ref int p)
    {
        byte tok = b[p++];
        switch (tok)
        {
            case 0x26: // INTN
            {
                int max = b[p++], len = b[p++];
                var t = max switch { 1 => new SqlType(K.TinyInt), 2 => new SqlType(K.SmallInt), 4 => SqlType.Int, _ => new SqlType(K.BigInt) };
                object v = len switch { 0 => null, 1 => (long)b[p], 2 => (long)BitConverter.ToInt16(b, p), 4 => (long)BitConverter.ToInt32(b, p), _ => BitConverter.ToInt64(b, p) };
                p += len;
                return (t, v);
            }
            case 0x68: // BITN
            {
                p++;
                int len = b[p++];
                object v = len == 0 ? null : b[p] != 0 ? 1L : 0L;
                p += len;
                return (SqlType.Bit, v);
            }
            case 0x6D: // FLTN
            {
                p++;
                int len = b[p++];
                object v = len switch { 0 => null, 4 => (double)BitConverter.ToSingle(b, p), _ => BitConverter.ToDouble(b, p) };
                p += len;
                return (SqlType.Float, v);
            }
            case 0x6A or 0x6C: // DECIMALN, NUMERICN
            {
                p++;
                int prec = b[p++], scale = b[p++], len = b[p++];
                var t = new SqlType(K.Decimal, 0, prec, scale);
                if (len == 0) return (t, null);
                var mag = new BigInteger(b.AsSpan(p + 1, len - 1), isUnsigned: true);
                // Decimal parameters become double, so digits beyond double precision are lost,
                // whereas SQL Server keeps the exact decimal.
                double v = (double)mag / Math.Pow(10, scale) * (b[p] == 1 ? 1 : -1);
                p += len;
                return (t, v);
            }
            case 0x6F: // DATETIMN
            {
                p++;
                int len = b[p++];
                if (len == 0) return (SqlType.DateTime, null);
                var d = len == 8
                    ? Values.Epoch.AddDays(BitConverter.ToInt32(b, p)).AddTicks((long)Math.Round(BitConverter.ToUInt32(b, p + 4) * (TimeSpan.TicksPerSecond / 300.0)))
                    : Values.Epoch.AddDays(BitConverter.ToUInt16(b, p)).AddMinutes(BitConverter.ToUInt16(b, p + 2));
                p += len;
                return (SqlType.DateTime, Values.DateText(d));
            }
            case 0xE7 or 0xEF: // NVARCHAR, NCHAR
            {
                int max = b[p] | (b[p + 1] << 8);
                p += 2 + 5; // max length, collation
                var t = new SqlType(K.NVarChar, max == 0xFFFF ? -1 : max / 2);
                if (max == 0xFFFF)
                {
                    ulong total = BitConverter.ToUInt64(b, p);
                    p += 8;
                    if (total == ulong.MaxValue) return (t, null);
                    var ms = new MemoryStream();
                    for (uint n; (n = BitConverter.ToUInt32(b, p)) != 0; p += (int)n) { p += 4; ms.Write(b, p, (int)n); }
                    p += 4;
                    return (t, Encoding.Unicode.GetString(ms.ToArray()));
                }
                int len = b[p] | (b[p + 1] << 8);
                p += 2;
                if (len == 0xFFFF) return (t, null);
                var s = Encoding.Unicode.GetString(b, p, len);
                p += len;
                return (t, s);
            }
            default:
                throw new TSqlError(50000, 16, $"SQL Server stand-in: parameter type 0x{tok:X2} is not supported.");
        }
    }
}
