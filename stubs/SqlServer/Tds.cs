// Stand-in for Microsoft SQL Server / Sybase ASE: the TDS 7.2-7.4 wire protocol side (PRELOGIN without
// encryption, LOGIN7, SQL batches, RPC calls, transaction manager requests) and the result tokens.
using System.Net.Sockets;
using System.Text;

// One result column: Kind i=int (Size bytes), b=bit, f=float, d=decimal, t=datetime, s=nvarchar, x=varbinary.
class Col
{
    public string Name; public char Kind; public int Size = 4; public byte Prec = 38, Scale; public bool Plp;
    public static Col Of(string type, string name = "")
    {
        var c = new Col { Name = name };
        string t = (type ?? "").ToLowerInvariant().Trim();
        int p = t.IndexOfAny(new[] { '(', '_' }); string b = p < 0 ? t : t.Substring(0, p);
        var args = p < 0 ? new string[0] : t.Substring(p + 1).Trim(')').Split(',', '_');
        switch (b)
        {
            case "int": case "integer": c.Kind = 'i'; break;
            case "bigint": c.Kind = 'i'; c.Size = 8; break;
            case "smallint": c.Kind = 'i'; c.Size = 2; break;
            case "tinyint": c.Kind = 'i'; c.Size = 1; break;
            case "bit": c.Kind = 'b'; c.Size = 1; break;
            case "float": case "real": case "double": c.Kind = 'f'; c.Size = 8; break;
            case "money": case "smallmoney": c.Kind = 'd'; c.Prec = 19; c.Scale = 4; break;
            case "decimal": case "numeric":
                c.Kind = 'd'; c.Prec = 18; c.Scale = 0;
                if (args.Length > 0 && byte.TryParse(args[0], out var pr)) c.Prec = pr;
                if (args.Length > 1 && byte.TryParse(args[1], out var sc)) c.Scale = sc;
                break;
            case "datetime": case "smalldatetime": case "date": case "datetime2": case "time": case "datetimeoffset": c.Kind = 't'; c.Size = 8; break;
            case "binary": case "varbinary": case "image": case "blob": case "timestamp": case "rowversion": c.Kind = 'x'; break;
            // Types with no case here, among them uniqueidentifier and xml, go out as nvarchar
            // text, where SQL Server would send their own TDS types.
            default: c.Kind = 's'; break;
        }
        return c;
    }
}

