// Replaces Microsoft SQL Server's network side: the TDS 7.4 subset that Mono's System.Data.SqlClient speaks
// (pre-login without encryption, login, SQL batches, RPC sp_executesql, transaction-manager requests, attention).
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn;

/// <summary>One result column as sent in COLMETADATA.</summary>
public sealed class Col
{
    public string Name; public Type Type; public int Scale; public bool Max;
}

/// <summary>Builds a reply out of TDS tokens; the session cuts it into packets.</summary>
public sealed class TokenWriter
{
    readonly MemoryStream ms = new();
    public void U8(int v) => ms.WriteByte((byte)v);
    public void U16(int v) { U8(v); U8(v >> 8); }
    public void U32(uint v) { U16((int)(v & 0xFFFF)); U16((int)(v >> 16)); }
    public void I32(int v) => U32((uint)v);
    public void U64(ulong v) { U32((uint)v); U32((uint)(v >> 32)); }
    public void Bytes(byte[] b) => ms.Write(b, 0, b.Length);
    public void BVarChar(string s) { U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVarChar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public long Length => ms.Length;
    public byte[] ToArray() => ms.ToArray();
    public void Clear() => ms.SetLength(0);

    public void EnvChange(int type, string nv, string ov)
    {
        var b = new TokenWriter(); b.U8(type); b.BVarChar(nv); b.BVarChar(ov);
        U8(0xE3); U16((int)b.Length); Bytes(b.ToArray());
    }
    /// <summary>ENVCHANGE 8 (begin), 9 (commit) or 10 (rollback) with the transaction descriptor.</summary>
    public void TranChange(int type, ulong descriptor)
    {
        U8(0xE3); U16(11); U8(type);
        if (type == 8) { U8(8); U64(descriptor); U8(0); } else { U8(0); U8(8); U64(descriptor); }
    }
    public void Done(int token, int status, int curCmd, long count) { U8(token); U16(status); U16(curCmd); U64((ulong)count); }
    public void Message(bool error, int number, int state, int cls, string msg, int line)
    {
        var b = new TokenWriter();
        // The server-name field of every message carries this fixed text, where SQL Server puts
        // its own instance name.
        b.I32(number); b.U8(state); b.U8(cls); b.UsVarChar(msg); b.BVarChar("SERVICIOS"); b.BVarChar(""); b.I32(line);
        U8(error ? 0xAA : 0xAB); U16((int)b.Length); Bytes(b.ToArray());
    }

    /// <summary>
    /// Every character column is announced with this single collation, where SQL Server sends each
    /// column's own collation.
    /// </summary>
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    public void ColMetadata(IList<Col> cols)
    {
        U8(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            // Every column is flagged nullable, integers always go out as INTN and decimals always
            // with precision 38, where SQL Server reports each column's real nullability, type and
            // precision.
            U32(0); U16(0x0001);
            var t = c.Type;
            if (t == typeof(int)) { U8(0x26); U8(4); }
            else if (t == typeof(long)) { U8(0x26); U8(8); }
            else if (t == typeof(short)) { U8(0x26); U8(2); }
            else if (t == typeof(byte)) { U8(0x26); U8(1); }
            else if (t == typeof(decimal)) { U8(0x6C); U8(17); U8(38); U8(c.Scale); }
            else if (t == typeof(double)) { U8(0x6D); U8(8); }
            else if (t == typeof(bool)) { U8(0x68); U8(1); }
            else if (t == typeof(DateTime)) { U8(0x6F); U8(8); }
            else if (t == typeof(byte[])) { U8(0xA5); U16(0xFFFF); }
            else { U8(0xE7); U16(c.Max ? 0xFFFF : 8000); Bytes(Collation); }
            BVarChar(c.Name ?? "");
        }
    }
    public void Row(IList<Col> cols, object[] vals)
    {
        U8(0xD1);
        for (int i = 0; i < cols.Count; i++)
        {
            var c = cols[i]; var v = vals[i]; var t = c.Type; bool nul = v == null || v is DBNull;
            if (t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(byte))
            {
                int n = t == typeof(int) ? 4 : t == typeof(long) ? 8 : t == typeof(short) ? 2 : 1;
                if (nul) { U8(0); continue; }
                long l = Convert.ToInt64(v); U8(n); for (int k = 0; k < n; k++) U8((int)(l >> (8 * k)));
            }
            else if (t == typeof(decimal))
            {
                if (nul) { U8(0); continue; }
                var d = Convert.ToDecimal(v); U8(17); U8(d < 0 ? 0 : 1);
                var mag = Unscaled(Math.Abs(d), c.Scale).ToByteArray(); var buf = new byte[16];
                Array.Copy(mag, buf, Math.Min(16, mag.Length)); Bytes(buf);
            }
            else if (t == typeof(double)) { if (nul) U8(0); else { U8(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); } }
            else if (t == typeof(bool)) { if (nul) U8(0); else { U8(1); U8(Convert.ToBoolean(v) ? 1 : 0); } }
            else if (t == typeof(DateTime))
            {
                if (nul) { U8(0); continue; }
                var dt = (DateTime)v; var b = new DateTime(1900, 1, 1);
                int days = (int)Math.Floor((dt - b).TotalDays); var tod = dt - b.AddDays(days);
                U8(8); I32(days); U32((uint)Math.Round(tod.Ticks / (TimeSpan.TicksPerSecond / 300.0)));
            }
            else if (t == typeof(byte[])) Plp(nul ? null : (byte[])v);
            else
            {
                string s = nul ? null : v as string ?? Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
                if (c.Max) Plp(s == null ? null : Encoding.Unicode.GetBytes(s));
                else if (s == null) U16(0xFFFF);
                else { var b = Encoding.Unicode.GetBytes(s); U16(b.Length); Bytes(b); }
            }
        }
    }
    void Plp(byte[] b)
    {
        if (b == null) { U64(ulong.MaxValue); return; }
        U64((ulong)b.Length); if (b.Length > 0) { U32((uint)b.Length); Bytes(b); } U32(0);
    }
    static BigInteger Unscaled(decimal d, int scale)
    {
        var bits = decimal.GetBits(d); int own = (bits[3] >> 16) & 0xFF;
        var mag = ((BigInteger)(uint)bits[2] << 64) | ((BigInteger)(uint)bits[1] << 32) | (uint)bits[0];
        return scale >= own ? mag * BigInteger.Pow(10, scale - own) : mag / BigInteger.Pow(10, own - scale);
    }
}

/// <summary>Reads the little-endian fields of a client message.</summary>
public sealed class Reader
{
    readonly byte[] b; public int Pos;
    public Reader(byte[] data, int pos = 0) { b = data; Pos = pos; }
    public bool End => Pos >= b.Length;
    public int U8() => b[Pos++];
    public int U16() { int v = b[Pos] | b[Pos + 1] << 8; Pos += 2; return v; }
    public uint U32() { uint v = BitConverter.ToUInt32(b, Pos); Pos += 4; return v; }
    public ulong U64() { ulong v = BitConverter.ToUInt64(b, Pos); Pos += 8; return v; }
    public byte[] Take(int n) { var r = new byte[n]; Array.Copy(b, Pos, r, 0, n); Pos += n; return r; }
    public string Chars(int n) { var s = Encoding.Unicode.GetString(b, Pos, n * 2); Pos += n * 2; return s; }
    public string BVarChar() => Chars(U8());
    public void SkipAllHeaders() { uint total = BitConverter.ToUInt32(b, Pos); Pos += (int)total; }

