// Stand-in for Microsoft SQL Server: the TDS token stream that the server writes (LOGINACK,
// ENVCHANGE, COLMETADATA, TABNAME, COLINFO, ROW, DONE*, RETURNSTATUS, ERROR) and the decoding of
// typed RPC parameter values.
using System.Numerics;
using System.Text;
using NpgsqlTypes;

namespace SqlServerStandIn;

/// <summary>How one result column goes on the wire.</summary>
class WireCol
{
    public string Name;
    public byte Type;          // TDS type: 0x26 INTN, 0x68 BITN, 0x6D FLTN, 0x6F DATETIMN, 0x6A DECIMALN, 0xE7 NVARCHAR, 0xA5 VARBINARY
    public int MaxLen;         // 0xFFFF: (max), sent as PLP
    public byte Precision, Scale;
    public bool Nullable = true;
    public string BaseTable, BaseColumn;
    public bool IsKey, IsExpression;
}

class TokenWriter
{
    public readonly MemoryStream Ms = new();
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

    public void B(byte b) => Ms.WriteByte(b);
    public void U16(int v) { B((byte)v); B((byte)(v >> 8)); }
    public void U32(uint v) { U16((int)(v & 0xFFFF)); U16((int)(v >> 16)); }
    public void U64(ulong v) { U32((uint)v); U32((uint)(v >> 32)); }
    public void Bytes(byte[] b) => Ms.Write(b, 0, b.Length);
    public void BVarchar(string s) { B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVarchar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    public void EnvChange(byte type, string newV, string oldV)
    {
        B(0xE3); U16(1 + 1 + 2 * newV.Length + 1 + 2 * oldV.Length); B(type); BVarchar(newV); BVarchar(oldV);
    }
    public void EnvChangeBytes(byte type, byte[] newV, byte[] oldV)
    {
        B(0xE3); U16(1 + 1 + newV.Length + 1 + oldV.Length); B(type);
        B((byte)newV.Length); Bytes(newV); B((byte)oldV.Length); Bytes(oldV);
    }
    public void LoginAck()
    {
        const string prog = "SQL Server stand-in";
        B(0xAD); U16(1 + 4 + 1 + 2 * prog.Length + 4);
        B(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); BVarchar(prog); Bytes(new byte[] { 16, 0, 0x0F, 0xA0 });
    }
    public void Done(byte token, int status, int curCmd, long count)
    {
        B(token); U16(status); U16(curCmd); U64((ulong)count);
    }
    public void ReturnStatus(int v) { B(0x79); U32((uint)v); }
    public void Error(int number, byte cls, string msg)
    {
        const string server = "127.0.0.1";
        B(0xAA); U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 4);
        // The error state is always 1, the procedure name empty and the line number 1, whatever
        // failed.
        U32((uint)number); B(1); B(cls); UsVarchar(msg); BVarchar(server); BVarchar(""); U32(1);
    }

    public void ColMetadata(List<WireCol> cols)
    {
        B(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            U32(0);                                   // user type
            U16((c.Nullable ? 0x01 : 0) | 0x08);      // nullable; updatable unknown (0x04 would make it read-only)
            B(c.Type);
            switch (c.Type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6F: B((byte)c.MaxLen); break;
                case 0x6A: B(17); B(c.Precision); B(c.Scale); break;
                case 0xE7: U16(c.MaxLen); Bytes(Collation); break;
                case 0xA5: U16(c.MaxLen); break;
            }
            BVarchar(c.Name);
        }
    }

    /// <summary>Browse information (TABNAME + COLINFO) that FillSchema and SqlCommandBuilder need.</summary>
    public void BrowseInfo(List<WireCol> cols)
    {
        var tables = cols.Where(c => c.BaseTable != null && !c.IsExpression).Select(c => c.BaseTable).Distinct().ToList();
        var tn = new TokenWriter();
        foreach (var t in tables) { tn.B(1); tn.UsVarchar(t); }
        B(0xA4); U16((int)tn.Ms.Length); Bytes(tn.Ms.ToArray());
        var ci = new TokenWriter();
        for (int i = 0; i < cols.Count; i++)
        {
            var c = cols[i];
            int tnum = c.BaseTable == null || c.IsExpression ? 0 : tables.IndexOf(c.BaseTable) + 1;
            bool diff = tnum > 0 && c.BaseColumn != null && c.BaseColumn != c.Name;
            ci.B((byte)(i + 1)); ci.B((byte)tnum);
            ci.B((byte)((tnum == 0 ? 0x04 : 0) | (c.IsKey ? 0x08 : 0) | (diff ? 0x20 : 0)));
            if (diff) ci.BVarchar(c.BaseColumn);
        }
        B(0xA5); U16((int)ci.Ms.Length); Bytes(ci.Ms.ToArray());
    }

    public void Row(List<WireCol> cols, object[] values)
    {
        B(0xD1);
        for (int i = 0; i < cols.Count; i++) Value(cols[i], values[i]);
    }