class TdsWriter
{
    public MemoryStream M = new MemoryStream();
    public void U8(int v) => M.WriteByte((byte)v);
    public void U16(int v) { U8(v); U8(v >> 8); }
    public void U32(long v) { U16((int)(v & 0xFFFF)); U16((int)(v >> 16)); }
    public void U64(long v) { U32(v & 0xFFFFFFFF); U32(v >> 32); }
    public void Bytes(byte[] b) => M.Write(b, 0, b.Length);
    public void BVar(string s) { s ??= ""; U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void USVar(string s) { s ??= ""; U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

    public void EnvChange(int type, string nv, string ov)
    {
        U8(0xE3); U16(3 + 2 * ((nv ?? "").Length + (ov ?? "").Length)); U8(type); BVar(nv); BVar(ov);
    }
    public void EnvBytes(int type, byte[] nv, byte[] ov)
    {
        U8(0xE3); U16(3 + nv.Length + ov.Length); U8(type); U8(nv.Length); Bytes(nv); U8(ov.Length); Bytes(ov);
    }
    public void Done(int token, int status, int curCmd, long count)
    {
        U8(token); U16(status); U16(curCmd); U64(count);
    }
    public void Error(int number, string msg, int cls = 16, string proc = "")
    {
        var body = new TdsWriter();
        // State and line number are always 1 and the server name is fixed, while SQL Server
        // reports the real state and the line within the batch.
        body.U32(number); body.U8(1); body.U8(cls); body.USVar(msg); body.BVar("SQLSTANDIN"); body.BVar(proc); body.U32(1);
        U8(0xAA); U16((int)body.M.Length); Bytes(body.M.ToArray());
    }

    public void TypeInfo(Col c)
    {
        switch (c.Kind)
        {
            case 'i': U8(0x26); U8(c.Size); break;
            case 'b': U8(0x68); U8(1); break;
            case 'f': U8(0x6D); U8(8); break;
            case 'd': U8(0x6A); U8(17); U8(c.Prec); U8(c.Scale); break;
            // Date, time, datetime2 and datetimeoffset columns all go out as the 8-byte legacy
            // datetime. Their time is rounded to 1/300 second and any offset is lost, while SQL
            // Server sends each as its own type from TDS 7.3 on.
            case 't': U8(0x6F); U8(8); break;
            case 'x': U8(0xA5); U16(c.Plp ? 0xFFFF : 8000); break;
            default: U8(0xE7); U16(c.Plp ? 0xFFFF : 8000); Bytes(Collation); break;
        }
    }

    public void ColMetadata(List<Col> cols)
    {
        U8(0x81); U16(cols.Count);
        // Every column is flagged nullable, with unknown updatability, whatever its definition;
        // SQL Server reports NOT NULL columns as such.
        foreach (var c in cols) { U32(0); U16(0x0001 | 0x0008); TypeInfo(c); BVar(c.Name); }
    }

    public void Value(Col c, object v)
    {
        if (v is DBNull) v = null;
        switch (c.Kind)
        {
            case 'i':
                if (v == null) { U8(0); break; }
                long l = Convert.ToInt64(v);
                U8(c.Size); if (c.Size == 1) U8((int)l); else if (c.Size == 2) U16((int)l); else if (c.Size == 4) U32(l & 0xFFFFFFFF); else U64(l);
                break;
            case 'b': if (v == null) U8(0); else { U8(1); U8(Convert.ToBoolean(v) ? 1 : 0); } break;
            case 'f': if (v == null) U8(0); else { U8(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); } break;
            case 'd':
                if (v == null) { U8(0); break; }
                decimal d = Math.Round(Convert.ToDecimal(v), c.Scale, MidpointRounding.AwayFromZero);
                decimal scaled = Math.Abs(d) * (decimal)Math.Pow(10, c.Scale);
                var bits = decimal.GetBits(decimal.Truncate(scaled));
                U8(17); U8(d < 0 ? 0 : 1); U32((uint)bits[0]); U32((uint)bits[1]); U32((uint)bits[2]); U32(0);
                break;
            case 't':
                if (v == null) { U8(0); break; }
                var dt = (DateTime)v; var day = dt.Date - new DateTime(1900, 1, 1);
                U8(8); U32((int)day.TotalDays & 0xFFFFFFFF); U32((long)Math.Round((dt - dt.Date).TotalMilliseconds * 0.3));
                break;
            case 'x':
                {
                    var b = (byte[])v;
                    if (c.Plp) Plp(b); else if (b == null) U16(0xFFFF); else { U16(b.Length); Bytes(b); }
                    break;
                }
            default:
                {
                    var b = v == null ? null : Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                    if (c.Plp) Plp(b); else if (b == null) U16(0xFFFF); else { U16(b.Length); Bytes(b); }
                    break;
                }
        }
    }

    void Plp(byte[] b)
    {
        if (b == null) { U64(-1); return; }
        U64(b.Length); if (b.Length > 0) { U32(b.Length); Bytes(b); }
        U32(0);
    }
}

class TdsSession
{
    readonly Socket sock; readonly NetworkStream ns; readonly Engine eng;
    int packetSize = 4096; uint tdsVersion = 0x74000004;
    Session ses;

    public TdsSession(Socket s, Engine e) { sock = s; ns = new NetworkStream(s); eng = e; }

    byte[] ReadMessage(out int type, out int status)
    {
        var ms = new MemoryStream(); type = 0; status = 0;
        var h = new byte[8];
        while (true)
        {
            if (!ReadFull(h, 8)) return null;
            type = h[0]; status |= h[1];
            int len = (h[2] << 8) | h[3];
            var body = new byte[len - 8];
            if (!ReadFull(body, body.Length)) return null;
            ms.Write(body, 0, body.Length);
            if ((h[1] & 1) != 0) return ms.ToArray();
        }
    }

    bool ReadFull(byte[] b, int n)
    {
        int off = 0;
        while (off < n) { int r = ns.Read(b, off, n - off); if (r <= 0) return false; off += r; }
        return true;
    }

    void Send(int type, byte[] data)
    {
        int max = packetSize - 8, off = 0, id = 1;
        do
        {
            int n = Math.Min(max, data.Length - off);
            var p = new byte[n + 8];
            p[0] = (byte)type; p[1] = (byte)(off + n >= data.Length ? 1 : 0);
            // The SPID and window bytes stay zero, whereas SQL Server puts the session's SPID in
            // each packet header.
            p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = (byte)id++;
            Array.Copy(data, off, p, 8, n);
            ns.Write(p, 0, p.Length);
            off += n;
        } while (off < data.Length);
    }

    public void Run()
    {
        try
        {
            while (true)
            {
                var msg = ReadMessage(out int type, out int status);
                if (msg == null) break;
                var w = new TdsWriter();
                if (ses != null && (status & 0x08) != 0) { ses.Reset(); w.EnvBytes(18, new byte[0], new byte[0]); }
                switch (type)
                {
                    case 18: Send(4, PreLogin()); continue;
                    case 16: if (!Login(msg, w)) { Send(4, w.M.ToArray()); return; } break;
                    case 1: ses.Out = w; ses.Batch(Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg))); break;
                    case 3: ses.Out = w; Rpc(msg, w); break;
                    case 14: ses.Out = w; Tm(msg, w); break;
                    // An attention gets an immediate DONE with the attention bit set, since each
                    // batch has already run to its end; SQL Server would first cancel the running
                    // request.
                    case 6: w.Done(0xFD, 0x20, 0, 0); break;
                    default: w.Error(50000, "Unsupported TDS packet type " + type); w.Done(0xFD, 2, 0, 0); break;
                }
                Send(4, w.M.ToArray());
            }
        }
        catch (IOException) { }
        catch (Exception ex) { Console.Error.WriteLine("session: " + ex); }
        finally { ses?.Close(); sock.Close(); }
    }