    /// <summary>Reads one RPC parameter value given its TYPE_INFO.</summary>
    public object Value()
    {
        int type = U8();
        switch (type)
        {
            case 0x30: return (byte)U8();
            case 0x34: return (short)U16();
            case 0x38: return (int)U32();
            case 0x7F: return (long)U64();
            case 0x32: return U8() != 0;
            case 0x3E: { var d = BitConverter.ToDouble(b, Pos); Pos += 8; return d; }
            case 0x3B: { var f = BitConverter.ToSingle(b, Pos); Pos += 4; return (double)f; }
            case 0x3D: return DateTimeVal(8);
            case 0x3A: return DateTimeVal(4);
            case 0x3C: return MoneyVal(8);
            case 0x7A: return MoneyVal(4);
            case 0x26: { U8(); int n = U8(); if (n == 0) return null; long l = 0; for (int k = 0; k < n; k++) l |= (long)U8() << (8 * k); return n == 4 ? (int)l : n == 2 ? (short)l : n == 1 ? (byte)l : (object)l; }
            case 0x68: { U8(); int n = U8(); return n == 0 ? null : U8() != 0; }
            case 0x6D: { U8(); int n = U8(); if (n == 0) return null; double d = n == 8 ? BitConverter.ToDouble(b, Pos) : BitConverter.ToSingle(b, Pos); Pos += n; return d; }
            case 0x6E: { U8(); int n = U8(); return n == 0 ? null : MoneyVal(n); }
            case 0x6F: { U8(); int n = U8(); return n == 0 ? null : DateTimeVal(n); }
            case 0x6A: case 0x6C:
            {
                U8(); U8(); int scale = U8(); int n = U8(); if (n == 0) return null;
                int sign = U8(); var mag = new BigInteger(Take(n - 1), isUnsigned: true);
                var d = (decimal)mag / (decimal)BigInteger.Pow(10, scale); return sign == 0 ? -d : d;
            }
            case 0x24: { U8(); int n = U8(); return n == 0 ? null : new Guid(Take(16)); }
            case 0x28: { int n = U8(); if (n == 0) return null; int days = U8() | U8() << 8 | U8() << 16; return new DateTime(1, 1, 1).AddDays(days); }
            case 0x29: { int sc = U8(); int n = U8(); return n == 0 ? null : TimeVal(n, sc); }
            case 0x2A: { int sc = U8(); int n = U8(); if (n == 0) return null; var t = TimeVal(n - 3, sc); int days = U8() | U8() << 8 | U8() << 16; return new DateTime(1, 1, 1).AddDays(days) + t; }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
            {
                int max = U16(); bool text = type != 0xA5 && type != 0xAD; if (text) Take(5);
                byte[] raw;
                if (max == 0xFFFF) raw = PlpBytes();
                else { int n = U16(); raw = n == 0xFFFF ? null : Take(n); }
                if (raw == null) return null;
                if (!text) return raw;
                return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw);
            }
            case 0x22: case 0x23: case 0x63:
            {
                U32(); if (type != 0x22) Take(5);
                uint n = U32(); if (n == 0xFFFFFFFF) return null; var raw = Take((int)n);
                return type == 0x22 ? raw : type == 0x63 ? Encoding.Unicode.GetString(raw) : Encoding.Latin1.GetString(raw);
            }
            default: throw new NotSupportedException($"parameter type 0x{type:X2}");
        }
    }
    byte[] PlpBytes()
    {
        ulong total = U64(); if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        for (uint n = U32(); n != 0; n = U32()) ms.Write(Take((int)n));
        return ms.ToArray();
    }
    DateTime DateTimeVal(int n)
    {
        var b0 = new DateTime(1900, 1, 1);
        if (n == 4) { int d = U16(); int m = U16(); return b0.AddDays(d).AddMinutes(m); }
        int days = (int)U32(); uint ticks = U32();
        return b0.AddDays(days).AddTicks((long)Math.Round(ticks * (TimeSpan.TicksPerSecond / 300.0)));
    }
    decimal MoneyVal(int n)
    {
        long v = n == 4 ? (int)U32() : ((long)(int)U32() << 32) | U32();
        return v / 10000m;
    }
    TimeSpan TimeVal(int n, int scale)
    {
        long v = 0; for (int k = 0; k < n; k++) v |= (long)U8() << (8 * k);
        for (int k = scale; k < 7; k++) v *= 10;
        return new TimeSpan(v);
    }
}

