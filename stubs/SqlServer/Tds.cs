// Stands in for: SQL Server's TDS 7.4 wire protocol (MS-TDS): packets, the tokens of a response, and the typed
// values of RPC parameters — only what System.Data.SqlClient (Mono 6.8) needs for this project.
using System.Data.SqlTypes;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStub;

/// <summary>How a value travels in TDS: the type byte and its length, precision and scale.</summary>
public sealed class ColType
{
    public const byte IntN = 0x26, BitN = 0x68, DecN = 0x6A, FltN = 0x6D, DateTimeN = 0x6F, NVarChar = 0xE7, VarBin = 0xA5, Guid = 0x24;
    public byte Tds; public int Len; public byte Prec, Scale; public string Name = "";
    public bool Plp => (Tds == NVarChar || Tds == VarBin) && Len == 0xFFFF;
    public static ColType Of(byte tds, int len, byte prec = 0, byte scale = 0) => new() { Tds = tds, Len = len, Prec = prec, Scale = scale };
}

/// <summary>Builds the tokens of one response.</summary>
public sealed class TokenWriter
{
    public readonly MemoryStream Ms = new();
    readonly BinaryWriter w;
    public TokenWriter() { w = new BinaryWriter(Ms, Encoding.Unicode); }
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS

    public void Byte(byte b) => w.Write(b);
    public void UShort(int v) => w.Write((ushort)v);
    void BVarChar(string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
    void UsVarChar(string s) { w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

    public void Done(byte token, int status, int curCmd, long count)
    { w.Write(token); w.Write((ushort)status); w.Write((ushort)curCmd); w.Write(count); }

    public void Message(bool error, int number, string msg, byte cls, string proc = "", int line = 1)
    {
        var body = new MemoryStream(); var b = new BinaryWriter(body);
        // The state byte is fixed at 1 in this stub, where SQL Server sends the state that belongs
        // to the actual error.
        b.Write(number); b.Write((byte)1); b.Write(cls);
        if (msg.Length > 4000) msg = msg[..4000];
        b.Write((ushort)msg.Length); b.Write(Encoding.Unicode.GetBytes(msg));
        // The server-name field always goes out empty in this stub, where SQL Server sends its own
        // server name.
        b.Write((byte)0); b.Write((byte)proc.Length); b.Write(Encoding.Unicode.GetBytes(proc)); b.Write(line);
        w.Write(error ? (byte)0xAA : (byte)0xAB); w.Write((ushort)body.Length); w.Write(body.ToArray());
    }

    public void EnvChange(byte type, byte[] newV, byte[] oldV)
    {
        w.Write((byte)0xE3); w.Write((ushort)(1 + newV.Length + oldV.Length)); w.Write(type); w.Write(newV); w.Write(oldV);
    }
    public static byte[] BStr(string s) { var b = Encoding.Unicode.GetBytes(s); return new[] { (byte)s.Length }.Concat(b).ToArray(); }
    public static byte[] BBytes(byte[] v) => new[] { (byte)v.Length }.Concat(v).ToArray();

    public void LoginAck(string db, int packetSize)
    {
        EnvChange(1, BStr(db), BStr("master"));
        EnvChange(7, BBytes(Collation), new byte[] { 0 });
        EnvChange(2, BStr("us_english"), BStr(""));
        const string prog = "Microsoft SQL Server";
        w.Write((byte)0xAD); w.Write((ushort)(1 + 4 + 1 + prog.Length * 2 + 4));
        w.Write((byte)1); w.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
        BVarChar(prog); w.Write(new byte[] { 10, 50, 0x06, 0x40 });      // 10.50.1600: SQL Server 2008 R2
        EnvChange(4, BStr(packetSize.ToString()), BStr("4096"));
        Done(0xFD, 0, 0, 0);
    }

    public void ColMetadata(List<ColType> cols)
    {
        w.Write((byte)0x81); w.Write((ushort)cols.Count);
        // Every column is sent with UserType 0 and the same flags word, which marks it nullable
        // whatever its definition says, where SQL Server reports each column's real nullability
        // and identity flag.
        foreach (var c in cols) { w.Write(0u); w.Write((ushort)0x0009); TypeInfo(c); BVarChar(c.Name.Length > 128 ? c.Name[..128] : c.Name); }
    }

    public void TypeInfo(ColType c)
    {
        w.Write(c.Tds);
        switch (c.Tds)
        {
            case ColType.DecN: w.Write((byte)17); w.Write(c.Prec); w.Write(c.Scale); break;
            case ColType.NVarChar: w.Write((ushort)c.Len); w.Write(Collation); break;
            case ColType.VarBin: w.Write((ushort)c.Len); break;
            default: w.Write((byte)c.Len); break;
        }
    }

    public void Row(List<ColType> cols, object[] vals)
    {
        w.Write((byte)0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i], vals[i]);
    }

    public void ReturnStatus(int v) { w.Write((byte)0x79); w.Write(v); }

    public void ReturnValue(int ordinal, string name, ColType c, object v)
    {
        w.Write((byte)0xAC); w.Write((ushort)ordinal); BVarChar(name); w.Write((byte)1); w.Write(0u); w.Write((ushort)0x0009);
        TypeInfo(c); Value(c, v);
    }

    public void Value(ColType c, object v)
    {
        if (v == null || v is DBNull)
        {
            if (c.Plp) w.Write(ulong.MaxValue);
            else if (c.Tds == ColType.NVarChar || c.Tds == ColType.VarBin) w.Write((ushort)0xFFFF);
            else w.Write((byte)0);
            return;
        }
        switch (c.Tds)
        {
            case ColType.IntN:
                w.Write((byte)c.Len);
                long l = v is bool bb ? (bb ? 1 : 0) : Convert.ToInt64(v is decimal dd ? decimal.Truncate(dd) : v);
                if (c.Len == 1) w.Write((byte)l); else if (c.Len == 2) w.Write((short)l); else if (c.Len == 4) w.Write((int)l); else w.Write(l);
                break;
            case ColType.BitN: w.Write((byte)1); w.Write((byte)(Convert.ToBoolean(v) ? 1 : 0)); break;
            case ColType.FltN:
                w.Write((byte)c.Len);
                if (c.Len == 4) w.Write(Convert.ToSingle(v)); else w.Write(Convert.ToDouble(v));
                break;
            case ColType.DecN:
                {
                    var sd = SqlDecimal.ConvertToPrecScale(new SqlDecimal(Math.Round(Convert.ToDecimal(v), c.Scale)), 38, c.Scale);
                    w.Write((byte)17); w.Write((byte)(sd.IsPositive ? 1 : 0));
                    foreach (var x in sd.Data) w.Write(x);
                    break;
                }
            case ColType.DateTimeN:
                {
                    var (days, ticks) = DateTimeToTds(v is DateTimeOffset dto ? dto.DateTime : v is DateOnly d0 ? d0.ToDateTime(TimeOnly.MinValue) : Convert.ToDateTime(v));
                    w.Write((byte)8); w.Write(days); w.Write(ticks);
                    break;
                }
            case ColType.Guid: w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
            case ColType.NVarChar: Bytes(c, Encoding.Unicode.GetBytes(Str(v))); break;
            case ColType.VarBin: Bytes(c, (byte[])v); break;
        }
    }

    void Bytes(ColType c, byte[] b)
    {
        if (!c.Plp) { w.Write((ushort)b.Length); w.Write(b); return; }
        w.Write((ulong)b.Length);
        if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
        w.Write(0);
    }

    public static string Str(object v) => v switch
    {
        string s => s,
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff"),
        bool b => b ? "1" : "0",
        TimeSpan t => t.ToString(@"hh\:mm\:ss"),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    static readonly DateTime Base1900 = new(1900, 1, 1);
    /// <summary>SQL Server datetime: days since 1900 and 1/300 s ticks. A value keeps whole microseconds
    /// (round(ticks * 10000 / 3)), so that what the client reads and sends back compares equal in PostgreSQL.</summary>
    public static (int, uint) DateTimeToTds(DateTime d)
    {
        int days = (int)(d.Date - Base1900).TotalDays;
        long us = (d.TimeOfDay.Ticks + 5) / 10;
        long ticks = (long)Math.Round(us * 3 / 10000.0, MidpointRounding.AwayFromZero);
        if (ticks >= 25920000) { days++; ticks = 0; }
        return (days, (uint)ticks);
    }
    public static DateTime TdsToDateTime(int days, uint ticks) =>
        Base1900.AddDays(days).AddTicks((long)Math.Round((long)ticks * 10000 / 3.0, MidpointRounding.AwayFromZero) * 10);
}

/// <summary>Reads a request's payload.</summary>
public sealed class PayloadReader
{
    static readonly Encoding Ansi = GetAnsi();
    static Encoding GetAnsi() { Encoding.RegisterProvider(CodePagesEncodingProvider.Instance); return Encoding.GetEncoding(1252); }
    readonly byte[] b; public int Pos;
    public PayloadReader(byte[] data, int pos = 0) { b = data; Pos = pos; }
    public bool More => Pos < b.Length;
    public byte Byte() => b[Pos++];
    public byte Peek() => b[Pos];
    public ushort UShort() { var v = BitConverter.ToUInt16(b, Pos); Pos += 2; return v; }
    public int Int() { var v = BitConverter.ToInt32(b, Pos); Pos += 4; return v; }
    public uint UInt() { var v = BitConverter.ToUInt32(b, Pos); Pos += 4; return v; }
    public long Long() { var v = BitConverter.ToInt64(b, Pos); Pos += 8; return v; }
    public byte[] Bytes(int n) { var v = new byte[n]; Array.Copy(b, Pos, v, 0, n); Pos += n; return v; }
    public string Unicode(int chars) { var s = Encoding.Unicode.GetString(b, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => Unicode(Byte());
    public string Rest() => Encoding.Unicode.GetString(b, Pos, b.Length - Pos);
    public void SkipAllHeaders() { int total = BitConverter.ToInt32(b, Pos); Pos += total; }

    byte[] Plp()
    {
        ulong total = (ulong)Long();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true) { int n = Int(); if (n == 0) break; ms.Write(b, Pos, n); Pos += n; }
        return ms.ToArray();
    }

    /// <summary>An RPC parameter's TYPE_INFO and value, as a .NET value and the PostgreSQL type of the variable.</summary>
    public (object value, string pgType, ColType back) TypedValue()
    {
        byte t = Byte();
        switch (t)
        {
            case 0x1F: return (null, "citext", ColType.Of(ColType.NVarChar, 8000));
            case 0x30: return (Byte(), "smallint", ColType.Of(ColType.IntN, 1));
            case 0x34: return ((short)UShort(), "smallint", ColType.Of(ColType.IntN, 2));
            case 0x38: return (Int(), "integer", ColType.Of(ColType.IntN, 4));
            case 0x7F: return (Long(), "bigint", ColType.Of(ColType.IntN, 8));
            case 0x32: return (Byte() != 0, "boolean", ColType.Of(ColType.BitN, 1));
            case 0x3B: { var v = BitConverter.ToSingle(b, Pos); Pos += 4; return (v, "real", ColType.Of(ColType.FltN, 4)); }
            case 0x3E: { var v = BitConverter.ToDouble(b, Pos); Pos += 8; return (v, "double precision", ColType.Of(ColType.FltN, 8)); }
            case 0x3D: { int d = Int(); uint tk = UInt(); return (TokenWriter.TdsToDateTime(d, tk), "timestamp", ColType.Of(ColType.DateTimeN, 8)); }
            case ColType.IntN: case ColType.BitN: case ColType.FltN: case ColType.DateTimeN: case 0x6E: case ColType.Guid:
                {
                    int max = Byte(); int len = Byte();
                    string pg = t switch { ColType.IntN => max == 8 ? "bigint" : max == 1 ? "numeric(3,0)" : max == 2 ? "smallint" : "integer", ColType.BitN => "boolean", ColType.FltN => max == 4 ? "real" : "double precision", ColType.DateTimeN => "timestamp", 0x6E => "numeric(19,4)", _ => "uuid" };
                    var back = t switch { ColType.BitN => ColType.Of(ColType.BitN, 1), ColType.FltN => ColType.Of(ColType.FltN, max), ColType.DateTimeN => ColType.Of(ColType.DateTimeN, 8), 0x6E => ColType.Of(ColType.DecN, 17, 19, 4), ColType.Guid => ColType.Of(ColType.Guid, 16), _ => ColType.Of(ColType.IntN, max) };
                    if (len == 0) return (null, pg, back);
                    object v = t switch
                    {
                        ColType.IntN => len == 1 ? Byte() : len == 2 ? (short)UShort() : len == 4 ? Int() : Long(),
                        ColType.BitN => Byte() != 0,
                        ColType.FltN => len == 4 ? BitConverter.ToSingle(Bytes(4)) : BitConverter.ToDouble(Bytes(8)),
                        ColType.DateTimeN => len == 4 ? new DateTime(1900, 1, 1).AddDays(UShort()).AddMinutes(UShort()) : TokenWriter.TdsToDateTime(Int(), UInt()),
                        0x6E => len == 4 ? Int() / 10000m : (((long)Int() << 32) | UInt()) / 10000m,
                        _ => new Guid(Bytes(16))
                    };
                    if (t == ColType.IntN && len == 1) v = Convert.ToDecimal(v);
                    return (v, pg, back);
                }
            case ColType.DecN: case 0x6C:
                {
                    Byte(); byte prec = Byte(), scale = Byte(); int len = Byte();
                    string pg = "numeric(" + prec + "," + scale + ")";
                    var back = ColType.Of(ColType.DecN, 17, prec, scale);
                    if (len == 0) return (null, pg, back);
                    bool pos = Byte() == 1; var mag = Bytes(len - 1);
                    var ints = new int[4];
                    for (int i = 0; i < 4; i++) ints[i] = i * 4 < mag.Length ? BitConverter.ToInt32(mag.Concat(new byte[16]).ToArray(), i * 4) : 0;
                    return (new SqlDecimal(prec, scale, pos, ints).Value, pg, back);
                }
            case 0x28:
                {
                    int len = Byte(); if (len == 0) return (null, "date", ColType.Of(ColType.DateTimeN, 8));
                    var x = Bytes(3); return (new DateTime(1, 1, 1).AddDays(x[0] | x[1] << 8 | x[2] << 16), "date", ColType.Of(ColType.DateTimeN, 8));
                }
            case 0x29: case 0x2A: case 0x2B:
                {
                    byte scale = Byte(); int len = Byte();
                    string pg = t == 0x29 ? "time" : t == 0x2A ? "timestamp" : "timestamptz";
                    // The time, datetime2 and datetimeoffset types all come back as 8-byte
                    // datetime in this stub. An output parameter of these types therefore loses
                    // precision finer than 1/300 s, and its offset, where SQL Server returns the
                    // declared type.
                    var back = ColType.Of(ColType.DateTimeN, 8);
                    if (len == 0) return (null, pg, back);
                    int tl = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    var tb = Bytes(tl).Concat(new byte[8]).ToArray();
                    long units = BitConverter.ToInt64(tb, 0);
                    long ticks = units * (long)Math.Pow(10, 7 - scale);
                    if (t == 0x29) return (new TimeSpan(ticks), pg, back);
                    var x = Bytes(3); var d = new DateTime(1, 1, 1).AddDays(x[0] | x[1] << 8 | x[2] << 16).AddTicks(ticks);
                    if (t == 0x2B) { short off = (short)UShort(); d = d.AddMinutes(off); }
                    return (d, pg, back);
                }
            case 0xA7: case 0xAF: case ColType.NVarChar: case 0xEF:
                {
                    // The five collation bytes are skipped. Non-Unicode text is then always
                    // decoded as code page 1252, where SQL Server decodes it by the collation that
                    // the parameter carries.
                    int max = UShort(); Bytes(5);
                    bool uni = t == ColType.NVarChar || t == 0xEF;
                    // Char and varchar parameters come back as nvarchar here, where SQL Server
                    // returns an output parameter in its declared type.
                    var back = ColType.Of(ColType.NVarChar, max == 0xFFFF ? 0xFFFF : 8000);
                    byte[] data;
                    if (max == 0xFFFF) data = Plp();
                    else { int len = UShort(); data = len == 0xFFFF ? null : Bytes(len); }
                    return (data == null ? null : uni ? Encoding.Unicode.GetString(data) : Ansi.GetString(data), "citext", back);
                }
            case ColType.VarBin: case 0xAD:
                {
                    int max = UShort();
                    var back = ColType.Of(ColType.VarBin, max == 0xFFFF ? 0xFFFF : 8000);
                    if (max == 0xFFFF) return (Plp(), "bytea", back);
                    int len = UShort(); return (len == 0xFFFF ? null : Bytes(len), "bytea", back);
                }
            case 0x23: case 0x63: case 0x22:
                {
                    Int(); if (t != 0x22) Bytes(5);
                    int len = Int();
                    var data = len < 0 ? null : Bytes(len);
                    if (t == 0x22) return (data, "bytea", ColType.Of(ColType.VarBin, 0xFFFF));
                    return (data == null ? null : t == 0x63 ? Encoding.Unicode.GetString(data) : Ansi.GetString(data), "citext", ColType.Of(ColType.NVarChar, 0xFFFF));
                }
            // Any type byte not matched above throws in this stub. This includes parameter types
            // that SQL Server accepts, such as xml and sql_variant.
            default: throw new TsqlException($"parameter type 0x{t:X2} is not supported by the stand-in");
        }
    }
}

/// <summary>Packets on one client socket.</summary>
public sealed class PacketStream
{
    readonly NetworkStream s; public int PacketSize = 4096; byte packetId;
    public PacketStream(NetworkStream ns) { s = ns; }

    void ReadExact(byte[] buf, int n)
    {
        int got = 0;
        while (got < n) { int r = s.Read(buf, got, n - got); if (r <= 0) throw new EndOfStreamException(); got += r; }
    }

    /// <summary>One message (all packets up to end-of-message): type, status of its first packet, payload.</summary>
    public (byte type, byte status, byte[] data) Read()
    {
        var ms = new MemoryStream(); byte type = 0, status0 = 0; bool first = true;
        var h = new byte[8];
        while (true)
        {
            ReadExact(h, 8);
            int len = h[2] << 8 | h[3];
            var body = new byte[len - 8]; ReadExact(body, body.Length);
            if (first) { type = h[0]; status0 = h[1]; first = false; }
            ms.Write(body);
            if ((h[1] & 0x01) != 0) break;
        }
        return (type, status0, ms.ToArray());
    }

    public void Write(byte type, byte[] data)
    {
        int max = PacketSize - 8, off = 0;
        do
        {
            int n = Math.Min(max, data.Length - off);
            bool last = off + n >= data.Length;
            var p = new byte[n + 8];
            // The SPID bytes of the packet header stay zero here, where SQL Server sends the
            // session's process id.
            p[0] = type; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[6] = packetId++;
            Array.Copy(data, off, p, 8, n);
            s.Write(p, 0, p.Length);
            off += n;
        } while (off < data.Length);
        s.Flush();
    }
}