    static byte[] PreLogin()
    {
        // VERSION, ENCRYPTION (NOT_SUP), INSTOPT, THREADID, MARS
        var opts = new (int tok, byte[] data)[] {
            (0, new byte[] { 11, 0, 0x0C, 0x1C, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 }) };
        var w = new TdsWriter(); int off = opts.Length * 5 + 1;
        foreach (var o in opts) { w.U8(o.tok); w.U8(off >> 8); w.U8(off); w.U8(o.data.Length >> 8); w.U8(o.data.Length); off += o.data.Length; }
        w.U8(0xFF);
        foreach (var o in opts) w.Bytes(o.data);
        return w.M.ToArray();
    }

    bool Login(byte[] m, TdsWriter w)
    {
        uint ver = BitConverter.ToUInt32(m, 4);
        int ps = BitConverter.ToInt32(m, 8);
        if (ps >= 512 && ps <= 32767) packetSize = ps;
        string Str(int at) { int o = BitConverter.ToUInt16(m, at), n = BitConverter.ToUInt16(m, at + 2); return Encoding.Unicode.GetString(m, o, n * 2); }
        // User name and password are never read or checked, so any login succeeds if the catalog
        // exists, unlike SQL Server, which authenticates it.
        string db = Str(68);
        // reply with the client's own protocol version when it is 7.2 or later
        uint rev = (ver >> 24) | (ver >> 8 & 0xFF00) | (ver << 8 & 0xFF0000) | (ver << 24);
        tdsVersion = (ver >> 24) >= 0x72 ? ver : (rev >> 24) >= 0x72 ? rev : 0x74000004;
        if (string.IsNullOrEmpty(db)) db = "master";
        if (!eng.Has(db)) { w.Error(4060, $"Cannot open database \"{db}\" requested by the login. The login failed.", 11); w.Done(0xFD, 2, 0, 0); return false; }
        ses = new Session(eng, db);
        w.EnvChange(1, ses.Db, "master");
        w.EnvBytes(7, TdsWriter.Collation, new byte[0]);
        w.EnvChange(2, "us_english", "");
        w.EnvChange(4, packetSize.ToString(), "4096");
        var b = new TdsWriter();
        b.U8(1); b.U8((int)(tdsVersion >> 24)); b.U8((int)(tdsVersion >> 16)); b.U8((int)(tdsVersion >> 8)); b.U8((int)tdsVersion);
        b.BVar("Microsoft SQL Server"); b.U8(11); b.U8(0); b.U8(0x0C); b.U8(0x1C);
        w.U8(0xAD); w.U16((int)b.M.Length); w.Bytes(b.M.ToArray());
        w.Done(0xFD, 0, 0, 0);
        return true;
    }

