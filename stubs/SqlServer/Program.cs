// SQL Server stand-in, not Microsoft SQL Server: a small TDS 7.4 server on this machine for machines without
// SQL Server (tests, Linux runs). It serves System.Data.SqlClient unchanged: prelogin without encryption,
// login7 with SQL authentication against its own logins, SQL batches, RPC sp_executesql with typed
// parameters, transactions. Each database is a SQLite file in the data folder; Engine.cs carries out the
// T-SQL that the product sends.
// Start: dotnet SqlServerStub.dll --port P --data DIR --sa LOGIN --password PW
// (LOGIN becomes a sysadmin login with password PW; --port 0 takes a free port, printed at start.)
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

/// <summary>
/// Accepts TCP connections and gives each one a Session on its own background thread, numbered
/// upward from 51 as its server process id. Session joins TDS packets into messages and decodes
/// prelogin, login, batch, RPC and transaction requests, using Rd for RPC parameters. It hands
/// these requests to Engine and sends back the Tok token stream, split into packets of the
/// negotiated size.
/// </summary>
static class Program
{
    static int Main(string[] args)
    {
        string Arg(string n) { int i = Array.IndexOf(args, n); return i >= 0 && i + 1 < args.Length ? args[i + 1] : null; }
        if (Arg("--data") == null || Arg("--sa") == null)
        {
            Console.Error.WriteLine("usage: SqlServerStub --port P --data DIR --sa LOGIN --password PW");
            return 2;
        }
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        var engine = new Engine(Arg("--data"), Arg("--sa"), Arg("--password") ?? "");
        var listener = new TcpListener(IPAddress.Any, int.Parse(Arg("--port") ?? "1433"));
        listener.Start();
        Console.WriteLine($"SqlServerStub listening on port {((IPEndPoint)listener.LocalEndpoint).Port}");
        int spid = 50;
        while (true)
        {
            var s = new Session(listener.AcceptTcpClient(), engine, Interlocked.Increment(ref spid));
            new Thread(s.Run) { IsBackground = true }.Start();
        }
    }
}

/// <summary>A SQL error as the client sees it (number, severity, text).</summary>
sealed class SqlErr(int number, string message, byte cls = 16) : Exception(message)
{
    public readonly int Number = number;
    public readonly byte Class = cls;
}

/// <summary>Builds a TDS token stream.</summary>
sealed class Tok
{
    public readonly MemoryStream M = new();
    public static readonly byte[] Collation = [0x09, 0x04, 0xD0, 0x00, 0x34]; // SQL_Latin1_General_CP1_CI_AS
    public void B(int v) => M.WriteByte((byte)v);
    public void U16(int v) { B(v); B(v >> 8); }
    public void I32(int v) { U16(v); U16(v >> 16); }
    public void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
    public void Bytes(byte[] b) => M.Write(b);
    public void BVar(string s) { B(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void Append(Tok t) => t.M.WriteTo(M);

    public void Env(int type, byte[] now, byte[] old) { B(0xE3); U16(3 + now.Length + old.Length); B(type); B(now.Length); Bytes(now); B(old.Length); Bytes(old); }
    public void EnvStr(int type, string now, string old) { B(0xE3); U16(3 + 2 * (now.Length + old.Length)); B(type); BVar(now); BVar(old); }
    public void Done(int token, int status, int cmd, long count) { B(token); U16(status); U16(cmd); I64(count); }
    public void Error(SqlErr e)
    {
        string srv = Environment.MachineName;
        B(0xAA); U16(4 + 1 + 1 + 2 + 2 * e.Message.Length + 1 + 2 * srv.Length + 1 + 4);
        I32(e.Number); B(1); B(e.Class); UsVar(e.Message); BVar(srv); BVar(""); I32(1);
    }

    /// <summary>COLMETADATA and ROW tokens of one result set.</summary>
    public void Result(List<Col> cols, List<object[]> rows)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            // Every column is reported as nullable and updatable with user type 0, whereas SQL
            // Server sends each column's real nullability and updatability.
            I32(0); U16(0x0001 | 0x0008); B(c.Ty); // user type, flags: nullable, updatable
            switch (c.Ty)
            {
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: U16(c.Len); Bytes(Collation); break;
                case 0xA5: case 0xAD: U16(c.Len); break;
                case 0x63: case 0x23: case 0x22:
                    I32(c.Ty == 0x63 ? 0x7FFFFFFE : 0x7FFFFFFF);
                    if (c.Ty != 0x22) Bytes(Collation);
                    B(1); UsVar(c.Table ?? "t"); break;
                case 0x6A: B(17); B(c.Prec); B(c.Scale); break;
                default: B(c.Len); break;
            }
            BVar(c.Name ?? "");
        }
        foreach (var r in rows)
        {
            B(0xD1);
            for (int i = 0; i < cols.Count; i++) Value(cols[i], r[i]);
        }
    }