    void Value(WireCol c, object v)
    {
        bool isNull = v == null || v is DBNull;
        switch (c.Type)
        {
            case 0x26:
                if (isNull) { B(0); return; }
                B((byte)c.MaxLen);
                long l = Convert.ToInt64(v);
                if (c.MaxLen == 2) U16((int)l); else if (c.MaxLen == 4) U32((uint)(int)l); else U64((ulong)l);
                return;
            case 0x68:
                if (isNull) { B(0); return; }
                B(1); B((byte)(Convert.ToBoolean(v) ? 1 : 0));
                return;
            case 0x6D:
                if (isNull) { B(0); return; }
                B(8); Bytes(BitConverter.GetBytes(Convert.ToDouble(v)));
                return;
            case 0x6F:
                if (isNull) { B(0); return; }
                {
                    var d = v is DateOnly dOnly ? dOnly.ToDateTime(TimeOnly.MinValue) : Convert.ToDateTime(v);
                    int days = (d.Date - new DateTime(1900, 1, 1)).Days;
                    long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond);
                    if (ticks >= 300L * 86400) { days++; ticks = 0; }
                    B(8); U32((uint)days); U32((uint)ticks);
                }
                return;
            case 0x6A:
                if (isNull) { B(0); return; }
                {
                    decimal m = Convert.ToDecimal(v);
                    var big = Mantissa(m, c.Scale);
                    B(17); B((byte)(m < 0 ? 0 : 1));
                    var bytes = BigInteger.Abs(big).ToByteArray(isUnsigned: true, isBigEndian: false);
                    var buf = new byte[16];
                    Array.Copy(bytes, buf, Math.Min(16, bytes.Length));
                    Bytes(buf);
                }
                return;
            case 0xE7:
                {
                    byte[] b = isNull ? null : Encoding.Unicode.GetBytes(Text(v));
                    if (c.MaxLen == 0xFFFF) Plp(b);
                    else if (b == null) U16(0xFFFF);
                    else { U16(b.Length); Bytes(b); }
                }
                return;
            case 0xA5:
                Plp(isNull ? null : (byte[])v);
                return;
        }
    }

    static string Text(object v) => v switch
    {
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss"),
        TimeSpan t => t.ToString(@"hh\:mm\:ss"),
        bool b => b ? "1" : "0",
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    void Plp(byte[] b)
    {
        if (b == null) { U64(ulong.MaxValue); return; }
        U64((ulong)b.Length);
        if (b.Length > 0) { U32((uint)b.Length); Bytes(b); }
        U32(0);
    }

    public static BigInteger Mantissa(decimal m, int scale)
    {
        m = Math.Round(Math.Abs(m), Math.Min(scale, 28), MidpointRounding.AwayFromZero);
        int[] bits = decimal.GetBits(m);
        var mant = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
        int s = (bits[3] >> 16) & 0xFF;
        return s <= scale ? mant * BigInteger.Pow(10, scale - s) : mant / BigInteger.Pow(10, s - scale);
    }

    public static int ScaleOf(decimal m) => (decimal.GetBits(m)[3] >> 16) & 0xFF;
}

/// <summary>Reads the typed values of RPC parameters (the types SqlClient sends for AddWithValue/Add).</summary>
class ParamReader
{
    readonly byte[] d;
    public int P;
    public ParamReader(byte[] data, int pos) { d = data; P = pos; }

    public bool More => P < d.Length && d[P] != 0x80 && d[P] != 0xFF && d[P] != 0xFE;
    int U8() => d[P++];
    int U16() { int v = d[P] | (d[P + 1] << 8); P += 2; return v; }
    uint U32() { uint v = BitConverter.ToUInt32(d, P); P += 4; return v; }
    ulong U64() { ulong v = BitConverter.ToUInt64(d, P); P += 8; return v; }
    byte[] Take(int n) { var b = d[P..(P + n)]; P += n; return b; }
    public string BVarchar() { int n = U8(); return Encoding.Unicode.GetString(Take(2 * n)); }

    byte[] PlpOrShort(int maxLen)
    {
        if (maxLen == 0xFFFF)
        {
            ulong total = U64();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (uint n = U32(); n != 0; n = U32()) ms.Write(Take((int)n));
            return ms.ToArray();
        }
        int len = U16();
        return len == 0xFFFF ? null : Take(len);
    }