    static int SkipHeaders(byte[] m) => m.Length >= 4 && BitConverter.ToInt32(m, 0) is int n && n >= 4 && n <= m.Length && n < 1024 ? n : 0;

    static readonly Dictionary<int, string> ProcIds = new() { [10] = "sp_executesql", [11] = "sp_prepare", [12] = "sp_execute", [13] = "sp_prepexec", [15] = "sp_unprepare" };

    void Rpc(byte[] m, TdsWriter w)
    {
        var r = new TdsReader(m, SkipHeaders(m));
        while (r.Pos < m.Length)
        {
            int nl = r.U16(); string name = nl == 0xFFFF ? ProcIds.GetValueOrDefault(r.U16(), "?") : r.Str(nl);
            // The option flags of each call, such as WITH RECOMPILE and no-metadata, are read and
            // ignored, unlike SQL Server, which honours them.
            r.U16();
            var ps = new List<RpcParam>();
            while (r.Pos < m.Length && m[r.Pos] != 0x80 && m[r.Pos] != 0xFF)
            {
                var p = new RpcParam { Name = r.Str(r.U8()) };
                int st = r.U8(); p.Output = (st & 1) != 0;
                p.Value = r.TypedValue(out p.Type);
                ps.Add(p);
            }
            ses.Rpc(name, ps);
            if (r.Pos < m.Length) r.Pos++;
        }
    }

    void Tm(byte[] m, TdsWriter w)
    {
        var r = new TdsReader(m, SkipHeaders(m));
        int req = r.U16();
        var desc = BitConverter.GetBytes(ses.TranId);
        try
        {
            // Only begin, commit and rollback act, and the isolation level and name sent with a
            // begin are not read. Any other request type gets a plain DONE with no effect, whereas
            // SQL Server handles it.
            if (req == 5) { ses.Begin(); w.EnvBytes(8, BitConverter.GetBytes(ses.TranId), new byte[0]); }
            else if (req == 7) { ses.Commit(true); w.EnvBytes(9, new byte[0], desc); }
            else if (req == 8) { ses.Rollback(); w.EnvBytes(10, new byte[0], desc); }
            w.Done(0xFD, 0, 0, 0);
        }
        catch (Exception ex) { w.Error(3902, ex.Message); w.Done(0xFD, 2, 0, 0); }
    }
}

class RpcParam { public string Name; public bool Output; public object Value; public string Type; }

class TdsReader
{
    readonly byte[] m; public int Pos;
    public TdsReader(byte[] b, int pos) { m = b; Pos = pos; }
    public int U8() => m[Pos++];
    public int U16() { int v = BitConverter.ToUInt16(m, Pos); Pos += 2; return v; }
    public long U32() { long v = BitConverter.ToUInt32(m, Pos); Pos += 4; return v; }
    public byte[] Take(int n) { var b = new byte[n]; Array.Copy(m, Pos, b, 0, n); Pos += n; return b; }
    public string Str(int chars) => Encoding.Unicode.GetString(Take(chars * 2));

    static DateTime Days(long d) => new DateTime(1900, 1, 1).AddDays(d);