    void Value(Col c, object v)
    {
        bool isNull = v == null;
        switch (c.Ty)
        {
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                if (isNull) { U16(0xFFFF); return; }
                var b = Conv.Bytes(c, v); U16(b.Length); Bytes(b); return;
            case 0x63: case 0x23: case 0x22:
                if (isNull) { B(0); return; }
                // The text pointer and timestamp are sent as zeros, whereas SQL Server sends real
                // ones for text, ntext and image values.
                var t = Conv.Bytes(c, v); B(16); Bytes(new byte[16]); Bytes(new byte[8]); I32(t.Length); Bytes(t); return;
        }
        if (isNull) { B(0); return; }
        switch (c.Ty)
        {
            case 0x26:
                long l = Conv.Long(v, c); B(c.Len);
                if (c.Len == 1) B((int)l); else if (c.Len == 2) U16((int)l); else if (c.Len == 4) I32((int)l); else I64(l);
                break;
            case 0x68: B(1); B(Conv.Long(v, c) != 0 ? 1 : 0); break;
            case 0x6D:
                double d = Conv.Double(v, c); B(c.Len);
                if (c.Len == 4) Bytes(BitConverter.GetBytes((float)d)); else Bytes(BitConverter.GetBytes(d));
                break;
            case 0x6E: long m = (long)Math.Round(Conv.Decimal(v, c) * 10000m); B(8); I32((int)(m >> 32)); I32((int)m); break;
            case 0x6A:
                var x = Math.Round(Conv.Decimal(v, c), c.Scale);
                var big = new BigInteger(Math.Abs(x) * (decimal)Math.Pow(10, c.Scale));
                var mag = new byte[16]; big.TryWriteBytes(mag, out _, isUnsigned: true);
                B(17); B(x < 0 ? 0 : 1); Bytes(mag); break;
            case 0x6F:
                var dt = Conv.Date(v, c); var span = dt - new DateTime(1900, 1, 1);
                int days = span.Days; long ticks = (long)Math.Round((span - TimeSpan.FromDays(days)).TotalMilliseconds * 0.3);
                if (ticks >= 25920000) { days++; ticks = 0; }
                B(8); I32(days); I32((int)ticks); break;
            case 0x24: B(16); Bytes(Conv.Guid(v, c).ToByteArray()); break;
        }
    }
}

/// <summary>One column of a result set: its TDS type, length (bytes), precision and scale.</summary>
sealed class Col
{
    public string Name, Table, Decl; public byte Ty, Prec, Scale; public int Len;
}

/// <summary>Reads request payloads.</summary>
sealed class Rd(byte[] d, int pos)
{
    public int Pos = pos;
    public bool More => Pos < d.Length;
    public int Peek => d[Pos];
    public int B() => d[Pos++];
    public int U16() { int v = d[Pos] | d[Pos + 1] << 8; Pos += 2; return v; }
    public int I32() { int v = BitConverter.ToInt32(d, Pos); Pos += 4; return v; }
    public byte[] Take(int n) { var b = d[Pos..(Pos + n)]; Pos += n; return b; }
    public string Str(int chars) => Encoding.Unicode.GetString(Take(2 * chars));
    public string BVar() => Str(B());

