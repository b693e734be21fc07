// SQL Server stand-in: writes TDS tokens and cuts them into packets of type 0x04 (tabular result).
using System;
using System.IO;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsWriter
    {
        /// <summary>The collation the client copies into every string parameter: SQL_Latin1_General_CP1_CI_AS.</summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };

        private readonly Stream _net;
        private byte[] _buf = new byte[8192];
        private int _len;
        public int PacketSize = 4096;

        public TdsWriter(Stream net) { _net = net; }

        private void Room(int n)
        {
            if (_len + n > _buf.Length) Array.Resize(ref _buf, Math.Max(_buf.Length * 2, _len + n));
        }
        public void U8(byte v) { Room(1); _buf[_len++] = v; }
        public void U16(int v) { Room(2); BitConverter.TryWriteBytes(_buf.AsSpan(_len), (ushort)v); _len += 2; }
        public void I32(int v) { Room(4); BitConverter.TryWriteBytes(_buf.AsSpan(_len), v); _len += 4; }
        public void U32(uint v) { Room(4); BitConverter.TryWriteBytes(_buf.AsSpan(_len), v); _len += 4; }
        public void I64(long v) { Room(8); BitConverter.TryWriteBytes(_buf.AsSpan(_len), v); _len += 8; }
        public void Bytes(ReadOnlySpan<byte> v) { Room(v.Length); v.CopyTo(_buf.AsSpan(_len)); _len += v.Length; }
        public void Ucs2(string s) => Bytes(Encoding.Unicode.GetBytes(s));
        public void BVarChar(string s) { if (s.Length > 255) s = s[..255]; U8((byte)s.Length); Ucs2(s); }
        public void UsVarChar(string s) { if (s.Length > 65535) s = s[..65535]; U16(s.Length); Ucs2(s); }

        /// <summary>Sends every full packet gathered so far (status 0: more follows).</summary>
        public void SendFull()
        {
            int body = PacketSize - 8, at = 0;
            while (_len - at > body) { Packet(_buf.AsSpan(at, body), 0x00); at += body; }
            if (at > 0) { Array.Copy(_buf, at, _buf, 0, _len - at); _len -= at; }
        }

        /// <summary>Sends the rest of the message; its last packet carries EOM.</summary>
        public void EndMessage()
        {
            SendFull();
            Packet(_buf.AsSpan(0, _len), 0x01);
            _len = 0;
            _net.Flush();
        }

        private void Packet(ReadOnlySpan<byte> body, byte status)
        {
            Span<byte> head = stackalloc byte[8];
            head[0] = 0x04; head[1] = status;
            head[2] = (byte)((body.Length + 8) >> 8); head[3] = (byte)(body.Length + 8);
            head[4] = 0; head[5] = 0; head[6] = 1; head[7] = 0;
            _net.Write(head);
            _net.Write(body);
        }

        // ---- tokens ----

        public void Done(byte token, int status, int curCmd, long rowCount)
        {
            U8(token); U16(status); U16(curCmd); I64(rowCount);
        }

        public void Error(int number, byte cls, string message, byte token = 0xAA, int line = 1)
        {
            if (message.Length > 4000) message = message[..4000];
            U8(token);
            U16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 1 + 4);
            I32(number); U8(1); U8(cls);
            UsVarChar(message); BVarChar(""); BVarChar(""); I32(line);
        }

        public void EnvChange(byte type, string newValue, string oldValue)
        {
            U8(0xE3); U16(1 + 1 + newValue.Length * 2 + 1 + oldValue.Length * 2);
            U8(type); BVarChar(newValue); BVarChar(oldValue);
        }

        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            U8(0xE3); U16(1 + 1 + newValue.Length + 1 + oldValue.Length);
            U8(type); U8((byte)newValue.Length); Bytes(newValue); U8((byte)oldValue.Length); Bytes(oldValue);
        }

        public void LoginAck()
        {
            const string prog = "Microsoft SQL Server";
            U8(0xAD); U16(1 + 4 + 1 + prog.Length * 2 + 4);
            U8(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            BVarChar(prog); Bytes(new byte[] { 0x0F, 0x00, 0x07, 0xD0 });
        }

        /// <summary>A PLP value (nvarchar(max), varbinary(max)): total length, chunks, terminator.</summary>
        public void Plp(ReadOnlySpan<byte> data)
        {
            I64(data.Length);
            for (int at = 0; at < data.Length; at += 8000)
            {
                int n = Math.Min(8000, data.Length - at);
                U32((uint)n); Bytes(data.Slice(at, n));
            }
            U32(0);
        }
    }
}