    // Reads TYPE_INFO and then the value; gives a CLR value and the T-SQL type name.
    public object TypedValue(out string type)
    {
        int t = U8();
        switch (t)
        {
            case 0x30: type = "tinyint"; return (long)U8();
            case 0x32: type = "bit"; return U8() != 0;
            case 0x34: type = "smallint"; return (long)(short)U16();
            case 0x38: type = "int"; return (long)(int)U32();
            case 0x7F: type = "bigint"; return BitConverter.ToInt64(Take(8));
            case 0x3B: type = "float"; return (double)BitConverter.ToSingle(Take(4));
            case 0x3E: type = "float"; return BitConverter.ToDouble(Take(8));
            case 0x3D: type = "datetime"; { long d = (int)U32(); long tk = U32(); return Days(d).AddMilliseconds(tk / 0.3); }
            case 0x3A: type = "datetime"; { int d = U16(); int mi = U16(); return Days(d).AddMinutes(mi); }
            case 0x3C: type = "money"; { long hi = (int)U32(); long lo = U32(); return ((hi << 32) | lo) / 10000m; }
            case 0x7A: type = "money"; return (int)U32() / 10000m;
        }
        int len;
        switch (t)
        {
            case 0x26: { U8(); len = U8(); type = len == 8 ? "bigint" : len == 2 ? "smallint" : len == 1 ? "tinyint" : "int"; if (len == 0) return null; var b = Take(len); return len == 1 ? b[0] : len == 2 ? BitConverter.ToInt16(b) : len == 4 ? (long)BitConverter.ToInt32(b) : BitConverter.ToInt64(b); }
            case 0x68: { U8(); len = U8(); type = "bit"; return len == 0 ? null : U8() != 0; }
            case 0x6D: { U8(); len = U8(); type = "float"; if (len == 0) return null; return len == 4 ? BitConverter.ToSingle(Take(4)) : BitConverter.ToDouble(Take(8)); }
            case 0x6E: { U8(); len = U8(); type = "money"; if (len == 0) return null; if (len == 4) return (int)U32() / 10000m; long hi = (int)U32(); long lo = U32(); return ((hi << 32) | lo) / 10000m; }
            case 0x6F: { U8(); len = U8(); type = "datetime"; if (len == 0) return null; if (len == 4) { int d = U16(); int mi = U16(); return Days(d).AddMinutes(mi); } long dd = (int)U32(); long tk = U32(); return Days(dd).AddMilliseconds(Math.Round(tk / 0.3)); }
            case 0x6A: case 0x6C:
                {
                    U8(); int prec = U8(), scale = U8(); type = $"decimal({prec},{scale})"; len = U8(); if (len == 0) return null;
                    int sign = U8(); var b = Take(len - 1); var mag = new System.Numerics.BigInteger(b.Concat(new byte[] { 0 }).ToArray());
                    decimal v = (decimal)mag / (decimal)Math.Pow(10, scale); return sign == 0 ? -v : v;
                }
            case 0x24: { U8(); len = U8(); type = "uniqueidentifier"; return len == 0 ? null : new Guid(Take(16)).ToString(); }
            case 0x28: { type = "date"; len = U8(); if (len == 0) return null; var b = Take(3); return new DateTime(1, 1, 1).AddDays(b[0] | b[1] << 8 | b[2] << 16); }
            case 0x29: case 0x2A: case 0x2B:
                {
                    int scale = U8(); len = U8(); type = t == 0x29 ? "time" : "datetime2"; if (len == 0) return null;
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5; var tb = Take(tl); long ticks = 0; for (int i = tl - 1; i >= 0; i--) ticks = ticks * 256 + tb[i];
                    var time = TimeSpan.FromTicks(ticks * (long)Math.Pow(10, 7 - scale));
                    if (t == 0x29) return new DateTime(1900, 1, 1) + time;
                    var b = Take(3); var dt = new DateTime(1, 1, 1).AddDays(b[0] | b[1] << 8 | b[2] << 16) + time;
                    if (t == 0x2B) { short off = (short)U16(); dt = dt.AddMinutes(off); }
                    return dt;
                }
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD:
                {
                    bool uni = t == 0xE7 || t == 0xEF, bin = t == 0xA5 || t == 0xAD;
                    int max = U16(); if (!bin) Take(5);
                    type = bin ? "varbinary" : uni ? "nvarchar" : "varchar";
                    byte[] data;
                    if (max == 0xFFFF) data = PlpData();
                    else { len = U16(); data = len == 0xFFFF ? null : Take(len); }
                    if (data == null) return null;
                    // Non-Unicode text is decoded as Latin-1 whatever code page the sent collation
                    // names, while SQL Server would decode it by that code page.
                    return bin ? data : uni ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                }
            case 0x23: case 0x63: case 0x22:
                {
                    U32(); if (t != 0x22) Take(5);
                    type = t == 0x22 ? "image" : "text";
                    long n = U32(); if (n == 0xFFFFFFFF) return null;
                    var data = Take((int)n);
                    return t == 0x22 ? data : t == 0x63 ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data);
                }
        }
        throw new TsqlError(8016, $"Unsupported parameter type 0x{t:X2}");
    }

    byte[] PlpData()
    {
        long total = (long)BitConverter.ToUInt64(Take(8));
        if (total == -1) return null;
        var ms = new MemoryStream();
        while (true) { int n = (int)U32(); if (n == 0) break; ms.Write(Take(n)); }
        return ms.ToArray();
    }
}