    /// <summary>A TYPE_INFO and the value that follows it (RPC parameters).</summary>
    public object Typed()
    {
        int ty = B();
        switch (ty)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    B(); int n = B(); if (n == 0) return null;
                    var b = Take(n);
                    return ty switch
                    {
                        0x26 => n switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) },
                        0x68 => b[0] != 0,
                        0x6D => n == 4 ? (double)BitConverter.ToSingle(b) : BitConverter.ToDouble(b),
                        0x6E => (n == 4 ? BitConverter.ToInt32(b) : ((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m,
                        0x6F => n == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2))
                                       : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3)),
                        _ => new Guid(b),
                    };
                }
            case 0x6A: case 0x6C:
                {
                    B(); B(); int scale = B(); int n = B(); if (n == 0) return null;
                    int sign = B(); var mag = new BigInteger(Take(n - 1), isUnsigned: true);
                    var v = (decimal)mag / (decimal)BigInteger.Pow(10, scale);
                    return sign == 0 ? -v : v;
                }
            case 0x28:
                {
                    int n = B(); if (n == 0) return null;
                    var b = Take(3); return new DateTime(1, 1, 1).AddDays(b[0] | b[1] << 8 | b[2] << 16);
                }
            case 0x2A:
                {
                    int scale = B(); int n = B(); if (n == 0) return null;
                    var b = Take(n); long t = 0;
                    for (int i = n - 4; i >= 0; i--) t = t << 8 | b[i];
                    for (int i = scale; i < 7; i++) t *= 10;
                    return new DateTime(1, 1, 1).AddDays(b[n - 3] | b[n - 2] << 8 | b[n - 1] << 16).AddTicks(t);
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    int max = U16(); if (ty != 0xA5 && ty != 0xAD) Take(5);
                    byte[] b;
                    if (max == 0xFFFF) b = Plp();
                    else { int n = U16(); b = n == 0xFFFF ? null : Take(n); }
                    if (b == null) return null;
                    return ty switch { 0xE7 or 0xEF => Encoding.Unicode.GetString(b), 0xA7 or 0xAF => Encoding.GetEncoding(1252).GetString(b), _ => b };
                }
            case 0x63: case 0x23: case 0x22:
                {
                    I32(); if (ty != 0x22) Take(5);
                    int n = I32(); if (n == -1) return null;
                    var b = Take(n);
                    return ty == 0x63 ? Encoding.Unicode.GetString(b) : ty == 0x23 ? Encoding.GetEncoding(1252).GetString(b) : b;
                }
            // Types not listed here, such as time, datetimeoffset or table-valued parameters, are
            // refused with error 8009, whereas SQL Server accepts them.
            default: throw new SqlErr(8009, $"The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Type 0x{ty:X2} is not supported here.");
        }
    }

    byte[] Plp()
    {
        ulong total = BitConverter.ToUInt64(d, Pos); Pos += 8;
        if (total == ulong.MaxValue) return null;
        var m = new MemoryStream();
        for (int n; (n = I32()) != 0;) m.Write(Take(n));
        return m.ToArray();
    }
}