/// <summary>One client connection.</summary>
public sealed class Session
{
    readonly TcpClient tcp; readonly NetworkStream ns; readonly string pg; Engine engine;
    int packetSize = 4096;
    public Session(TcpClient c, string pgConn) { tcp = c; ns = c.GetStream(); pg = pgConn; }

    public void Run()
    {
        try
        {
            engine = new Engine(pg);
            while (true)
            {
                var (type, status, data) = ReadMessage();
                if (data == null) break;
                if ((status & 0x08) != 0) engine.Reset();
                var w = new TokenWriter();
                switch (type)
                {
                    case 0x12: Send(PreloginReply()); continue;
                    case 0x10: Login(data, w); break;
                    case 0x01:
                    {
                        var r = new Reader(data); r.SkipAllHeaders();
                        engine.Execute(Encoding.Unicode.GetString(data, r.Pos, data.Length - r.Pos), null, w, false);
                        break;
                    }
                    case 0x03: Rpc(data, w); break;
                    case 0x0E: Tm(data, w); break;
                    // Attention is only acknowledged and nothing is cancelled, because each
                    // request is answered in full before the next message is read; SQL Server
                    // stops the batch that is running.
                    case 0x06: w.Done(0xFD, 0x20, 0, 0); break;
                    default: throw new NotSupportedException($"packet type 0x{type:X2}");
                }
                Send(w.ToArray());
            }
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception e) { Console.WriteLine("session error: " + e); }
        finally { engine?.Dispose(); tcp.Close(); }
    }

