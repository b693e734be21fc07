// SQL Server stand-in: turns the engine's results into COLMETADATA, ROW, INFO, ERROR and DONE tokens.
// Every column is sent nullable (the client reads the nullable types' length bytes only then).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsResults : IResultSink
    {
        private const int DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10;

        private readonly TdsWriter _w;
        private readonly bool _rpc;             // inside an RPC: DONEINPROC per statement, then RETURNSTATUS + DONEPROC
        private (int Status, int CurCmd, long Count)? _pending;
        private Column[]? _columns;
        private List<object?[]>? _held;         // rows held back until the scale of a numeric column is known

        public TdsResults(TdsWriter w, bool rpc) { _w = w; _rpc = rpc; }

        public void BeginResultSet(IReadOnlyList<ResultColumn> columns)
        {
            EndResultSet();
            WritePending();
            _columns = new Column[columns.Count];
            bool hold = false;
            for (int i = 0; i < columns.Count; i++)
            {
                _columns[i] = new Column(columns[i]);
                hold |= _columns[i].ScaleUnknown;
            }
            if (hold) _held = new List<object?[]>();
            else WriteMetadata();
        }

        public void Row(object?[] values)
        {
            if (_columns == null) return;
            if (_held != null) { _held.Add((object?[])values.Clone()); return; }
            WriteRow(values);
            _w.SendFull();
        }

        public void Done(long? rowCount)
        {
            bool select = _columns != null;
            EndResultSet();
            WritePending();
            _pending = (rowCount.HasValue ? DoneCount : 0, select ? 0xC1 : 0x00, rowCount ?? 0);
        }

        public void Info(string message)
        {
            _w.Error(0, 0, message, 0xAB);
        }

        /// <summary>A failure: what was sent stays, then ERROR (class 16, or 20 when the session is lost).</summary>
        public void Fail(int number, string message, byte cls = 16)
        {
            EndResultSet();
            WritePending();
            _w.Error(number, cls, message);
            _pending = (DoneError, 0, 0);
        }

        /// <summary>Closes the reply: the last DONE (or DONEINPROC + RETURNSTATUS + DONEPROC) and EOM.</summary>
        public void Finish()
        {
            EndResultSet();
            bool error = _pending.HasValue && (_pending.Value.Status & DoneError) != 0;
            if (_rpc)
            {
                WritePending();
                _w.U8(0x79); _w.I32(error ? 1 : 0);
                _w.Done(0xFE, error ? DoneError : 0, 0xE0, 0);
            }
            else
            {
                var (status, cmd, count) = _pending ?? (0, 0, 0);
                _w.Done(0xFD, status, cmd, count);
            }
            _pending = null;
            _w.EndMessage();
        }

        private void WritePending()
        {
            if (_pending is not { } p) return;
            _w.Done(_rpc ? (byte)0xFF : (byte)0xFD, p.Status | DoneMore, p.CurCmd, p.Count);
            _pending = null;
        }

        private void EndResultSet()
        {
            if (_held != null)
            {
                for (int i = 0; i < _columns!.Length; i++) _columns[i].FixScale(_held, i);
                WriteMetadata();
                foreach (var row in _held) { WriteRow(row); _w.SendFull(); }
                _held = null;
            }
            _columns = null;
        }

        private void WriteMetadata()
        {
            _w.U8(0x81); _w.U16(_columns!.Length);
            foreach (var c in _columns)
            {
                _w.U32(0); _w.U16(0x0009);    // nullable, updatable unknown
                c.WriteTypeInfo(_w);
                _w.BVarChar(c.Name);
            }
        }

        private void WriteRow(object?[] values)
        {
            _w.U8(0xD1);
            for (int i = 0; i < _columns!.Length; i++)
            {
                object? v = i < values.Length ? values[i] : null;
                _columns[i].WriteValue(_w, v is DBNull ? null : v);
            }
        }

        private sealed class Column
        {
            private enum Kind { Int, Bit, Float, Decimal, DateTime, NVarChar, NVarCharMax, VarBinary, VarBinaryMax }
            private static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

            public readonly string Name;
            private readonly Kind _kind;
            private readonly int _size;          // INTN/FLTN bytes, or nvarchar/varbinary max bytes
            private int _precision, _scale;
            public bool ScaleUnknown { get; }

            public Column(ResultColumn c)
            {
                Name = c.Name;
                var t = c.ClrType;
                if (t == typeof(int)) (_kind, _size) = (Kind.Int, 4);
                else if (t == typeof(long)) (_kind, _size) = (Kind.Int, 8);
                else if (t == typeof(short)) (_kind, _size) = (Kind.Int, 2);
                else if (t == typeof(byte)) (_kind, _size) = (Kind.Int, 1);
                else if (t == typeof(bool)) (_kind, _size) = (Kind.Bit, 1);
                else if (t == typeof(double)) (_kind, _size) = (Kind.Float, 8);
                else if (t == typeof(float)) (_kind, _size) = (Kind.Float, 4);
                else if (t == typeof(DateTime)) (_kind, _size) = (Kind.DateTime, 8);
                else if (t == typeof(decimal))
                {
                    _kind = Kind.Decimal;
                    ScaleUnknown = c.Precision <= 0;
                    _precision = Math.Clamp(c.Precision, 1, 38);
                    _scale = Math.Clamp(c.Scale, 0, _precision);
                }
                else if (t == typeof(byte[]))
                    (_kind, _size) = c.MaxLength > 0 && c.MaxLength <= 8000 ? (Kind.VarBinary, c.MaxLength) : (Kind.VarBinaryMax, 0);
                else
                    (_kind, _size) = c.MaxLength > 0 && c.MaxLength <= 4000 ? (Kind.NVarChar, c.MaxLength * 2) : (Kind.NVarCharMax, 0);
            }

            /// <summary>numeric of unknown precision: numeric(38, s), s the largest scale of its values that keeps
            /// every value within the 28 digits of .NET's Decimal.</summary>
            public void FixScale(List<object?[]> rows, int i)
            {
                if (!ScaleUnknown) return;
                int scale = 0, whole = 1;
                foreach (var row in rows)
                {
                    if (i >= row.Length || row[i] is null or DBNull) continue;
                    decimal d = Convert.ToDecimal(row[i], CultureInfo.InvariantCulture);
                    scale = Math.Max(scale, d.Scale);
                    whole = Math.Max(whole, Math.Truncate(Math.Abs(d)).ToString(CultureInfo.InvariantCulture).Length);
                }
                _precision = 38;
                _scale = Math.Max(0, Math.Min(scale, 28 - whole));
            }

            private int DecimalLength => _precision <= 9 ? 5 : _precision <= 19 ? 9 : _precision <= 28 ? 13 : 17;

            public void WriteTypeInfo(TdsWriter w)
            {
                switch (_kind)
                {
                    case Kind.Int: w.U8(0x26); w.U8((byte)_size); break;
                    case Kind.Bit: w.U8(0x68); w.U8(1); break;
                    case Kind.Float: w.U8(0x6D); w.U8((byte)_size); break;
                    case Kind.DateTime: w.U8(0x6F); w.U8(8); break;
                    case Kind.Decimal: w.U8(0x6C); w.U8((byte)DecimalLength); w.U8((byte)_precision); w.U8((byte)_scale); break;
                    case Kind.NVarChar: w.U8(0xE7); w.U16(_size); w.Bytes(TdsWriter.Collation); break;
                    case Kind.NVarCharMax: w.U8(0xE7); w.U16(0xFFFF); w.Bytes(TdsWriter.Collation); break;
                    case Kind.VarBinary: w.U8(0xA5); w.U16(_size); break;
                    case Kind.VarBinaryMax: w.U8(0xA5); w.U16(0xFFFF); break;
                }
            }

            public void WriteValue(TdsWriter w, object? v)
            {
                var inv = CultureInfo.InvariantCulture;
                if (v == null)
                {
                    if (_kind == Kind.NVarChar || _kind == Kind.VarBinary) w.U16(0xFFFF);
                    else if (_kind == Kind.NVarCharMax || _kind == Kind.VarBinaryMax) w.I64(-1);
                    else w.U8(0);
                    return;
                }
                switch (_kind)
                {
                    case Kind.Int:
                        w.U8((byte)_size);
                        if (_size == 8) w.I64(Convert.ToInt64(v, inv));
                        else if (_size == 4) w.I32(Convert.ToInt32(v, inv));
                        else if (_size == 2) w.U16((ushort)Convert.ToInt16(v, inv));
                        else w.U8(Convert.ToByte(v, inv));
                        break;
                    case Kind.Bit: w.U8(1); w.U8(Convert.ToBoolean(v, inv) ? (byte)1 : (byte)0); break;
                    case Kind.Float:
                        w.U8((byte)_size);
                        if (_size == 8) w.I64(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v, inv)));
                        else w.I32(BitConverter.SingleToInt32Bits(Convert.ToSingle(v, inv)));
                        break;
                    case Kind.DateTime:
                    {
                        DateTime d = v switch { DateOnly o => o.ToDateTime(TimeOnly.MinValue), DateTimeOffset o => o.DateTime, _ => Convert.ToDateTime(v, inv) };
                        int days = (d.Date - Base1900).Days;
                        long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 300m / TimeSpan.TicksPerSecond, MidpointRounding.AwayFromZero);
                        if (ticks >= 300L * 86400) { days++; ticks = 0; }
                        w.U8(8); w.I32(days); w.U32((uint)ticks);
                        break;
                    }
                    case Kind.Decimal:
                    {
                        decimal d = Math.Round(Convert.ToDecimal(v, inv), Math.Min(_scale, 28), MidpointRounding.AwayFromZero);
                        int[] bits = decimal.GetBits(d);
                        var mantissa = new BigInteger(new ReadOnlySpan<byte>(ToBytes(bits)), isUnsigned: true);
                        mantissa *= BigInteger.Pow(10, _scale - d.Scale);
                        int len = DecimalLength;
                        w.U8((byte)len); w.U8(d < 0 ? (byte)0 : (byte)1);
                        var mag = new byte[len - 1];
                        if (!mantissa.TryWriteBytes(mag, out _, isUnsigned: true))
                            throw new TSqlException($"The value {d} does not fit numeric({_precision},{_scale}).", 8115);
                        w.Bytes(mag);
                        break;
                    }
                    case Kind.NVarChar:
                    {
                        byte[] b = Encoding.Unicode.GetBytes(Text(v));
                        w.U16(b.Length); w.Bytes(b);
                        break;
                    }
                    case Kind.NVarCharMax: w.Plp(Encoding.Unicode.GetBytes(Text(v))); break;
                    case Kind.VarBinary: { var b = (byte[])v; w.U16(b.Length); w.Bytes(b); break; }
                    case Kind.VarBinaryMax: w.Plp((byte[])v); break;
                }
            }

            private static string Text(object v) => v switch
            {
                string s => s,
                DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
                _ => Convert.ToString(v, CultureInfo.InvariantCulture) ?? ""
            };

            private static byte[] ToBytes(int[] bits)
            {
                var b = new byte[12];
                for (int k = 0; k < 3; k++) BitConverter.TryWriteBytes(b.AsSpan(k * 4), bits[k]);
                return b;
            }
        }
    }
}