/// <summary>One client connection: TDS packets in and out.</summary>
sealed class Session(TcpClient client, Engine engine, int spid)
{
    readonly NetworkStream ns = client.GetStream();
    int packetSize = 4096;
    byte packetId;
    Ctx ctx;

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = Read();
                if (data == null) return;
                var t = new Tok();
                if (ctx != null && (status & 0x18) != 0) engine.Reset(ctx, t, (status & 0x10) != 0);
                switch (type)
                {
                    case 0x12: Prelogin(t); break;
                    case 0x10: if (!Login(data, t)) { Send(t); return; } break;
                    case 0x01:
                        int h = BitConverter.ToInt32(data, 0);
                        engine.Batch(ctx, Encoding.Unicode.GetString(data, h, data.Length - h), t); break;
                    case 0x03: Rpc(data, t); break;
                    case 0x0E: Tm(data, t); break;
                    // Requests are read and handled one at a time, so an attention is acknowledged
                    // only after the previous request has finished; SQL Server cancels a request
                    // that is still running.
                    case 0x06: t.Done(0xFD, 0x20, 0, 0); break;
                    default: return;
                }
                Send(t);
                if (type == 0x10) packetSize = ctx.PacketSize;
            }
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception e) { Console.Error.WriteLine($"session {spid}: {e}"); }
        finally { engine.Leave(ctx); client.Close(); }
    }

    (int, int, byte[]) Read()
    {
        var m = new MemoryStream(); var hdr = new byte[8]; int type = 0, status = 0, first = -1;
        do
        {
            if (!Fill(hdr)) return (0, 0, null);
            if (first < 0) { type = hdr[0]; first = hdr[1]; }
            status = hdr[1];
            var body = new byte[(hdr[2] << 8 | hdr[3]) - 8];
            if (!Fill(body)) return (0, 0, null);
            m.Write(body);
        } while ((status & 1) == 0);
        return (type, first, m.ToArray());
    }

    bool Fill(byte[] b)
    {
        for (int n = 0, r; n < b.Length; n += r)
            if ((r = ns.Read(b, n, b.Length - n)) == 0) return false;
        return true;
    }

    void Send(Tok t)
    {
        var data = t.M.ToArray(); int max = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off); bool last = off + n == data.Length;
            var p = new byte[n + 8];
            p[0] = 0x04; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
            p[4] = (byte)(spid >> 8); p[5] = (byte)spid; p[6] = ++packetId;
            Array.Copy(data, off, p, 8, n);
            ns.Write(p); off += n;
        } while (off < data.Length);
    }

    static void Prelogin(Tok t)
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; the data follows the 26-byte option list.
        (int opt, byte[] val)[] o = [(0, [11, 0, 0, 0, 0, 0]), (1, [2]), (2, [0]), (3, []), (4, [0])];
        int off = o.Length * 5 + 1;
        foreach (var (opt, val) in o) { t.B(opt); t.B(off >> 8); t.B(off); t.B(val.Length >> 8); t.B(val.Length); off += val.Length; }
        t.B(0xFF);
        foreach (var (_, val) in o) t.Bytes(val);
    }

    bool Login(byte[] d, Tok t)
    {
        string F(int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), 2 * BitConverter.ToUInt16(d, at + 2));
        var pw = new byte[2 * BitConverter.ToUInt16(d, 46)];
        for (int i = 0; i < pw.Length; i++) { int b = d[BitConverter.ToUInt16(d, 44) + i] ^ 0xA5; pw[i] = (byte)((b << 4 | b >> 4) & 0xFF); }
        try
        {
            // Integrated authentication is always refused here, whereas SQL Server accepts Windows
            // logins where they are set up.
            if ((d[25] & 0x80) != 0) throw new SqlErr(18452, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication.", 14);
            ctx = engine.Login(F(40), Encoding.Unicode.GetString(pw), F(68), () => client.Close());
        }
        catch (SqlErr e)
        {
            t.Error(e);
            if (e.Number != 18456 && e.Number != 18452) t.Error(new SqlErr(18456, $"Login failed for user '{F(40)}'.", 14));
            t.Done(0xFD, 2, 0, 0);
            return false;
        }
        ctx.PacketSize = Math.Clamp(BitConverter.ToInt32(d, 8), 512, 32767);
        t.EnvStr(1, ctx.Db, "master");
        t.Env(7, Tok.Collation, []);
        const string prog = "SqlServerStub";
        t.B(0xAD); t.U16(1 + 4 + 1 + 2 * prog.Length + 4); t.B(1); t.Bytes([0x74, 0, 0, 4]); t.BVar(prog); t.Bytes([11, 0, 0, 0]);
        t.EnvStr(4, ctx.PacketSize.ToString(), "4096");
        t.Done(0xFD, 0, 0, 0);
        return true;
    }

    void Rpc(byte[] d, Tok t)
    {
        var r = new Rd(d, BitConverter.ToInt32(d, 0));
        while (r.More)
        {
            int n = r.U16();
            // Of the procedures sent by number, only 10 (sp_executesql) keeps its name; SQL Server
            // also runs others by number, such as sp_prepare and sp_execute.
            string proc = n == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "sp_unknown") : r.Str(n);
            r.U16();
            var ps = new List<(string, object)>();
            try
            {
                while (r.More && r.Peek != 0xFF && r.Peek != 0x80) { string name = r.BVar(); r.B(); ps.Add((name, r.Typed())); }
            }
            catch (SqlErr e) { t.Error(e); t.Done(0xFD, 2, 0, 0); return; }
            engine.Rpc(ctx, proc, ps, t);
            if (r.More) r.B();
        }
    }

    void Tm(byte[] d, Tok t)
    {
        var r = new Rd(d, BitConverter.ToInt32(d, 0));
        int req = r.U16();
        try
        {
            // Only begin, commit and rollback are acted on; any other request, such as saving a
            // transaction, gets a plain DONE, whereas SQL Server carries it out.
            if (req == 5) engine.Begin(ctx, t);
            else if (req == 7 || req == 8)
            {
                r.BVar(); int flags = r.More ? r.B() : 0;
                engine.End(ctx, req == 7, t);
                if ((flags & 1) != 0) engine.Begin(ctx, t);
            }
            t.Done(0xFD, 0, 0, 0);
        }
        catch (SqlErr e) { t.Error(e); t.Done(0xFD, 2, 0, 0); }
    }
}
