// Stand-in for the ERP's Microsoft SQL Server: TDS 7.4 wire encoding (packets, tokens, typed values) as the
// SqlClient of the program (System.Data.SqlClient under Mono) speaks it.
using System;
using System.Buffers.Binary;
using System.Collections.Generic;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>Little-endian token writer; subclasses decide where the bytes go.</summary>
    abstract class TdsSink
    {
        public abstract void Put(byte[] b, int off, int n);
        public void Put(byte[] b) => Put(b, 0, b.Length);
        readonly byte[] tmp = new byte[8];
        public void U8(int v) { tmp[0] = (byte)v; Put(tmp, 0, 1); }
        public void U16(int v) { BinaryPrimitives.WriteUInt16LittleEndian(tmp, (ushort)v); Put(tmp, 0, 2); }
        public void I32(int v) { BinaryPrimitives.WriteInt32LittleEndian(tmp, v); Put(tmp, 0, 4); }
        public void I64(long v) { BinaryPrimitives.WriteInt64LittleEndian(tmp, v); Put(tmp, 0, 8); }
        public void Uni(string s) => Put(Encoding.Unicode.GetBytes(s));
        public void BVarChar(string s) { s ??= ""; if (s.Length > 255) s = s.Substring(0, 255); U8(s.Length); Uni(s); }
        public void UsVarChar(string s) { s ??= ""; if (s.Length > 65535) s = s.Substring(0, 65535); U16(s.Length); Uni(s); }
    }

    sealed class TdsMem : TdsSink
    {
        public readonly MemoryStream M = new MemoryStream();
        public override void Put(byte[] b, int off, int n) => M.Write(b, off, n);
        public byte[] Bytes => M.ToArray();
    }

    /// <summary>Writes one response message as packets of the negotiated size (status EOM on the last one).</summary>
    sealed class TdsPacketWriter : TdsSink
    {
        readonly Stream s;
        byte[] buf = new byte[4096];
        int pos = 8, size = 4096;
        byte packetId = 1, type = 4;
        public int Spid;
        public TdsPacketWriter(Stream s) { this.s = s; }
        public int PacketSize { set { size = value; buf = new byte[value]; pos = 8; } }
        public void Begin(byte t = 4) { type = t; pos = 8; }
        public override void Put(byte[] b, int off, int n)
        {
            while (n > 0)
            {
                if (pos == size) Flush(false);
                int k = Math.Min(n, size - pos);
                Buffer.BlockCopy(b, off, buf, pos, k);
                pos += k; off += k; n -= k;
            }
        }
        public void End() => Flush(true);
        void Flush(bool last)
        {
            buf[0] = type; buf[1] = (byte)(last ? 1 : 0);
            buf[2] = (byte)(pos >> 8); buf[3] = (byte)pos;
            buf[4] = (byte)(Spid >> 8); buf[5] = (byte)Spid;
            buf[6] = packetId++; buf[7] = 0;
            s.Write(buf, 0, pos);
            if (last) s.Flush();
            pos = 8;
        }
    }

    /// <summary>Token and value encoding of server responses.</summary>
    static class Tds
    {
        public const byte ColMetaData = 0x81, Row = 0xD1, Done = 0xFD, DoneProc = 0xFE, DoneInProc = 0xFF, ReturnStatus = 0x79;
        public const int DoneMore = 0x01, DoneError = 0x02, DoneInXact = 0x04, DoneCount = 0x10, DoneAttn = 0x20;
        public const int CmdSelect = 0xC1, CmdInsert = 0xC3;
        // Turkish_CI_AS: LCID 0x041F, IgnoreCase|IgnoreKana|IgnoreWidth, sort id 0 (code page 1254 for varchar).
        public static readonly byte[] Collation = { 0x1F, 0x04, 0xD0, 0x00, 0x00 };
        public static readonly Encoding Ansi = GetAnsi();
        static Encoding GetAnsi()
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            return Encoding.GetEncoding(1254);
        }
        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        public static void DoneToken(TdsSink w, byte token, int status, int curCmd, long count)
        { w.U8(token); w.U16(status); w.U16(curCmd); w.I64(count); }

        public static void EnvChange(TdsSink w, int type, byte[] newV, byte[] oldV)
        {
            w.U8(0xE3); w.U16(3 + newV.Length + oldV.Length); w.U8(type);
            w.U8(newV.Length); w.Put(newV); w.U8(oldV.Length); w.Put(oldV);
        }

        public static void EnvChange(TdsSink w, int type, string newV, string oldV)
        {
            var m = new TdsMem(); m.U8(type); m.BVarChar(newV); m.BVarChar(oldV);
            w.U8(0xE3); w.U16((int)m.M.Length); w.Put(m.Bytes);
        }

        public static void Error(TdsSink w, int number, int state, int cls, string msg, string proc, int line)
        {
            var m = new TdsMem(); m.I32(number); m.U8(state); m.U8(cls); m.UsVarChar(msg);
            m.BVarChar(Environment.MachineName); m.BVarChar(proc ?? ""); m.I32(line);
            w.U8(cls <= 10 ? 0xAB : 0xAA); w.U16((int)m.M.Length); w.Put(m.Bytes);
        }

        // ---- result sets ----
        enum Kind { Int, Long, Double, Decimal, String, StringMax, DateTime, Bool, Bytes }

        sealed class Col { public Kind K; public int Scale; }

        /// <summary>Writes COLMETADATA and one ROW token per row; a cell that cannot take the column's type
        /// throws before its row is started.</summary>
        public static void ResultSet(TdsSink w, ResultSet rs)
        {
            var cols = new Col[rs.Columns.Count];
            for (int i = 0; i < cols.Length; i++)
            {
                var t = rs.Columns[i].ClrType;
                // Wire types follow the CLR type of the values, not the table's declared SQL
                // types. Short and byte go out as int, decimal always as precision 38 with the
                // largest scale seen, and any type not listed, Guid included, as nvarchar. A
                // reader may therefore see types SQL Server would not report.
                var c = cols[i] = new Col
                {
                    K = t == typeof(int) || t == typeof(short) || t == typeof(byte) ? Kind.Int : t == typeof(long) ? Kind.Long
                      : t == typeof(double) || t == typeof(float) ? Kind.Double : t == typeof(decimal) ? Kind.Decimal
                      : t == typeof(DateTime) ? Kind.DateTime : t == typeof(bool) ? Kind.Bool : t == typeof(byte[]) ? Kind.Bytes : Kind.String
                };
                foreach (var r in rs.Rows)
                {
                    var v = r[i];
                    if (c.K == Kind.String && v != null && !(v is byte[]) && Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture).Length > 4000) c.K = Kind.StringMax;
                    if (c.K == Kind.Decimal && v != null) c.Scale = Math.Max(c.Scale, Math.Min(38, (int)((decimal.GetBits(Convert.ToDecimal(v))[3] >> 16) & 0xFF)));
                }
            }
            w.U8(ColMetaData); w.U16(cols.Length);
            for (int i = 0; i < cols.Length; i++)
            {
                // Every column is flagged nullable, whereas SQL Server flags each column by its
                // declared nullability.
                w.I32(0); w.U16(0x0009); // user type; flags: nullable, updatability unknown
                switch (cols[i].K)
                {
                    case Kind.Int: w.U8(0x26); w.U8(4); break;
                    case Kind.Long: w.U8(0x26); w.U8(8); break;
                    case Kind.Double: w.U8(0x6D); w.U8(8); break;
                    case Kind.Decimal: w.U8(0x6A); w.U8(17); w.U8(38); w.U8(cols[i].Scale); break;
                    case Kind.DateTime: w.U8(0x6F); w.U8(8); break;
                    case Kind.Bool: w.U8(0x68); w.U8(1); break;
                    // Every string column carries this one fixed collation, whereas SQL Server
                    // sends each column's own collation.
                    case Kind.String: w.U8(0xE7); w.U16(8000); w.Put(Collation); break;
                    case Kind.StringMax: w.U8(0xE7); w.U16(0xFFFF); w.Put(Collation); break;
                    case Kind.Bytes: w.U8(0xA5); w.U16(0xFFFF); break;
                }
                w.BVarChar(rs.Columns[i].Name);
            }
            var inv = System.Globalization.CultureInfo.InvariantCulture;
            var row = new TdsMem();
            foreach (var r in rs.Rows)
            {
                row.M.SetLength(0);
                row.U8(Row);
                for (int i = 0; i < cols.Length; i++)
                {
                    var v = i < r.Length ? r[i] : null;
                    if (v is DBNull) v = null;
                    var c = cols[i];
                    switch (c.K)
                    {
                        case Kind.Int: if (v == null) row.U8(0); else { row.U8(4); row.I32(Convert.ToInt32(v, inv)); } break;
                        case Kind.Long: if (v == null) row.U8(0); else { row.U8(8); row.I64(Convert.ToInt64(v, inv)); } break;
                        case Kind.Double: if (v == null) row.U8(0); else { row.U8(8); row.Put(BitConverter.GetBytes(Convert.ToDouble(v, inv))); } break;
                        case Kind.Bool: if (v == null) row.U8(0); else { row.U8(1); row.U8(Convert.ToBoolean(v, inv) ? 1 : 0); } break;
                        case Kind.DateTime: if (v == null) row.U8(0); else { row.U8(8); WriteDateTime(row, Convert.ToDateTime(v, inv)); } break;
                        case Kind.Decimal: if (v == null) row.U8(0); else { row.U8(17); WriteDecimal(row, Convert.ToDecimal(v, inv), c.Scale); } break;
                        case Kind.String:
                            if (v == null) row.U16(0xFFFF);
                            else { var b = Encoding.Unicode.GetBytes(CellText(v)); row.U16(b.Length); row.Put(b); }
                            break;
                        case Kind.StringMax: WritePlp(row, v == null ? null : Encoding.Unicode.GetBytes(CellText(v))); break;
                        case Kind.Bytes: WritePlp(row, v == null ? null : v as byte[] ?? Encoding.Unicode.GetBytes(CellText(v))); break;
                    }
                }
                w.Put(row.M.GetBuffer(), 0, (int)row.M.Length);
            }
        }

        static string CellText(object v) => v is DateTime d ? d.ToString("yyyy-MM-dd HH:mm:ss.fff")
            : v is bool b ? (b ? "1" : "0") : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);

        static void WritePlp(TdsSink w, byte[] b)
        {
            if (b == null) { w.I64(-1); return; }
            w.I64(b.Length);
            if (b.Length > 0) { w.I32(b.Length); w.Put(b); }
            w.I32(0);
        }

        static void WriteDateTime(TdsSink w, DateTime d)
        {
            int days = (d.Date - Base1900).Days;
            long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond);
            if (ticks >= 300L * 86400) { days++; ticks = 0; }
            w.I32(days); w.I32((int)ticks);
        }

        static void WriteDecimal(TdsSink w, decimal d, int scale)
        {
            int[] bits = decimal.GetBits(d);
            int sc = (bits[3] >> 16) & 0xFF;
            var mag = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
            mag *= BigInteger.Pow(10, scale - sc);
            w.U8(bits[3] < 0 ? 0 : 1);
            var b = new byte[16];
            var m = mag.ToByteArray(isUnsigned: true);
            Array.Copy(m, b, Math.Min(16, m.Length));
            w.Put(b);
        }

        // ---- request parameters (RPC) ----

        /// <summary>Reads one RPC parameter value with its TYPE_INFO; gives the value (null = NULL) and a type name.</summary>
        public static object ReadValue(TdsReader r, out string typeName)
        {
            byte t = r.U8();
            switch (t)
            {
                case 0x1F: typeName = "sql_variant"; return null;
                case 0x30: typeName = "tinyint"; return (int)r.U8();
                case 0x32: typeName = "bit"; return r.U8() != 0;
                case 0x34: typeName = "smallint"; return (int)r.I16();
                case 0x38: typeName = "int"; return r.I32();
                case 0x7F: typeName = "bigint"; return r.I64();
                case 0x3B: typeName = "real"; return (double)BitConverter.ToSingle(r.Bytes(4), 0);
                case 0x3E: typeName = "float"; return BitConverter.ToDouble(r.Bytes(8), 0);
                case 0x3C: typeName = "money"; return Money(r, 8);
                case 0x7A: typeName = "smallmoney"; return Money(r, 4);
                case 0x3D: typeName = "datetime"; return DateTimeValue(r, 8);
                case 0x3A: typeName = "smalldatetime"; return DateTimeValue(r, 4);
                case 0x26:
                    {
                        int max = r.U8(), n = r.U8();
                        typeName = max == 1 ? "tinyint" : max == 2 ? "smallint" : max == 4 ? "int" : "bigint";
                        return n == 0 ? null : n == 1 ? r.U8() : n == 2 ? r.I16() : n == 4 ? r.I32() : (object)r.I64();
                    }
                case 0x68: { r.U8(); typeName = "bit"; int n = r.U8(); return n == 0 ? null : (object)(r.U8() != 0); }
                case 0x6D:
                    {
                        int max = r.U8(), n = r.U8(); typeName = max == 4 ? "real" : "float";
                        return n == 0 ? null : n == 4 ? (double)BitConverter.ToSingle(r.Bytes(4), 0) : (object)BitConverter.ToDouble(r.Bytes(8), 0);
                    }
                case 0x6E: { int max = r.U8(), n = r.U8(); typeName = max == 4 ? "smallmoney" : "money"; return n == 0 ? null : Money(r, n); }
                case 0x6F: { int max = r.U8(), n = r.U8(); typeName = max == 4 ? "smalldatetime" : "datetime"; return n == 0 ? null : DateTimeValue(r, n); }
                case 0x6A:
                case 0x6C:
                    {
                        r.U8(); int prec = r.U8(), scale = r.U8(), n = r.U8();
                        typeName = $"decimal({prec},{scale})";
                        if (n == 0) return null;
                        bool pos = r.U8() == 1;
                        var mag = new BigInteger(r.Bytes(n - 1), isUnsigned: true);
                        if (mag.GetBitLength() > 96 || scale > 28) return (pos ? 1 : -1) * (decimal)((double)mag / Math.Pow(10, scale));
                        var b = new byte[12]; var m = mag.ToByteArray(isUnsigned: true); Array.Copy(m, b, m.Length);
                        return new decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), !pos, (byte)scale);
                    }
                case 0x24:
                    {
                        r.U8(); int n = r.U8(); typeName = "uniqueidentifier";
                        return n == 0 ? null : new Guid(r.Bytes(16)).ToString().ToUpperInvariant();
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                    {
                        int max = r.U16();
                        bool uni = t == 0xE7 || t == 0xEF, bin = t == 0xA5 || t == 0xAD;
                        // The parameter's own collation is skipped, and varchar, char and text
                        // data are always decoded with code page 1254. SQL Server decodes them by
                        // the collation the client sent.
                        if (!bin) r.Bytes(5);
                        string baseName = t switch { 0xE7 => "nvarchar", 0xEF => "nchar", 0xA7 => "varchar", 0xAF => "char", 0xA5 => "varbinary", _ => "binary" };
                        typeName = baseName + "(" + (max == 0xFFFF ? "max" : (uni ? max / 2 : max).ToString()) + ")";
                        byte[] b;
                        if (max == 0xFFFF) b = ReadPlp(r);
                        else { int n = r.U16(); b = n == 0xFFFF ? null : r.Bytes(n); }
                        return b == null ? null : bin ? b : uni ? Encoding.Unicode.GetString(b) : (object)Ansi.GetString(b);
                    }
                case 0x22: case 0x23: case 0x63:
                    {
                        r.I32();
                        if (t != 0x22) r.Bytes(5);
                        typeName = t == 0x22 ? "image" : t == 0x23 ? "text" : "ntext";
                        int n = r.I32();
                        if (n < 0) return null;
                        var b = r.Bytes(n);
                        return t == 0x22 ? b : t == 0x63 ? Encoding.Unicode.GetString(b) : (object)Ansi.GetString(b);
                    }
                case 0x28: { typeName = "date"; int n = r.U8(); return n == 0 ? null : (object)DateTime.MinValue.AddDays(Day3(r)); }
                case 0x2A:
                    {
                        int scale = r.U8(); typeName = $"datetime2({scale})"; int n = r.U8();
                        if (n == 0) return null;
                        long time = 0; var tb = r.Bytes(n - 3);
                        for (int i = tb.Length - 1; i >= 0; i--) time = (time << 8) | tb[i];
                        for (int i = scale; i < 7; i++) time *= 10;
                        return DateTime.MinValue.AddDays(Day3(r)).AddTicks(time);
                    }
                // Parameter types not handled above, such as time, datetimeoffset, xml and
                // table-valued parameters, are refused here, though SQL Server accepts them.
                default:
                    throw new SqlErrorException($"The stand-in server does not take parameters of TDS type 0x{t:X2}.", 8016);
            }
        }

        static int Day3(TdsReader r) { var b = r.Bytes(3); return b[0] | (b[1] << 8) | (b[2] << 16); }

        static decimal Money(TdsReader r, int n)
            => n == 4 ? r.I32() / 10000m : (((long)r.I32() << 32) | (uint)r.I32()) / 10000m;

        static DateTime DateTimeValue(TdsReader r, int n)
        {
            if (n == 4) { int days = (ushort)r.I16(), mins = (ushort)r.I16(); return Base1900.AddDays(days).AddMinutes(mins); }
            int d = r.I32(); uint ticks = (uint)r.I32();
            return Base1900.AddDays(d).AddTicks((long)Math.Round(ticks * (double)TimeSpan.TicksPerSecond / 300 / TimeSpan.TicksPerMillisecond) * TimeSpan.TicksPerMillisecond);
        }

        static byte[] ReadPlp(TdsReader r)
        {
            long total = r.I64();
            if (total == -1) return null;
            var m = new MemoryStream();
            for (int n; (n = r.I32()) != 0;) m.Write(r.Bytes(n), 0, n);
            return m.ToArray();
        }
    }

    /// <summary>Little-endian reader over one request message.</summary>
    sealed class TdsReader
    {
        public readonly byte[] B;
        public int Pos;
        public TdsReader(byte[] b, int pos = 0) { B = b; Pos = pos; }
        public bool More => Pos < B.Length;
        public byte U8() => B[Pos++];
        public int U16() { int v = B[Pos] | (B[Pos + 1] << 8); Pos += 2; return v; }
        public short I16() => (short)U16();
        public int I32() { int v = BitConverter.ToInt32(B, Pos); Pos += 4; return v; }
        public long I64() { long v = BitConverter.ToInt64(B, Pos); Pos += 8; return v; }
        public byte[] Bytes(int n) { if (n < 0 || Pos + n > B.Length) throw new EndOfStreamException(); var b = new byte[n]; Buffer.BlockCopy(B, Pos, b, 0, n); Pos += n; return b; }
        public string Uni(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));
        public void SkipAllHeaders() { int n = BitConverter.ToInt32(B, Pos); if (n >= 4 && Pos + n <= B.Length) Pos += n; }
    }
}