    (int, int, byte[]) ReadMessage()
    {
        var ms = new MemoryStream(); var h = new byte[8]; int type = 0, status = 0, first = -1;
        do
        {
            if (!Fill(h, 8)) return (0, 0, null);
            type = h[0]; status = h[1]; if (first < 0) first = status;
            int len = h[2] << 8 | h[3]; var body = new byte[len - 8];
            if (!Fill(body, body.Length)) return (0, 0, null);
            ms.Write(body);
        } while ((status & 0x01) == 0);
        return (type, first, ms.ToArray());
    }
    bool Fill(byte[] b, int n)
    {
        for (int got = 0; got < n;) { int k = ns.Read(b, got, n - got); if (k <= 0) return false; got += k; }
        return true;
    }
    void Send(byte[] data)
    {
        int max = packetSize - 8, off = 0; byte id = 1;
        do
        {
            int n = Math.Min(max, data.Length - off); bool last = off + n >= data.Length;
            var p = new byte[n + 8];
            p[0] = 0x04; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = id++;
            Array.Copy(data, off, p, 8, n); ns.Write(p, 0, p.Length); off += n;
        } while (off < data.Length);
    }

    static byte[] PreloginReply()
    {
        // VERSION, ENCRYPTION = NOT_SUP, INSTOPT, THREADID (empty), MARS off
        var opts = new (int tok, byte[] data)[] { (0, new byte[] { 0x10, 0, 0x10, 0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[0]), (4, new byte[] { 0 }) };
        // Because the ENCRYPTION option refuses encryption, the login packet and all later traffic
        // travel unencrypted; a SQL Server left at its defaults offers TLS at least for the login
        // packet.
        var w = new TokenWriter(); int off = opts.Length * 5 + 1;
        foreach (var (tok, d) in opts) { w.U8(tok); w.U8(off >> 8); w.U8(off); w.U8(d.Length >> 8); w.U8(d.Length); off += d.Length; }
        w.U8(0xFF); foreach (var (_, d) in opts) w.Bytes(d);
        return w.ToArray();
    }

    /// <summary>
    /// No user name or password is read or checked, so every login succeeds; SQL Server
    /// authenticates the login first. When the client names no database, 'Servicios' is used
    /// instead of the login's default database.
    /// </summary>
    void Login(byte[] data, TokenWriter w)
    {
        var r = new Reader(data); int requested = (int)BitConverter.ToUInt32(data, 8);
        string Str(int idx) { int p = 36 + idx * 4; int off = data[p] | data[p + 1] << 8, len = data[p + 2] | data[p + 3] << 8; return Encoding.Unicode.GetString(data, off, len * 2); }
        string db = Str(8); if (db == "") db = "Servicios";
        w.EnvChange(1, db, "master");
        w.Message(false, 5701, 2, 0, $"Changed database context to '{db}'.", 0);
        w.U8(0xE3); w.U16(8); w.U8(7); w.U8(5); w.Bytes(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }); w.U8(0);
        w.EnvChange(2, "us_english", "");
        w.Message(false, 5703, 1, 0, "Changed language setting to us_english.", 0);
        var ack = new TokenWriter(); ack.U8(1); ack.Bytes(new byte[] { 0x74, 0, 0, 4 }); ack.BVarChar("Microsoft SQL Server"); ack.Bytes(new byte[] { 0x10, 0, 0x10, 0 });
        w.U8(0xAD); w.U16((int)ack.Length); w.Bytes(ack.ToArray());
        if (requested >= 512 && requested <= 32767) { w.EnvChange(4, requested.ToString(), packetSize.ToString()); packetSize = requested; }
        w.Done(0xFD, 0, 0, 0);
    }