    /// <summary>One parameter: name, value (DBNull for NULL) and its PostgreSQL type.</summary>
    public (string Name, object Value, NpgsqlDbType Type) Read()
    {
        string name = BVarchar();
        U8(); // status flags
        int type = U8();
        object v;
        NpgsqlDbType t;
        switch (type)
        {
            case 0x26: // INTN
                {
                    U8(); int len = U8();
                    t = len == 8 ? NpgsqlDbType.Bigint : len == 2 ? NpgsqlDbType.Smallint : NpgsqlDbType.Integer;
                    // A tinyint parameter (length 1) is passed to PostgreSQL as smallint.
                    v = len switch { 0 => DBNull.Value, 1 => (object)(short)d[P], 2 => BitConverter.ToInt16(d, P), 4 => BitConverter.ToInt32(d, P), _ => BitConverter.ToInt64(d, P) };
                    if (len == 1) t = NpgsqlDbType.Smallint;
                    P += len;
                    break;
                }
            case 0x68: // BITN
                { U8(); int len = U8(); t = NpgsqlDbType.Boolean; v = len == 0 ? DBNull.Value : d[P] != 0; P += len; break; }
            case 0x6D: // FLTN
                {
                    U8(); int len = U8(); t = NpgsqlDbType.Double;
                    v = len == 0 ? DBNull.Value : len == 4 ? (double)BitConverter.ToSingle(d, P) : BitConverter.ToDouble(d, P);
                    P += len; break;
                }
            case 0x6E: // MONEYN
                {
                    U8(); int len = U8(); t = NpgsqlDbType.Numeric;
                    if (len == 0) v = DBNull.Value;
                    else if (len == 4) v = BitConverter.ToInt32(d, P) / 10000m;
                    else v = (((long)BitConverter.ToInt32(d, P) << 32) | BitConverter.ToUInt32(d, P + 4)) / 10000m;
                    P += len; break;
                }
            case 0x6F: // DATETIMN
                {
                    U8(); int len = U8(); t = NpgsqlDbType.Timestamp;
                    if (len == 0) v = DBNull.Value;
                    else if (len == 4) v = new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, P)).AddMinutes(BitConverter.ToUInt16(d, P + 2));
                    else v = new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, P)).AddTicks((long)Math.Round(BitConverter.ToUInt32(d, P + 4) * (double)TimeSpan.TicksPerSecond / 300));
                    P += len; break;
                }
            case 0x6A: case 0x6C: // DECIMALN / NUMERICN
                {
                    U8(); U8(); int scale = U8(); int len = U8(); t = NpgsqlDbType.Numeric;
                    if (len == 0) v = DBNull.Value;
                    else
                    {
                        int sign = d[P];
                        var mag = new byte[12];
                        Array.Copy(d, P + 1, mag, 0, Math.Min(12, len - 1));
                        v = new decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), sign == 0, (byte)scale);
                    }
                    P += len; break;
                }
            case 0x24: // GUID
                { U8(); int len = U8(); t = NpgsqlDbType.Uuid; v = len == 0 ? DBNull.Value : new Guid(d[P..(P + 16)]); P += len; break; }
            case 0x28: // DATEN
                {
                    int len = U8(); t = NpgsqlDbType.Date;
                    v = len == 0 ? DBNull.Value : new DateTime(1, 1, 1).AddDays(d[P] | (d[P + 1] << 8) | (d[P + 2] << 16));
                    P += len; break;
                }
            case 0x29: case 0x2A: // TIMEN, DATETIME2N
                {
                    int scale = U8(); int len = U8();
                    t = type == 0x29 ? NpgsqlDbType.Time : NpgsqlDbType.Timestamp;
                    if (len == 0) { v = DBNull.Value; break; }
                    int tl = type == 0x29 ? len : len - 3;
                    var tb = new byte[8]; Array.Copy(d, P, tb, 0, tl);
                    long ticks = BitConverter.ToInt64(tb) * (long)Math.Pow(10, 7 - scale);
                    if (type == 0x29) v = new TimeSpan(ticks);
                    else v = new DateTime(1, 1, 1).AddDays(d[P + tl] | (d[P + tl + 1] << 8) | (d[P + tl + 2] << 16)).AddTicks(ticks);
                    P += len; break;
                }
            case 0xE7: case 0xEF: case 0xA7: case 0xAF: // NVARCHAR, NCHAR, VARCHAR, CHAR
                {
                    int max = U16(); Take(5);
                    var b = PlpOrShort(max);
                    // varchar and char parameters are decoded as Latin1 whatever the collation
                    // bytes skipped above say, where SQL Server would use the collation's code
                    // page. All string parameters go to PostgreSQL untyped.
                    var enc = type == 0xE7 || type == 0xEF ? Encoding.Unicode : Encoding.Latin1;
                    t = NpgsqlDbType.Unknown;
                    v = b == null ? DBNull.Value : enc.GetString(b);
                    break;
                }
            case 0xA5: case 0xAD: // VARBINARY, BINARY
                {
                    int max = U16(); var b = PlpOrShort(max);
                    t = NpgsqlDbType.Bytea; v = b == null ? DBNull.Value : b;
                    break;
                }
            case 0x63: case 0x23: case 0x22: // NTEXT, TEXT, IMAGE: 4-byte max and length (-1 for NULL)
                {
                    U32(); if (type != 0x22) Take(5);
                    uint len = U32(); var b = len == uint.MaxValue ? null : Take((int)len);
                    t = type == 0x22 ? NpgsqlDbType.Bytea : NpgsqlDbType.Unknown;
                    v = b == null ? DBNull.Value : type == 0x22 ? (object)b : (type == 0x63 ? Encoding.Unicode : Encoding.Latin1).GetString(b);
                    break;
                }
            // Parameter types not listed, such as xml or table-valued parameters, are refused with
            // an exception, which the caller sends as error 8000.
            default:
                throw new NotSupportedException($"parameter type 0x{type:X2}");
        }
        return (name, v, t);
    }
}
