// SQL Server stand-in: RPC requests. The client sends every parameterised command as sp_executesql
// (statement, declarations, then one typed value per parameter); the values become Parameters for the engine.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed partial class TdsConnection
    {
        private static readonly Encoding Cp1252;
        private static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        static TdsConnection()
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            Cp1252 = Encoding.GetEncoding(1252);
        }

        private void Rpc(byte[] p)
        {
            var r = new Reader(p, SkipHeaders(p));
            int nameLength = r.U16();
            string proc = nameLength == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "") : r.Text(nameLength * 2);
            r.U16();                                              // option flags
            var values = new List<Parameter>();
            while (!r.End && r.Peek != 0xFF && r.Peek != 0x80) values.Add(ReadParameter(r));
            var results = new TdsResults(_w, rpc: true);
            if (!proc.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                results.Fail(2812, $"Could not find stored procedure '{proc}'.");
                results.Finish();
                return;
            }
            Run(values.Count > 0 ? values[0].Value as string ?? "" : "", values.Skip(2).ToList(), results);
        }

        /// <summary>B_VARCHAR name, status, TYPE_INFO and value of one RPC parameter.</summary>
        private static Parameter ReadParameter(Reader r)
        {
            string name = r.Text(r.U8() * 2);
            r.U8();                                               // status (output parameters are not used)
            byte type = r.U8();
            switch (type)
            {
                case 0x26:                                        // INTN
                {
                    int size = r.U8(), n = r.U8();
                    Type clr = size switch { 1 => typeof(byte), 2 => typeof(short), 8 => typeof(long), _ => typeof(int) };
                    object? v = n switch { 0 => null, 1 => r.U8(), 2 => (short)r.U16(), 4 => r.I32(), _ => r.I64() };
                    return new Parameter(name, v, clr);
                }
                case 0x68:                                        // BITN
                    r.U8();
                    return new Parameter(name, r.U8() == 0 ? null : r.U8() != 0, typeof(bool));
                case 0x6D:                                        // FLTN
                {
                    int size = r.U8(), n = r.U8();
                    object? v = n == 0 ? null : n == 4 ? BitConverter.Int32BitsToSingle(r.I32()) : BitConverter.Int64BitsToDouble(r.I64());
                    return new Parameter(name, v, size == 4 ? typeof(float) : typeof(double));
                }
                case 0x6A: case 0x6C:                             // DECIMALN, NUMERICN
                {
                    r.U8(); r.U8();
                    int scale = r.U8(), n = r.U8();
                    if (n == 0) return new Parameter(name, null, typeof(decimal));
                    bool negative = r.U8() == 0;
                    var m = new BigInteger(r.Bytes(n - 1), isUnsigned: true);
                    if (m.GetBitLength() > 96 || scale > 28) throw new TSqlException($"The value of {name} does not fit a decimal.", 8115);
                    var b = new byte[12];
                    m.TryWriteBytes(b, out _, isUnsigned: true);
                    var d = new decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), negative, (byte)scale);
                    return new Parameter(name, d, typeof(decimal));
                }
                case 0x6E:                                        // MONEYN
                {
                    r.U8();
                    int n = r.U8();
                    object? v = n switch { 0 => null, 4 => r.I32() / 10000m, _ => (((long)r.I32() << 32) | (uint)r.I32()) / 10000m };
                    return new Parameter(name, v, typeof(decimal));
                }
                case 0x6F:                                        // DATETIMN
                {
                    r.U8();
                    int n = r.U8();
                    object? v = n switch
                    {
                        0 => null,
                        4 => Base1900.AddDays(r.U16()).AddMinutes(r.U16()),
                        _ => Base1900.AddDays(r.I32()).AddTicks((long)Math.Round((uint)r.I32() * (decimal)TimeSpan.TicksPerSecond / 300m))
                    };
                    return new Parameter(name, v, typeof(DateTime));
                }
                case 0x28:                                        // DATE
                    return new Parameter(name, r.U8() == 0 ? null : DateTime.MinValue.AddDays(r.UInt(3)), typeof(DateTime));
                case 0x2A:                                        // DATETIME2(scale)
                {
                    int scale = r.U8(), n = r.U8();
                    if (n == 0) return new Parameter(name, null, typeof(DateTime));
                    long time = r.UInt(n - 3);
                    for (int i = scale; i < 7; i++) time *= 10;
                    return new Parameter(name, DateTime.MinValue.AddDays(r.UInt(3)).AddTicks(time), typeof(DateTime));
                }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF:       // NVARCHAR, NCHAR, VARCHAR, CHAR
                {
                    int max = r.U16();
                    r.Bytes(5);                                   // collation
                    byte[]? data = max == 0xFFFF ? r.Plp() : r.VarBytes();
                    var encoding = type == 0xE7 || type == 0xEF ? Encoding.Unicode : Cp1252;
                    return new Parameter(name, data == null ? null : encoding.GetString(data), typeof(string));
                }
                case 0xA5: case 0xAD:                             // VARBINARY, BINARY
                {
                    int max = r.U16();
                    return new Parameter(name, max == 0xFFFF ? r.Plp() : r.VarBytes(), typeof(byte[]));
                }
                case 0x63: case 0x23:                             // NTEXT, TEXT
                {
                    r.I32();
                    r.Bytes(5);                                   // collation
                    int n = r.I32();
                    return new Parameter(name, n == -1 ? null : (type == 0x63 ? Encoding.Unicode : Cp1252).GetString(r.Bytes(n)), typeof(string));
                }
                case 0x22:                                        // IMAGE
                {
                    r.I32();
                    int n = r.I32();
                    return new Parameter(name, n == -1 ? null : r.Bytes(n), typeof(byte[]));
                }
                default:
                    throw new InvalidDataException($"RPC parameter {name}: TDS type 0x{type:X2} not handled");
            }
        }

        private sealed class Reader
        {
            private readonly byte[] _p;
            private int _at;
            public Reader(byte[] p, int at) { _p = p; _at = at; }
            public bool End => _at >= _p.Length;
            public byte Peek => _p[_at];
            public byte U8() => _p[_at++];
            public int U16() { int v = BitConverter.ToUInt16(_p, _at); _at += 2; return v; }
            public int I32() { int v = BitConverter.ToInt32(_p, _at); _at += 4; return v; }
            public long I64() { long v = BitConverter.ToInt64(_p, _at); _at += 8; return v; }
            public long UInt(int n) { long v = 0; for (int i = n - 1; i >= 0; i--) v = (v << 8) | _p[_at + i]; _at += n; return v; }
            public byte[] Bytes(int n) { var b = _p.AsSpan(_at, n).ToArray(); _at += n; return b; }
            public string Text(int bytes) => Encoding.Unicode.GetString(Bytes(bytes));
            public byte[]? VarBytes() { int n = U16(); return n == 0xFFFF ? null : Bytes(n); }

            /// <summary>PLP: u64 total (all ones = NULL), then chunks of u32 length up to a zero one.</summary>
            public byte[]? Plp()
            {
                if (I64() == -1) return null;
                var data = new MemoryStream();
                for (int n = I32(); n != 0; n = I32()) data.Write(Bytes(n));
                return data.ToArray();
            }
        }
    }
}