    /// <summary>
    /// Only sp_executesql, by name or by its procedure id 10, is run; any other procedure gets
    /// error 2812, where SQL Server would execute it. The second argument, the parameter-definition
    /// list, is skipped, so parameters take their types from the values sent. The return status is
    /// always 0.
    /// </summary>
    void Rpc(byte[] data, TokenWriter w)
    {
        var r = new Reader(data); r.SkipAllHeaders();
        int nameLen = r.U16(); string proc = nameLen == 0xFFFF ? "#" + r.U16() : r.Chars(nameLen);
        r.U16();
        var args = new List<(string name, object val)>();
        while (!r.End) { string n = r.BVarChar(); r.U8(); args.Add((n, r.Value())); }
        if (proc != "#10" && !proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            w.Message(true, 2812, 62, 16, $"Could not find stored procedure '{proc}'.", 1);
            w.Done(0xFE, 0x02, 0xE0, 0); return;
        }
        var ps = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        for (int i = 2; i < args.Count; i++) ps[args[i].name] = args[i].val;
        bool err = engine.Execute(args.Count > 0 ? args[0].val as string ?? "" : "", ps, w, true);
        w.U8(0x79); w.I32(0);
        w.Done(0xFE, err ? 0x02 : 0, 0xE0, 0);
    }

    void Tm(byte[] data, TokenWriter w)
    {
        var r = new Reader(data); r.SkipAllHeaders();
        int req = r.U16();
        switch (req)
        {
            // The isolation-level byte of the begin request is read and dropped, so a level the
            // client asks for has no effect.
            case 5: r.U8(); engine.TmBegin(w); break;
            case 7: engine.TmCommit(w); break;
            case 8: engine.TmRollback(w); break;
            case 9: break; // save point: the code never uses it
            default: w.Message(true, 50000, 1, 16, $"transaction request {req} not supported", 1); break;
        }
        w.Done(0xFD, 0, 0, 0);
    }
}

public static class Server
{
    public static void Listen(int port, string pg)
    {
        // Only the loopback address is bound, so unlike a SQL Server listening on the network, the
        // port cannot be reached from other machines.
        var l = new TcpListener(IPAddress.Loopback, port);
        l.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
        l.Start();
        Console.WriteLine($"listening on 127.0.0.1:{port}");
        while (true)
        {
            var c = l.AcceptTcpClient(); c.NoDelay = true;
            new Thread(() => new Session(c, pg).Run()) { IsBackground = true }.Start();
        }
    }
}
