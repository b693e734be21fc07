// Part of the SQL Server stand-in: the T-SQL engine. It runs a batch statement by statement on the client's own
// PostgreSQL session: @variables, IF/WHILE, cursors and transactions are kept here, and every expression and SQL
// statement goes to PostgreSQL (translated by TSqlTranslator.cs). functions.sql holds what PostgreSQL defines itself.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn
{
    public sealed partial class EngineSession : IEngineSession
    {
        const int FunctionsVersion = 6;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        readonly NpgsqlConnection cn;
        readonly List<string> savepoints = new();
        readonly Dictionary<uint, HashSet<short>> bitColumns = new();
        bool inTx, nocount;
        long rowCount;

        public EngineSession(NpgsqlConnection open)
        {
            cn = open;
            Exec("SET DateStyle = 'ISO, DMY'; SET search_path = public, pg_catalog; SET lc_messages = 'C'");
            EnsureFunctions();
        }

        public bool InTransaction => inTx;

        public void Dispose()
        {
            try { if (inTx && cn.State == System.Data.ConnectionState.Open) Exec("ROLLBACK"); } catch (NpgsqlException) { }
            cn.Dispose();
        }

        // ---- transactions -------------------------------------------------------------------------------

        public void BeginTransaction(string? name)
        {
            if (inTx) return;
            Run(() => Exec("BEGIN"));
            inTx = true;
            savepoints.Clear();
        }

        public void Commit(string? name)
        {
            if (!inTx) throw new TSqlException("The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3902);
            inTx = false;
            Run(() => Exec("COMMIT"));
        }

        public void Rollback(string? name)
        {
            if (!inTx) throw new TSqlException("The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3903);
            int at = name == null ? -1 : savepoints.FindLastIndex(s => string.Equals(s, name, StringComparison.OrdinalIgnoreCase));
            if (at >= 0)
            {
                Run(() => Exec("ROLLBACK TO SAVEPOINT " + SavepointName(name!)));
                savepoints.RemoveRange(at + 1, savepoints.Count - at - 1);
                return;
            }
            inTx = false;
            Run(() => Exec("ROLLBACK"));
        }

        public void Save(string name)
        {
            if (!inTx) throw new TSqlException("Cannot issue SAVE TRANSACTION when there is no active transaction.", 628);
            Run(() => Exec("SAVEPOINT " + SavepointName(name)));
            savepoints.Add(name);
        }

        static string SavepointName(string n) => "\"sp_" + n.ToLowerInvariant().Replace("\"", "") + "\"";

        // ---- batches ------------------------------------------------------------------------------------

        sealed class Variable
        {
            public TSqlType Type = null!;
            public object? Value;
        }

        sealed class Cursor
        {
            public List<Tok> Select = null!;
            public List<object?[]>? Rows;
            public int Pos;
        }

        sealed class Batch
        {
            public readonly Dictionary<string, Variable> Vars = new(StringComparer.OrdinalIgnoreCase);
            public readonly Dictionary<string, Parameter> Params = new(StringComparer.OrdinalIgnoreCase);
            public readonly Dictionary<string, Cursor> Cursors = new(StringComparer.OrdinalIgnoreCase);
            public IResultSink Sink = null!;
            public int FetchStatus = -1;
        }

        enum Flow { Normal, Break, Continue, Return }

        public void Execute(string tsql, IReadOnlyList<Parameter> parameters, IResultSink sink)
        {
            var b = new Batch { Sink = sink };
            foreach (var p in parameters) b.Params[p.Name.StartsWith('@') ? p.Name : "@" + p.Name] = p;
            Run(() => { foreach (var s in TSqlParser.Parse(tsql)) if (RunStmt(s, b) == Flow.Return) break; });
        }

        /// <summary>Runs work, turning PostgreSQL's errors into TSqlException.</summary>
        static void Run(Action work)
        {
            try { work(); }
            catch (PostgresException ex) { throw new TSqlException(ex.MessageText, ErrorNumber(ex.SqlState), ex); }
            catch (NpgsqlException ex) { throw new TSqlException(ex.Message, 50000, ex); }
            catch (Exception ex) when (ex is not TSqlException) { throw new TSqlException(ex.Message, 50000, ex); }
        }

        static int ErrorNumber(string state) => state switch
        {
            "23505" => 2627, "23503" => 547, "23502" => 515, "23514" => 547,
            "22P02" => 8114, "22007" => 241, "22008" => 242, "22003" => 8115, "22001" => 8152, "22012" => 8134,
            "42P01" => 208, "42703" => 207, "42883" => 195, "42601" => 102, "40001" => 1205, "40P01" => 1205,
            _ => 50000
        };

        Flow RunStmt(Stmt s, Batch b)
        {
            switch (s)
            {
                case BlockStmt bl:
                    foreach (var x in bl.Body) { var f = RunStmt(x, b); if (f != Flow.Normal) return f; }
                    return Flow.Normal;
                case IfStmt i:
                    if (Condition(i.Cond, b)) return RunStmt(i.Then, b);
                    return i.Else != null ? RunStmt(i.Else, b) : Flow.Normal;
                case WhileStmt w:
                    while (Condition(w.Cond, b))
                    {
                        var f = RunStmt(w.Body, b);
                        if (f == Flow.Break) break;
                        if (f == Flow.Return) return f;
                    }
                    return Flow.Normal;
                case FlowStmt fl:
                    return fl.Kind switch { "BREAK" => Flow.Break, "CONTINUE" => Flow.Continue, _ => Flow.Return };
                case DeclareStmt d:
                    foreach (var (name, type, init) in d.Vars)
                    {
                        var v = new Variable { Type = TSqlType.From(type) };
                        b.Vars[name] = v;
                        if (init != null) v.Value = ToType(Evaluate(init, b), v.Type);
                    }
                    return Flow.Normal;
                case DeclareCursorStmt dc:
                    b.Cursors[dc.Name] = new Cursor { Select = dc.Select };
                    return Flow.Normal;
                case SetVarStmt sv:
                    {
                        var v = Var(sv.Name, b);
                        var expr = sv.Expr;
                        if (sv.Op.Length == 2)
                        {
                            expr = new List<Tok> { new(TokKind.Var, sv.Name), new(TokKind.Op, sv.Op[..1]), new(TokKind.LParen, "(") };
                            expr.AddRange(sv.Expr);
                            expr.Add(new Tok(TokKind.RParen, ")"));
                        }
                        v.Value = ToType(Evaluate(expr, b), v.Type);
                        return Flow.Normal;
                    }
                case SetOptionStmt so:
                    if (so.Toks.Count >= 3 && so.Toks[1].Is("NOCOUNT")) nocount = so.Toks[2].Is("ON");
                    return Flow.Normal;
                case CursorStmt c:
                    {
                        if (!b.Cursors.TryGetValue(c.Name, out var cur))
                            throw new TSqlException($"A cursor with the name '{c.Name}' does not exist.", 16916);
                        if (c.Kind == "OPEN")
                        {
                            var ps = new List<NpgsqlParameter>();
                            string sql = TSqlTranslator.Translate(cur.Select, k => Bind(k, b, ps));
                            cur.Rows = WithCasts(cur.Select, b, ps, sql, q => Query(q, ps, out _, out _));
                            cur.Pos = 0;
                        }
                        else if (c.Kind == "CLOSE") cur.Rows = null;
                        else b.Cursors.Remove(c.Name);
                        return Flow.Normal;
                    }
                case FetchStmt fe:
                    {
                        if (!b.Cursors.TryGetValue(fe.Name, out var cur) || cur.Rows == null)
                            throw new TSqlException($"The cursor '{fe.Name}' is not open.", 16917);
                        if (cur.Pos >= cur.Rows.Count) { b.FetchStatus = -1; return Flow.Normal; }
                        var row = cur.Rows[cur.Pos++];
                        for (int i = 0; i < fe.Into.Count && i < row.Length; i++)
                        {
                            var v = Var(fe.Into[i], b);
                            v.Value = ToType(row[i], v.Type);
                        }
                        b.FetchStatus = 0;
                        return Flow.Normal;
                    }
                case PrintStmt pr:
                    b.Sink.Info(Convert.ToString(Evaluate(pr.Expr, b), Inv) ?? "");
                    return Flow.Normal;
                case TranStmt tr:
                    switch (tr.Kind)
                    {
                        case "BEGIN": BeginTransaction(tr.Name); break;
                        case "COMMIT": Commit(tr.Name); break;
                        case "ROLLBACK": Rollback(tr.Name); break;
                        default: Save(tr.Name ?? ""); break;
                    }
                    return Flow.Normal;
                case CreateFunctionStmt cf:
                    CreateFunction(cf);
                    return Flow.Normal;
                case SqlStmt sq:
                    RunSql(sq.Toks, b);
                    return Flow.Normal;
            }
            throw new TSqlException("Unsupported statement.", 102);
        }

        /// <summary>A variable to assign: a DECLAREd one, or an RPC parameter (which T-SQL lets a batch assign too).</summary>
        static Variable Var(string name, Batch b)
        {
            if (b.Vars.TryGetValue(name, out var v)) return v;
            if (!b.Params.TryGetValue(name, out var p)) throw new TSqlException($"Must declare the scalar variable \"{name}\".", 137);
            var c = p.ClrType;
            var type = c == typeof(string) || c == null ? new TSqlType("NVARCHAR", "text", typeof(string), true, false)
                : c == typeof(DateTime) ? new TSqlType("DATETIME", "timestamp(3)", c, false, true)
                : c == typeof(bool) || c == typeof(byte) ? new TSqlType("SMALLINT", "smallint", typeof(short), false, false)
                : new TSqlType(c.Name, c.Name, c, false, false);
            v = new Variable { Type = type };
            v.Value = ToType(p.Value is DBNull ? null : p.Value, type);
            return b.Vars[name] = v;
        }

        void RunSql(List<Tok> toks, Batch b)
        {
            string first = toks[0].Up;
            if (first is "EXEC" or "EXECUTE") throw new TSqlException("EXEC is not supported by this server.", 2812);
            toks = TableHints(toks);
            if (first == "SELECT" && AssignSelect(toks, b)) return;
            if (first == "SELECT") toks = InKeyOrder(toks);
            var ps = new List<NpgsqlParameter>();
            string sql = TSqlTranslator.Translate(toks, k => Bind(k, b, ps));
            if (first is "SELECT" or "WITH")
            {
                List<ResultColumn> cols = null!;
                var rows = WithCasts(toks, b, ps, sql, q => Query(q, ps, out cols, out _, TSqlTranslator.SelectNames(toks), toks));
                b.Sink.BeginResultSet(cols);
                foreach (var r in rows) b.Sink.Row(r);
                rowCount = rows.Count;
                b.Sink.Done(nocount ? null : rows.Count);
                return;
            }
            long n = WithCasts(toks, b, ps, sql, q => { using var c = Command(q, ps); return (long)c.ExecuteNonQuery(); });
            if (first is "INSERT" or "UPDATE" or "DELETE" or "MERGE")
            {
                rowCount = n;
                b.Sink.Done(nocount ? null : n);
            }
            else if (first is "CREATE" or "ALTER" or "DROP") { bitColumns.Clear(); tableColumns.Clear(); primaryKeys.Clear(); }
        }

        /// <summary>Table hints WITH (UPDLOCK, HOLDLOCK) after a table's name, which PostgreSQL does not take, come out.
        /// In a transaction they lock the table against other writers and other such readers until it ends, as SQL
        /// Server's range locks keep a MAX(key) + 1 just read for the transaction that read it.</summary>
        List<Tok> TableHints(List<Tok> toks)
        {
            for (int i = 1; i + 1 < toks.Count; i++)
            {
                if (!toks[i].Is("WITH") || toks[i + 1].Kind != TokKind.LParen) continue;
                int end = toks.FindIndex(i, k => k.Kind == TokKind.RParen);
                if (end < 0) continue;
                var hints = toks.GetRange(i + 2, end - i - 2).Where(k => k.Kind != TokKind.Comma).ToList();
                if (!hints.All(k => k.Is("UPDLOCK") || k.Is("HOLDLOCK"))) continue;
                if (inTx) Exec("LOCK TABLE " + toks[i - 1].Text + " IN SHARE ROW EXCLUSIVE MODE");
                toks = toks.Take(i).Concat(toks.Skip(end + 1)).ToList();
            }
            return toks;
        }

        /// <summary>SELECT @a = expr, @b = expr FROM ...: the last row's values go into the variables.</summary>
        bool AssignSelect(List<Tok> toks, Batch b)
        {
            int i = 1;
            if (i < toks.Count && (toks[i].Is("DISTINCT") || toks[i].Is("ALL"))) i++;
            if (i < toks.Count && toks[i].Is("TOP")) i += 2;
            if (i + 1 >= toks.Count || toks[i].Kind != TokKind.Var || toks[i + 1].Kind != TokKind.Op || toks[i + 1].Text is not ("=" or "+=" or "-=")) return false;
            var outToks = toks.Take(i).ToList();
            var targets = new List<(string Name, string Op)>();
            int depth = 0;
            bool itemStart = true;
            for (; i < toks.Count; i++)
            {
                var k = toks[i];
                if (k.Kind == TokKind.LParen) depth++;
                else if (k.Kind == TokKind.RParen) depth--;
                if (depth == 0 && itemStart && k.Kind == TokKind.Var && i + 1 < toks.Count && toks[i + 1].Kind == TokKind.Op)
                {
                    targets.Add((k.Text, toks[i + 1].Text));
                    i++;
                    itemStart = false;
                    continue;
                }
                itemStart = depth == 0 && k.Kind == TokKind.Comma;
                outToks.Add(k);
            }
            var vars = targets.Select(x => Var(x.Name, b)).ToList();
            var ps = new List<NpgsqlParameter>();
            string sql = TSqlTranslator.Translate(outToks, k => Bind(k, b, ps));
            var rows = WithCasts(outToks, b, ps, sql, q => Query(q, ps, out _, out _));
            foreach (var r in rows)
                for (int c = 0; c < vars.Count && c < r.Length; c++)
                {
                    object? val = r[c];
                    if (targets[c].Op == "+=") val = vars[c].Type.IsText ? (object?)(Convert.ToString(vars[c].Value, Inv) + Convert.ToString(val, Inv)) : Convert.ToDecimal(vars[c].Value) + Convert.ToDecimal(val);
                    else if (targets[c].Op == "-=") val = Convert.ToDecimal(vars[c].Value) - Convert.ToDecimal(val);
                    vars[c].Value = ToType(val, vars[c].Type);
                }
            rowCount = rows.Count;
            return true;
        }

        object? Evaluate(List<Tok> expr, Batch b)
        {
            var toks = new List<Tok> { new(TokKind.Word, "SELECT") };
            toks.AddRange(expr);
            toks = TableHints(toks);
            var ps = new List<NpgsqlParameter>();
            string sql = TSqlTranslator.Translate(toks, k => Bind(k, b, ps));
            var rows = Guarded(() => Query(sql, ps, out _, out _));
            return rows.Count > 0 ? rows[0][0] : null;
        }

        bool Condition(List<Tok> cond, Batch b)
        {
            var toks = new List<Tok> { new(TokKind.Word, "CASE"), new(TokKind.Word, "WHEN") };
            toks.AddRange(cond);
            toks.AddRange(new Tok[] { new(TokKind.Word, "THEN"), new(TokKind.Num, "1"), new(TokKind.Word, "ELSE"), new(TokKind.Num, "0"), new(TokKind.Word, "END") });
            return Convert.ToInt32(Evaluate(toks, b), Inv) == 1;
        }

        // ---- parameters ---------------------------------------------------------------------------------

        string Bind(Tok k, Batch b, List<NpgsqlParameter> ps)
        {
            NpgsqlParameter p;
            if (k.Kind == TokKind.SysVar)
            {
                p = k.Up switch
                {
                    "@@FETCH_STATUS" => Param(b.FetchStatus, NpgsqlDbType.Integer),
                    "@@ROWCOUNT" => Param((int)rowCount, NpgsqlDbType.Integer),
                    "@@TRANCOUNT" => Param(inTx ? 1 : 0, NpgsqlDbType.Integer),
                    "@@ERROR" => Param(0, NpgsqlDbType.Integer),
                    "@@IDENTITY" => Param(Identity(), NpgsqlDbType.Numeric),
                    "@@SPID" => Param(cn.ProcessID, NpgsqlDbType.Integer),
                    _ => throw new TSqlException($"Unknown global variable {k.Text}.", 137)
                };
            }
            else if (b.Vars.TryGetValue(k.Text, out var v)) p = Param(v.Value, DbType(v.Type.Clr));
            else if (b.Params.TryGetValue(k.Text, out var rp))
            {
                object? val = rp.Value is DBNull ? null : rp.Value;
                var t = rp.ClrType;
                if (val is bool bo) { val = (short)(bo ? 1 : 0); t = typeof(short); }
                else if (val is byte by) { val = (short)by; t = typeof(short); }
                else if (val != null && DbType(t) == NpgsqlDbType.Unknown && val is not string) val = Convert.ToString(val, Inv);
                p = Param(val, DbType(t));
            }
            else throw new TSqlException($"Must declare the scalar variable \"{k.Text}\".", 137);
            ps.Add(p);
            return "$" + ps.Count.ToString(Inv);
        }

        static NpgsqlParameter Param(object? v, NpgsqlDbType t)
        {
            if (v is DateTime d) v = DateTime.SpecifyKind(d, DateTimeKind.Unspecified);
            return new NpgsqlParameter { Value = v ?? DBNull.Value, NpgsqlDbType = t };
        }

        static NpgsqlDbType DbType(Type t) =>
            t == typeof(decimal) ? NpgsqlDbType.Numeric :
            t == typeof(int) ? NpgsqlDbType.Integer :
            t == typeof(long) ? NpgsqlDbType.Bigint :
            t == typeof(short) || t == typeof(bool) || t == typeof(byte) ? NpgsqlDbType.Smallint :
            t == typeof(double) ? NpgsqlDbType.Double :
            t == typeof(float) ? NpgsqlDbType.Real :
            t == typeof(DateTime) ? NpgsqlDbType.Timestamp :
            t == typeof(byte[]) ? NpgsqlDbType.Bytea :
            NpgsqlDbType.Unknown;      // text: PostgreSQL infers the type, as SQL Server converts nvarchar

        object? Identity()
        {
            try { return Guarded(() => { using var c = Command("SELECT lastval()::numeric", new()); return c.ExecuteScalar(); }); }
            catch (PostgresException) { return null; }
        }

        /// <summary>A value converted to a variable's type, as SET/SELECT/FETCH assign it.</summary>
        static object? ToType(object? v, TSqlType t)
        {
            if (v == null || v is DBNull) return null;
            var c = t.Clr;
            if (c == typeof(string))
                return v switch
                {
                    DateTime d => d.ToString("MMM d yyyy h:mmtt", Inv),
                    decimal m => m.ToString(Inv),
                    IFormattable f => f.ToString(null, Inv),
                    _ => v.ToString()
                };
            if (c == typeof(DateTime))
            {
                if (v is DateTime dt) return dt;
                var s = Convert.ToString(v, Inv)!.Trim();
                string[] formats = { "d/M/yyyy", "d/M/yyyy H:m:s", "d/M/yyyy H:m", "d/M/yyyy H:m:s.fff", "yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-dd H:m:s", "yyyy-MM-dd H:m:s.fff" };
                if (DateTime.TryParseExact(s, formats, Inv, DateTimeStyles.AllowWhiteSpaces, out var r)) return r;
                throw new TSqlException("Conversion failed when converting date and/or time from character string.", 241);
            }
            if (c == typeof(byte[])) return v;
            decimal num = v switch
            {
                string s => decimal.Parse(s.Trim(), NumberStyles.Float, Inv),
                bool bo => bo ? 1 : 0,
                _ => Convert.ToDecimal(v, Inv)
            };
            if (c == typeof(decimal)) return t.Scale >= 0 ? Math.Round(num, t.Scale, MidpointRounding.AwayFromZero) : num;
            if (c == typeof(int)) return (int)decimal.Truncate(num);
            if (c == typeof(long)) return (long)decimal.Truncate(num);
            if (c == typeof(short)) return (short)decimal.Truncate(num);
            if (c == typeof(double)) return (double)num;
            if (c == typeof(float)) return (float)num;
            return v;
        }

        // ---- PostgreSQL ---------------------------------------------------------------------------------

        NpgsqlCommand Command(string sql, List<NpgsqlParameter> ps)
        {
            var c = new NpgsqlCommand(sql, cn) { CommandTimeout = 0 };
            foreach (var p in ps) c.Parameters.Add(p.Clone());
            return c;
        }

        void Exec(string sql) { using var c = new NpgsqlCommand(sql, cn); c.ExecuteNonQuery(); }

        /// <summary>Inside a client transaction each statement gets a savepoint, so that a failed one leaves the
        /// transaction usable (for Rollback, as in SQL Server).</summary>
        T Guarded<T>(Func<T> f)
        {
            if (!inTx) return f();
            Exec("SAVEPOINT tsql_stmt");
            T r;
            try { r = f(); }
            catch (PostgresException)
            {
                Exec("ROLLBACK TO SAVEPOINT tsql_stmt; RELEASE SAVEPOINT tsql_stmt");
                throw;
            }
            Exec("RELEASE SAVEPOINT tsql_stmt");
            return r;
        }

        /// <summary>Runs a query and reads all its rows as the CLR values of the contract.</summary>
        List<object?[]> Query(string sql, List<NpgsqlParameter> ps, out List<ResultColumn> columns, out int fields,
                              List<string>? names = null, List<Tok>? toks = null)
        {
            var rows = new List<object?[]>();
            using var c = Command(sql, ps);
            using (var rd = c.ExecuteReader())
            {
                fields = rd.FieldCount;
                var schema = rd.GetColumnSchema();
                var types = new string[fields];
                var full = new string[fields];
                for (int i = 0; i < fields; i++)
                {
                    string tn = full[i] = rd.GetDataTypeName(i);
                    int paren = tn.IndexOf('(');
                    types[i] = paren < 0 ? tn : (tn[..paren] + tn[(tn.IndexOf(')') + 1)..]).Trim();
                }
                while (rd.Read())
                {
                    var r = new object?[fields];
                    for (int i = 0; i < fields; i++) r[i] = rd.IsDBNull(i) ? null : Value(rd, i, types[i]);
                    rows.Add(r);
                }
                rd.Close();
                columns = new List<ResultColumn>(fields);
                if (names != null && names.Count != fields) names = null;
                for (int i = 0; i < fields; i++)
                {
                    var sc = schema[i];
                    string name = names?[i] ?? OriginalName(sc.ColumnName, toks);
                    columns.Add(Column(name, types[i], full[i], sc, rows, i));
                }
            }
            return rows;
        }

        static string OriginalName(string pg, List<Tok>? toks)
        {
            if (pg == "?column?") return "";
            var hit = toks?.FirstOrDefault(k => k.Kind is TokKind.Word or TokKind.QIdent or TokKind.Str && string.Equals(k.Text, pg, StringComparison.OrdinalIgnoreCase));
            return hit?.Text ?? pg.ToUpperInvariant();
        }

        static object? Value(NpgsqlDataReader rd, int i, string type) => type switch
        {
            "numeric" => Numeric(rd, i),
            "timestamp with time zone" => rd.GetDateTime(i).ToLocalTime(),
            "timestamp without time zone" or "date" => rd.GetDateTime(i),
            "time without time zone" => rd.GetTimeSpan(i).ToString(),
            "integer" or "bigint" or "smallint" or "double precision" or "real" or "boolean" or "bytea" => rd.GetValue(i),
            _ => rd.GetValue(i) is var v && v is string or byte[] ? v : Convert.ToString(rd.GetValue(i), Inv)
        };

        /// <summary>A numeric with more digits than decimal holds (a division's long fraction) comes rounded to what it holds.</summary>
        static decimal Numeric(NpgsqlDataReader rd, int i)
        {
            try { return rd.GetDecimal(i); }
            catch (OverflowException)
            {
                // PostgreSQL's binary numeric: ndigits, weight, sign, dscale, then base-10000 digits
                using var st = rd.GetStream(i);
                var buf = new byte[st.Length];
                st.ReadExactly(buf);
                int Short(int at) => (short)(buf[at] << 8 | buf[at + 1]);
                int n = Short(0), weight = Short(2);
                decimal r = 0;
                for (int k = 0; k < n && weight - k >= -7; k++)
                {
                    decimal d = Short(8 + 2 * k), unit = 1;
                    for (int e = weight - k; e > 0; e--) unit *= 10000;
                    for (int e = weight - k; e < 0; e++) unit /= 10000;
                    r += d * unit;
                }
                return (buf[4] & 0x40) != 0 ? -r : r;
            }
        }

        ResultColumn Column(string name, string type, string fullType, Npgsql.Schema.NpgsqlDbColumn sc, List<object?[]> rows, int i)
        {
            switch (type)
            {
                case "integer": return new(name, typeof(int));
                case "bigint": return new(name, typeof(long));
                case "smallint":
                    if (sc.TableOID != 0 && sc.ColumnAttributeNumber is short att && IsBit(sc.TableOID, att))
                    {
                        foreach (var r in rows) if (r[i] is short s) r[i] = s != 0;
                        return new(name, typeof(bool));
                    }
                    return new(name, typeof(short));
                case "double precision": return new(name, typeof(double));
                case "real": return new(name, typeof(float));
                case "boolean": return new(name, typeof(bool));
                case "bytea": return new(name, typeof(byte[]));
                case "timestamp with time zone": case "timestamp without time zone": case "date": return new(name, typeof(DateTime));
                case "numeric":
                    {
                        int scale = -1, precision = 0;
                        var m = System.Text.RegularExpressions.Regex.Match(fullType, @"\((\d+)(?:,\s*(\d+))?\)");
                        if (m.Success) { precision = int.Parse(m.Groups[1].Value, Inv); scale = m.Groups[2].Success ? int.Parse(m.Groups[2].Value, Inv) : 0; }
                        if (scale < 0 || precision <= 0)
                        {
                            scale = 0;
                            foreach (var r in rows) if (r[i] is decimal d) scale = Math.Max(scale, (decimal.GetBits(d)[3] >> 16) & 0xFF);
                            precision = 38;
                        }
                        scale = Math.Min(scale, 28);
                        return new(name, typeof(decimal), Math.Min(Math.Max(precision, scale + 1), 38), scale);
                    }
                default:
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(fullType, @"\((\d+)\)");
                        return new(name, typeof(string), MaxLength: m.Success ? int.Parse(m.Groups[1].Value, Inv) : -1);
                    }
            }
        }

        readonly Dictionary<string, List<string>> primaryKeys = new(StringComparer.OrdinalIgnoreCase);

        /// <summary>A SELECT from one table with no ORDER BY comes back in primary-key order, as SQL Server reads a
        /// clustered key; PostgreSQL would give storage order, where an updated row moves to the end.</summary>
        List<Tok> InKeyOrder(List<Tok> toks)
        {
            int depth = 0, from = -1;
            for (int i = 0; i < toks.Count; i++)
            {
                var k = toks[i];
                if (k.Kind == TokKind.LParen) depth++;
                else if (k.Kind == TokKind.RParen) depth--;
                else if (k.Kind != TokKind.Word) continue;
                else if (k.Up is "COUNT" or "SUM" or "MAX" or "MIN" or "AVG") return toks;
                else if (depth == 0 && k.Up is "ORDER" or "GROUP" or "HAVING" or "UNION" or "EXCEPT" or "INTERSECT" or "JOIN" or "DISTINCT" or "INTO" or "FOR") return toks;
                else if (depth == 0 && k.Is("FROM")) { if (from >= 0) return toks; from = i; }
            }
            if (from < 0 || from + 1 >= toks.Count || toks[from + 1].Kind != TokKind.Word) return toks;
            string table = toks[from + 1].Text, qualifier = table;
            int next = from + 2;
            if (next < toks.Count && toks[next].Is("AS")) next++;
            if (next < toks.Count && toks[next].Kind == TokKind.Word && !toks[next].Is("WHERE") && !toks[next].Is("WITH")) qualifier = toks[next++].Text;
            if (next < toks.Count && !toks[next].Is("WHERE")) return toks;
            if (!primaryKeys.TryGetValue(table, out var key))
            {
                key = new List<string>();
                using var c = new NpgsqlCommand("SELECT a.attname FROM pg_index i JOIN pg_attribute a ON a.attrelid = i.indrelid AND a.attnum = ANY (i.indkey) " +
                    "WHERE i.indrelid = to_regclass($1) AND i.indisprimary ORDER BY array_position(i.indkey::int2[], a.attnum)", cn);
                c.Parameters.Add(new NpgsqlParameter { Value = table.ToLowerInvariant() });
                using (var rd = c.ExecuteReader()) while (rd.Read()) key.Add(rd.GetString(0));
                primaryKeys[table] = key;
            }
            if (key.Count == 0) return toks;
            var ordered = new List<Tok>(toks) { new(TokKind.Word, "ORDER"), new(TokKind.Word, "BY") };
            for (int i = 0; i < key.Count; i++)
            {
                if (i > 0) ordered.Add(new(TokKind.Comma, ","));
                ordered.AddRange(new Tok[] { new(TokKind.Word, qualifier), new(TokKind.Dot, "."), new(TokKind.Word, key[i]) });
            }
            return ordered;
        }

        bool IsBit(uint table, short att)
        {
            if (!bitColumns.TryGetValue(table, out var set))
            {
                set = new HashSet<short>();
                using var c = new NpgsqlCommand("SELECT attnum FROM pg_attribute WHERE attrelid = $1 AND atttypid = to_regtype('tsql_bit') AND NOT attisdropped", cn);
                c.Parameters.Add(new NpgsqlParameter { Value = table, NpgsqlDbType = NpgsqlDbType.Oid });
                using var rd = c.ExecuteReader();
                while (rd.Read()) set.Add(rd.GetInt16(0));
                bitColumns[table] = set;
            }
            return set.Contains(att);
        }

        // ---- CREATE FUNCTION ... RETURNS TABLE AS RETURN (SELECT ...) --------------------------------------

        void CreateFunction(CreateFunctionStmt f)
        {
            var types = f.Params.Select(p => TSqlType.From(p.Type)).ToList();
            int Index(Tok k)
            {
                int i = f.Params.FindIndex(p => string.Equals(p.Name, k.Text, StringComparison.OrdinalIgnoreCase));
                return i >= 0 ? i : throw new TSqlException($"Must declare the scalar variable \"{k.Text}\".", 137);
            }
            string body = TSqlTranslator.Translate(f.Select, k => "$" + (Index(k) + 1).ToString(Inv));
            string probe = TSqlTranslator.Translate(f.Select, k => $"CAST(NULL AS {types[Index(k)].Pg})");
            var cols = Guarded(() =>
            {
                Exec("CREATE TEMP VIEW tsql_probe AS " + probe);
                var r = new List<(string Name, string Type)>();
                using (var c = new NpgsqlCommand("SELECT attname, format_type(atttypid, atttypmod) FROM pg_attribute WHERE attrelid = 'tsql_probe'::regclass AND attnum > 0 ORDER BY attnum", cn))
                using (var rd = c.ExecuteReader())
                    while (rd.Read()) r.Add((rd.GetString(0), rd.GetString(1)));
                Exec("DROP VIEW tsql_probe");
                return r;
            });
            var names = TSqlTranslator.SelectNames(f.Select);
            var outCols = cols.Select((c, i) =>
            {
                string n = names != null && names.Count == cols.Count && names[i] != "" ? names[i] : c.Name;
                if (n == "?column?") n = "column" + (i + 1).ToString(Inv);
                return "\"" + n.ToLowerInvariant() + "\" " + (c.Type == "unknown" ? "text" : c.Type);
            });
            string name = f.Name.ToLowerInvariant(), args = string.Join(", ", types.Select(t => t.Pg));
            Guarded(() =>
            {
                Exec($"DROP FUNCTION IF EXISTS \"{name}\"({args})");
                Exec($"CREATE FUNCTION \"{name}\"({args}) RETURNS TABLE ({string.Join(", ", outCols)}) LANGUAGE sql STABLE AS $tsql_fn$ {body} $tsql_fn$");
                return 0;
            });
        }

        // ---- functions.sql --------------------------------------------------------------------------------

        void EnsureFunctions()
        {
            if (FunctionsLoaded()) return;
            Exec("SELECT pg_advisory_lock(7451001)");
            try
            {
                if (FunctionsLoaded()) return;
                Exec(FunctionsScript());
            }
            finally { Exec("SELECT pg_advisory_unlock(7451001)"); }
        }

        bool FunctionsLoaded()
        {
            using (var c = new NpgsqlCommand("SELECT to_regprocedure('tsql_functions_version()') IS NOT NULL", cn))
                if (!(bool)c.ExecuteScalar()!) return false;
            using var v = new NpgsqlCommand("SELECT tsql_functions_version()", cn);
            return Convert.ToInt32(v.ExecuteScalar(), Inv) >= FunctionsVersion;
        }

        /// <summary>functions.sql beside the program (the project copies it there), else beside this source file.</summary>
        static string FunctionsScript([System.Runtime.CompilerServices.CallerFilePath] string source = "")
        {
            string path = Path.Combine(AppContext.BaseDirectory, "functions.sql");
            if (File.Exists(path)) return File.ReadAllText(path);
            string besideSource = Path.Combine(Path.GetDirectoryName(source) ?? "", "functions.sql");
            if (File.Exists(besideSource)) return File.ReadAllText(besideSource);
            var asm = typeof(EngineSession).Assembly;
            var res = asm.GetManifestResourceNames().FirstOrDefault(n => n.EndsWith("functions.sql", StringComparison.OrdinalIgnoreCase));
            if (res != null)
            {
                using var s = asm.GetManifestResourceStream(res)!;
                return new StreamReader(s).ReadToEnd();
            }
            throw new FileNotFoundException("The engine's functions.sql was not found beside the program.", path);
        }
    }
}
