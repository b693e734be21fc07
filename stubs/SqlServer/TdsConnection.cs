// SQL Server stand-in: one client connection. Reads TDS messages (PRELOGIN, LOGIN7, SQL batch, RPC,
// transaction manager, attention) and answers them, running the SQL on this connection's own PostgreSQL session.
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;
using Npgsql;

namespace SqlServerStandIn
{
    internal sealed partial class TdsConnection
    {
        private const byte StatusEom = 0x01, StatusReset = 0x08;

        private readonly TcpClient _client;
        private readonly string _postgres;
        private readonly Stream _in;
        private readonly TdsWriter _w;
        private NpgsqlConnection? _pg;
        private IEngineSession? _engine;
        private long _transactions;             // numbers the transaction descriptors
        private byte[] _descriptor = new byte[8];

        public TdsConnection(TcpClient client, string postgres)
        {
            _client = client;
            _postgres = postgres;
            _in = client.GetStream();
            _w = new TdsWriter(new BufferedStream(_in, 65536));
        }

        public void Run()
        {
            try
            {
                while (ReadMessage() is { } message)
                {
                    var (type, status, payload) = message;
                    if ((status & StatusReset) != 0) Reset();
                    switch (type)
                    {
                        case 0x12: PreLogin(); break;
                        case 0x10: if (!Login(payload)) return; break;
                        case 0x01: Batch(payload); break;
                        case 0x03: Rpc(payload); break;
                        case 0x0E: TransactionManager(payload); break;
                        case 0x06: _w.Done(0xFD, 0x20, 0, 0); _w.EndMessage(); break;   // attention: nothing runs
                        default: throw new InvalidDataException($"TDS message type 0x{type:X2} not handled");
                    }
                    if (_pg != null && _pg.FullState.HasFlag(System.Data.ConnectionState.Broken)) return;   // the session is lost (class 20 sent)
                }
            }
            catch (Exception ex) when (ex is IOException or SocketException or ObjectDisposedException) { }
            catch (Exception ex) { Console.Error.WriteLine($"TDS connection dropped: {ex}"); }
            finally
            {
                try { _engine?.Dispose(); } catch (Exception) { }
                _pg?.Dispose();
                _client.Dispose();
            }
        }

        /// <summary>One message, put together from its packets up to the one marked EOM; null at the end of the stream.</summary>
        private (byte Type, byte Status, byte[] Payload)? ReadMessage()
        {
            var head = new byte[8];
            var payload = new MemoryStream();
            byte type = 0, first = 0;
            for (bool start = true; ; start = false)
            {
                if (!ReadExactly(head)) return null;
                int length = (head[2] << 8) | head[3];
                if (length < 8) throw new InvalidDataException("bad TDS packet length");
                if (start) { type = head[0]; first = head[1]; }
                var body = new byte[length - 8];
                if (!ReadExactly(body)) return null;
                payload.Write(body);
                if ((head[1] & StatusEom) != 0) return (type, first, payload.ToArray());
            }
        }

        private bool ReadExactly(byte[] buffer)
        {
            for (int at = 0; at < buffer.Length;)
            {
                int n = _in.Read(buffer, at, buffer.Length - at);
                if (n == 0) return false;
                at += n;
            }
            return true;
        }

        private void PreLogin()
        {
            // VERSION 15.0.2000, ENCRYPTION = not supported, MARS off.
            _w.Bytes(new byte[] { 0x00, 0x00, 0x10, 0x00, 0x06, 0x01, 0x00, 0x16, 0x00, 0x01, 0x04, 0x00, 0x17, 0x00, 0x01, 0xFF,
                                  0x0F, 0x00, 0x07, 0xD0, 0x00, 0x00, 0x02, 0x00 });
            _w.EndMessage();
        }

        /// <summary>LOGIN7: any user and password; opens the PostgreSQL session and answers with the database,
        /// collation and packet size (ENVCHANGE), LOGINACK and DONE.</summary>
        private bool Login(byte[] p)
        {
            int packetSize = BitConverter.ToInt32(p, 8);
            string user = LoginText(p, 40), database = LoginText(p, 68);
            try
            {
                // The client's Initial Catalog names the PostgreSQL database (the tests use their own).
                var cs = new NpgsqlConnectionStringBuilder(_postgres);
                if (database.Length > 0) cs.Database = database;
                _pg = new NpgsqlConnection(cs.ConnectionString);
                _pg.Open();
                _engine = new EngineSession(_pg);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine($"Login failed: {ex}");
                _w.Error(18456, 14, $"Login failed for user '{user}'. {Message(ex)}", line: 0);
                _w.Done(0xFD, 0x02, 0, 0);
                _w.EndMessage();
                return false;
            }
            if (database.Length == 0) database = _pg.Database;
            _w.EnvChange(1, database, "master");
            _w.EnvChange(7, TdsWriter.Collation, Array.Empty<byte>());
            _w.LoginAck();
            bool sized = packetSize is >= 512 and <= 32767;
            if (sized) _w.EnvChange(4, packetSize.ToString(), "4096");
            _w.Done(0xFD, 0, 0, 0);
            _w.EndMessage();
            if (sized) _w.PacketSize = packetSize;
            return true;
        }

        private static string LoginText(byte[] p, int at)
        {
            int offset = BitConverter.ToUInt16(p, at), chars = BitConverter.ToUInt16(p, at + 2);
            return Encoding.Unicode.GetString(p, offset, chars * 2);
        }

        /// <summary>Skips ALL_HEADERS (the transaction descriptor is kept here, per connection).</summary>
        private static int SkipHeaders(byte[] p) => p.Length >= 4 ? BitConverter.ToInt32(p, 0) : 0;

        private void Batch(byte[] p)
        {
            int at = SkipHeaders(p);
            string sql = Encoding.Unicode.GetString(p, at, p.Length - at);
            Run(sql, Array.Empty<Parameter>(), new TdsResults(_w, rpc: false));
        }

        /// <summary>Runs a batch on the engine; a failure becomes an ERROR token after what was already sent.</summary>
        private void Run(string sql, System.Collections.Generic.IReadOnlyList<Parameter> parameters, TdsResults results)
        {
            using var watch = new System.Threading.Timer(_ => CancelIfGone(), null, 1000, 1000);
            try
            {
                _engine!.Execute(sql, parameters, results);
            }
            catch (TSqlException ex) { results.Fail(ex.Number, ex.Message); }
            catch (Exception ex) when (ex is not IOException)
            {
                bool lost = _pg!.FullState.HasFlag(System.Data.ConnectionState.Broken) || _pg.State != System.Data.ConnectionState.Open;
                if (ex is not PostgresException) Console.Error.WriteLine($"Batch failed: {ex}\n{sql}");
                results.Fail(50000, Message(ex), lost ? (byte)20 : (byte)16);
            }
            results.Finish();
        }

        /// <summary>The client gave up (its command timeout closes the socket): cancel the running PostgreSQL query.</summary>
        private void CancelIfGone()
        {
            try
            {
                if (!_client.Client.Poll(0, SelectMode.SelectRead) || _client.Available > 0) return;
                using var other = new NpgsqlConnection(_postgres);
                other.Open();
                using var cancel = new NpgsqlCommand("SELECT pg_cancel_backend(@pid)", other);
                cancel.Parameters.AddWithValue("pid", _pg!.ProcessID);
                cancel.ExecuteScalar();
            }
            catch (Exception) { }
        }

        private static string Message(Exception ex) => ex is PostgresException pg ? pg.MessageText : ex.Message;

        /// <summary>A pooled connection reused by the client: nothing of the previous user's session stays open.</summary>
        private void Reset()
        {
            try { if (_engine != null && _engine.InTransaction) _engine.Rollback(null); }
            catch (TSqlException) { }
            _descriptor = new byte[8];
        }

        /// <summary>Transaction manager requests: 5 begin, 7 commit, 8 rollback, 9 save. Names are B_VARCHAR
        /// with the length in bytes.</summary>
        private void TransactionManager(byte[] p)
        {
            int at = SkipHeaders(p);
            int request = BitConverter.ToUInt16(p, at);
            at += 2;
            string Name(int pos) => pos < p.Length ? Encoding.Unicode.GetString(p, pos + 1, p[pos]) : "";
            try
            {
                var engine = _engine!;
                switch (request)
                {
                    case 5:
                    {
                        string name = Name(at + 1);
                        engine.BeginTransaction(name.Length > 0 ? name : null);
                        _descriptor = BitConverter.GetBytes(++_transactions);
                        _w.EnvChange(8, _descriptor, Array.Empty<byte>());
                        break;
                    }
                    case 7:
                    {
                        string name = Name(at);
                        engine.Commit(name.Length > 0 ? name : null);
                        if (!engine.InTransaction) Ended(9);
                        break;
                    }
                    case 8:
                    {
                        string name = Name(at);
                        engine.Rollback(name.Length > 0 ? name : null);
                        if (!engine.InTransaction) Ended(10);
                        break;
                    }
                    case 9: engine.Save(Name(at)); break;
                    default: throw new TSqlException($"Transaction manager request {request} is not supported.");
                }
                _w.Done(0xFD, 0, 0, 0);
            }
            catch (Exception ex) when (ex is not IOException)
            {
                if (ex is not TSqlException and not PostgresException) Console.Error.WriteLine($"Transaction request failed: {ex}");
                _w.Error(ex is TSqlException t ? t.Number : 50000, 16, Message(ex));
                _w.Done(0xFD, 0x02, 0, 0);
            }
            _w.EndMessage();
        }

        private void Ended(byte envType)
        {
            _w.EnvChange(envType, Array.Empty<byte>(), _descriptor);
            _descriptor = new byte[8];
        }
    }
}
