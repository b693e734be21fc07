// Part of the SQL Server stand-in's T-SQL engine: the implicit conversions T-SQL makes where PostgreSQL stops
// with a type error. When a statement fails so, the engine looks at the types (of the target table's columns, from
// the catalog, cached per session; of the branches of a UNION, described by PostgreSQL) and runs it once more with
// the value converted as T-SQL would: text into a date or number column (SET/INSERT) or compared with one,
// '' as 0 or 1900-01-01, and the text branch of a UNION with a number or date branch.
using System;
using System.Collections.Generic;
using System.Linq;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn
{
    public sealed partial class EngineSession
    {
        enum Kind { Other, Text, Number, Date }

        /// <summary>table (lower case) -> column (lower case) -> PostgreSQL type name; null for no such table.</summary>
        readonly Dictionary<string, Dictionary<string, string>?> tableColumns = new(StringComparer.OrdinalIgnoreCase);

        static bool ConversionError(PostgresException ex) =>
            ex.SqlState is "42804" or "22P02" or "22007" or "22008" or "42883";

        /// <summary>The statement translated again with T-SQL's implicit conversions, or null when there are none to make.</summary>
        string? TranslateWithCasts(List<Tok> toks, Batch b, List<NpgsqlParameter> ps)
        {
            var wraps = new Dictionary<int, (int End, string Fn)>();
            var aliases = Aliases(toks);
            Assignments(toks, aliases, wraps);
            Comparisons(toks, aliases, wraps);
            if (toks.Any(k => k.Is("UNION"))) Unions(toks, b, wraps);
            if (wraps.Count == 0) return null;
            ps.Clear();
            return TSqlTranslator.Translate(toks, k => Bind(k, b, ps), wraps);
        }

        /// <summary>Runs a translated statement; when it fails on a type T-SQL would convert, runs it once more with the casts.</summary>
        T WithCasts<T>(List<Tok> toks, Batch b, List<NpgsqlParameter> ps, string sql, Func<string, T> run)
        {
            try { return Guarded(() => run(sql)); }
            catch (PostgresException ex) when (ConversionError(ex))
            {
                var again = new List<NpgsqlParameter>();
                string? fixedSql = TranslateWithCasts(toks, b, again);
                if (fixedSql == null) throw;
                ps.Clear();
                ps.AddRange(again);
                return Guarded(() => run(fixedSql));
            }
        }

        static Kind KindOf(string pgType) => pgType switch
        {
            "timestamp without time zone" or "timestamp with time zone" or "date" => Kind.Date,
            "integer" or "bigint" or "smallint" or "numeric" or "double precision" or "real" => Kind.Number,
            "text" or "character varying" or "character" or "unknown" => Kind.Text,
            _ => Kind.Other
        };

        /// <summary>The function that converts a value for a column of this type (functions.sql), or null.</summary>
        static string? Converter(Kind k) => k switch { Kind.Date => "tsql_todatetime", Kind.Number => "tsql_tonum", _ => null };

        Dictionary<string, string>? Columns(string table)
        {
            if (tableColumns.TryGetValue(table, out var cols)) return cols;
            using var c = new NpgsqlCommand(
                "SELECT a.attname, format_type(CASE WHEN t.typtype = 'd' THEN t.typbasetype ELSE a.atttypid END, NULL) " +
                "FROM pg_attribute a JOIN pg_type t ON t.oid = a.atttypid " +
                "WHERE a.attrelid = to_regclass($1) AND a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum", cn);
            c.Parameters.Add(new NpgsqlParameter { Value = "\"" + table.ToLowerInvariant().Replace("\"", "") + "\"", NpgsqlDbType = NpgsqlDbType.Text });
            using (var rd = c.ExecuteReader())
                while (rd.Read()) (cols ??= new(StringComparer.OrdinalIgnoreCase))[rd.GetString(0)] = rd.GetString(1);
            return tableColumns[table] = cols;
        }

        /// <summary>Tables named in FROM/JOIN/UPDATE/INTO, by alias and by name.</summary>
        static Dictionary<string, string> Aliases(List<Tok> t)
        {
            var r = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i + 1 < t.Count; i++)
            {
                if (!(t[i].Is("FROM") || t[i].Is("JOIN") || t[i].Is("UPDATE") || t[i].Is("INTO") || (t[i].Is("INSERT") && i == 0))) continue;
                int j = i + 1;
                if (j + 1 < t.Count && t[j + 1].Kind == TokKind.Dot && (t[j].Is("dbo") || t[j].Kind == TokKind.QIdent)) j += 2;
                if (j >= t.Count || t[j].Kind is not (TokKind.Word or TokKind.QIdent)) continue;
                string table = t[j].Text;
                r.TryAdd(table, table);
                int a = j + 1;
                if (a < t.Count && t[a].Is("AS")) a++;
                if (a < t.Count && (t[a].Kind == TokKind.QIdent || (t[a].Kind == TokKind.Word && !Keywords.Contains(t[a].Text)))) r[t[a].Text] = table;
            }
            return r;
        }

        static readonly HashSet<string> Keywords = new(StringComparer.OrdinalIgnoreCase)
        {
            "WHERE", "INNER", "LEFT", "RIGHT", "FULL", "OUTER", "CROSS", "JOIN", "ON", "GROUP", "ORDER", "HAVING", "UNION", "SET",
            "VALUES", "SELECT", "WITH", "AS", "INTO", "FROM", "AND", "OR", "DEFAULT", "OUTPUT", "EXCEPT", "INTERSECT"
        };

        /// <summary>The type of a column reference ending at token i (COL or ALIAS.COL), from the statement's tables.</summary>
        string? ColumnType(List<Tok> t, int i, Dictionary<string, string> aliases)
        {
            if (i < 0 || t[i].Kind is not (TokKind.Word or TokKind.QIdent)) return null;
            string col = t[i].Text;
            if (i >= 2 && t[i - 1].Kind == TokKind.Dot)
                return aliases.TryGetValue(t[i - 2].Text, out var tb) && Columns(tb) is { } cs && cs.TryGetValue(col, out var ty) ? ty : null;
            if (i >= 1 && t[i - 1].Kind == TokKind.Dot) return null;
            var found = aliases.Values.Distinct(StringComparer.OrdinalIgnoreCase)
                .Select(x => Columns(x) is { } cs && cs.TryGetValue(col, out var ty) ? ty : null).Where(x => x != null).Distinct().ToList();
            return found.Count == 1 ? found[0] : null;
        }

        /// <summary>End (exclusive) of the expression starting at s: the next comma, ')' or clause word at its own depth.</summary>
        static int ExprEnd(List<Tok> t, int s)
        {
            int d = 0, i = s;
            for (; i < t.Count; i++)
            {
                var k = t[i];
                if (k.Kind == TokKind.LParen) d++;
                else if (k.Kind == TokKind.RParen) { if (d == 0) break; d--; }
                else if (d == 0 && (k.Kind is TokKind.Comma or TokKind.Semi || (k.Kind == TokKind.Word && (i == 0 || t[i - 1].Kind != TokKind.Dot) &&
                         k.Up is "FROM" or "WHERE" or "GROUP" or "ORDER" or "HAVING" or "UNION" or "INTO" or "AS"))) break;
            }
            return i;
        }

        void Wrap(List<Tok> t, int s, int e, Kind target, Dictionary<int, (int End, string Fn)> wraps)
        {
            if (Converter(target) is not { } fn || e <= s) return;
            if (e - s == 1 && (t[s].Is("NULL") || t[s].Is("DEFAULT"))) return;
            wraps.TryAdd(s, (e, fn));
        }

        /// <summary>UPDATE ... SET col = expr and INSERT INTO t [(cols)] VALUES (...) / SELECT ...</summary>
        void Assignments(List<Tok> t, Dictionary<string, string> aliases, Dictionary<int, (int End, string Fn)> wraps)
        {
            if (t.Count < 3) return;
            if (t[0].Is("UPDATE"))
            {
                int n = t[2].Kind == TokKind.Dot ? 3 : 1;
                string table = aliases.TryGetValue(t[n].Text, out var tb) ? tb : t[n].Text;
                if (Columns(table) is not { } cols) return;
                int i = t.FindIndex(k => k.Is("SET"));
                if (i < 0) return;
                for (i++; i < t.Count;)
                {
                    int eq = i;
                    while (eq < t.Count && !t[eq].IsOp("=") && t[eq].Kind != TokKind.Comma) eq++;
                    if (eq >= t.Count || !t[eq].IsOp("=")) return;
                    int e = ExprEnd(t, eq + 1);
                    if (cols.TryGetValue(t[eq - 1].Text, out var ty)) Wrap(t, eq + 1, e, KindOf(ty), wraps);
                    if (e >= t.Count || t[e].Kind != TokKind.Comma) return;
                    i = e + 1;
                }
                return;
            }
            if (!t[0].Is("INSERT")) return;
            int p = t[1].Is("INTO") ? 2 : 1;
            if (p + 2 < t.Count && t[p + 1].Kind == TokKind.Dot) p += 2;
            if (Columns(t[p].Text) is not { } all) return;
            var targets = all.Values.ToList();
            int q = p + 1;
            if (q < t.Count && t[q].Kind == TokKind.LParen)
            {
                targets = new();
                int close = q;
                for (; close < t.Count && t[close].Kind != TokKind.RParen; close++)
                    if (t[close].Kind is TokKind.Word or TokKind.QIdent) targets.Add(all.TryGetValue(t[close].Text, out var ty) ? ty : "");
                q = close + 1;
            }
            if (q >= t.Count) return;
            if (t[q].Is("VALUES"))
            {
                for (int i = q + 1; i < t.Count && t[i].Kind == TokKind.LParen;)
                {
                    int col = 0, s = i + 1;
                    while (true)
                    {
                        int e = ExprEnd(t, s);
                        if (col < targets.Count) Wrap(t, s, e, KindOf(targets[col]), wraps);
                        col++;
                        if (e >= t.Count || t[e].Kind != TokKind.Comma) { i = e + 1; break; }
                        s = e + 1;
                    }
                    if (i < t.Count && t[i].Kind == TokKind.Comma) i++; else break;
                }
                return;
            }
            // INSERT ... [(] SELECT items [FROM ...] [UNION [ALL] SELECT items ...]
            int d0 = 0;
            for (int i = q; i < t.Count; i++)
            {
                if (t[i].Kind == TokKind.LParen) d0++;
                else if (t[i].Kind == TokKind.RParen) d0--;
                if (!t[i].Is("SELECT") || (i > q && d0 > (t[q].Kind == TokKind.LParen ? 1 : 0))) continue;
                var items = SelectItems(t, i);
                for (int c = 0; c < items.Count && c < targets.Count; c++) Wrap(t, items[c].s, items[c].e, KindOf(targets[c]), wraps);
            }
        }

        /// <summary>column op @param / 'literal' (and the other way round, and BETWEEN): the value takes the column's type.</summary>
        void Comparisons(List<Tok> t, Dictionary<string, string> aliases, Dictionary<int, (int End, string Fn)> wraps)
        {
            static bool Value(Tok k) => k.Kind is TokKind.Var or TokKind.Str;
            static bool Cmp(Tok k) => k.Kind == TokKind.Op && k.Text is "=" or "<>" or "!=" or "<" or ">" or "<=" or ">=" or "!<" or "!>";
            for (int i = 1; i + 1 < t.Count; i++)
            {
                if (t[i].Is("BETWEEN") && i + 3 < t.Count && t[i + 2].Is("AND") && ColumnType(t, i - 1, aliases) is { } bt)
                {
                    // col BETWEEN value AND value
                    if (Value(t[i + 1])) Wrap(t, i + 1, i + 2, KindOf(bt), wraps);
                    if (Value(t[i + 3]) && (i + 4 >= t.Count || t[i + 4].Kind != TokKind.Op && t[i + 4].Kind != TokKind.Dot)) Wrap(t, i + 3, i + 4, KindOf(bt), wraps);
                    continue;
                }
                if (!Cmp(t[i])) continue;
                // CONVERT(VARCHAR, date, 103) op CAST('...' AS DATETIME) (either side): the text takes the date's type.
                int ls = CallStart(t, i - 1), re = CallEnd(t, i + 1);
                if (ls >= 0 && re > 0 && CallType(t, ls, i) is { } lt && CallType(t, i + 1, re) is { } rt)
                {
                    if (lt.IsText && rt.IsDate) Wrap(t, ls, i, Kind.Date, wraps);
                    else if (lt.IsDate && rt.IsText) Wrap(t, i + 1, re, Kind.Date, wraps);
                    continue;
                }
                // col op value: the value must stand alone (not the start of value + x)
                if (Value(t[i + 1]) && (i + 2 >= t.Count || t[i + 2].Kind != TokKind.Op && t[i + 2].Kind != TokKind.Dot))
                {
                    if (t[0].Is("UPDATE") && t.FindIndex(k => k.Is("WHERE")) is var w && (w < 0 || w > i)) continue;   // SET col = value
                    if (ColumnType(t, i - 1, aliases) is { } ty) Wrap(t, i + 1, i + 2, KindOf(ty), wraps);
                }
                else if (Value(t[i - 1]) && (i < 2 || t[i - 2].Kind != TokKind.Op) && i + 1 < t.Count)
                {
                    int e = i + 2;
                    if (e + 1 < t.Count && t[i + 2].Kind == TokKind.Dot) e = i + 4;
                    if (e <= t.Count && (e == t.Count || t[e].Kind != TokKind.Op && t[e].Kind != TokKind.Dot && t[e].Kind != TokKind.LParen) &&
                        ColumnType(t, e - 1, aliases) is { } ty)
                        Wrap(t, i - 1, i, KindOf(ty), wraps);
                }
            }
        }

        /// <summary>The start of a CAST(...)/CONVERT(...) call whose ')' is at token e, or -1.</summary>
        static int CallStart(List<Tok> t, int e)
        {
            if (e < 1 || t[e].Kind != TokKind.RParen) return -1;
            for (int d = 0, i = e; i >= 1; i--)
            {
                if (t[i].Kind == TokKind.RParen) d++;
                else if (t[i].Kind == TokKind.LParen && --d == 0) return t[i - 1].Is("CAST") || t[i - 1].Is("CONVERT") ? i - 1 : -1;
            }
            return -1;
        }

        /// <summary>The end (exclusive) of a CAST(...)/CONVERT(...) call starting at token s, or -1.</summary>
        static int CallEnd(List<Tok> t, int s)
        {
            if (s + 1 >= t.Count || !(t[s].Is("CAST") || t[s].Is("CONVERT")) || t[s + 1].Kind != TokKind.LParen) return -1;
            int close = TSqlTranslator.Close(t, s + 1);
            return close < 0 ? -1 : close + 1;
        }

        /// <summary>The target type of the CAST/CONVERT call in tokens s..e (exclusive), or null.</summary>
        static TSqlType? CallType(List<Tok> t, int s, int e)
        {
            int from = s + 2, to = ExprEnd(t, from);
            if (t[s].Is("CAST")) { from = TSqlTranslator.AsAt(t, s + 1, e - 1) + 1; to = e - 1; }
            if (from <= 0 || from >= to) return null;
            try { return TSqlType.From(t.GetRange(from, to - from)); } catch (TSqlException) { return null; }
        }

        /// <summary>Expression ranges (without aliases) of the select list whose SELECT is at token i.</summary>
        static List<(int s, int e)> SelectItems(List<Tok> t, int i)
        {
            var r = new List<(int, int)>();
            i++;
            if (i < t.Count && (t[i].Is("DISTINCT") || t[i].Is("ALL"))) i++;
            if (i < t.Count && t[i].Is("TOP"))
            {
                i++;
                if (i < t.Count && t[i].Kind == TokKind.LParen) { int d = 0; do { if (t[i].Kind == TokKind.LParen) d++; else if (t[i].Kind == TokKind.RParen) d--; i++; } while (d > 0 && i < t.Count); }
                else i++;
                if (i < t.Count && t[i].Is("PERCENT")) i++;
            }
            while (i < t.Count)
            {
                int s = i, e = ExprEnd(t, s), end = e;
                if (e < t.Count && t[e].Is("AS")) end = e + 2;
                if (e - s >= 3 && t[s].Kind is TokKind.Str or TokKind.Word or TokKind.QIdent && t[s + 1].IsOp("=")) s += 2;   // 'alias' = expr
                else if (e - s >= 2 && t[e - 1].Kind is TokKind.Word or TokKind.QIdent or TokKind.Str && t[e - 2].Kind is TokKind.RParen or TokKind.Word or TokKind.QIdent or TokKind.Num or TokKind.Str &&
                         !(t[e - 1].Kind == TokKind.Word && t[e - 1].Up is "END" or "NULL") && !(t[e - 2].Kind == TokKind.Word && t[e - 2].Up is "CASE" or "ELSE" or "THEN" or "NOT" or "AND" or "OR" or "IS"))
                    e--;                                                                                                       // expr alias
                r.Add((s, e));
                if (end >= t.Count || t[end].Kind != TokKind.Comma) break;
                i = end + 1;
            }
            return r;
        }

        /// <summary>SELECT ... UNION [ALL] SELECT ...: a text column meeting a number or date column in another branch
        /// takes that type, as T-SQL's type precedence makes it.</summary>
        void Unions(List<Tok> t, Batch b, Dictionary<int, (int End, string Fn)> wraps)
        {
            // branches: SELECT tokens at one depth, joined by UNION [ALL]
            var groups = new List<List<int>>();
            var stack = new Stack<List<int>>();
            var cur = new List<int>();
            for (int i = 0; i < t.Count; i++)
            {
                var k = t[i];
                if (k.Kind == TokKind.LParen) { stack.Push(cur); cur = new(); }
                else if (k.Kind == TokKind.RParen) { if (cur.Count > 1) groups.Add(cur); cur = stack.Count > 0 ? stack.Pop() : new(); }
                else if (k.Is("SELECT"))
                {
                    bool union = i > 0 && (t[i - 1].Is("UNION") || (t[i - 1].Is("ALL") && i > 1 && t[i - 2].Is("UNION")));
                    if (!union) { if (cur.Count > 1) groups.Add(cur); cur = new(); }
                    cur.Add(i);
                }
            }
            if (cur.Count > 1) groups.Add(cur);
            foreach (var g in groups)
            {
                var kinds = new List<List<Kind>>();
                foreach (int sel in g)
                {
                    int end = sel + 1, d = 0;
                    for (; end < t.Count; end++)
                    {
                        if (t[end].Kind == TokKind.LParen) d++;
                        else if (t[end].Kind == TokKind.RParen) { if (d == 0) break; d--; }
                        else if (d == 0 && (t[end].Is("UNION") || t[end].Is("ORDER") || t[end].Kind == TokKind.Semi)) break;
                    }
                    var types = Describe(t.GetRange(sel, end - sel), b);
                    if (types == null) return;
                    kinds.Add(types.Select(KindOf).ToList());
                }
                int n = kinds.Min(x => x.Count);
                for (int c = 0; c < n; c++)
                {
                    var col = kinds.Select(x => x[c]).ToList();
                    Kind target = col.Contains(Kind.Date) ? Kind.Date : col.Contains(Kind.Number) ? Kind.Number : Kind.Other;
                    if (target == Kind.Other || !col.Contains(Kind.Text)) continue;
                    for (int br = 0; br < g.Count; br++)
                        if (col[br] == Kind.Text && SelectItems(t, g[br]) is var items && c < items.Count)
                            Wrap(t, items[c].s, items[c].e, target, wraps);
                }
            }
        }

        /// <summary>The result column types of a SELECT, as PostgreSQL describes them without running it; null if it can't.</summary>
        List<string>? Describe(List<Tok> select, Batch b)
        {
            var ps = new List<NpgsqlParameter>();
            try
            {
                string sql = TSqlTranslator.Translate(select, k => Bind(k, b, ps));
                return Guarded(() =>
                {
                    using var c = Command(sql, ps);
                    using var rd = c.ExecuteReader(System.Data.CommandBehavior.SchemaOnly);
                    return Enumerable.Range(0, rd.FieldCount).Select(i => { var n = rd.GetDataTypeName(i); int p = n.IndexOf('('); return p < 0 ? n : (n[..p] + n[(n.IndexOf(')') + 1)..]).Trim(); }).ToList();
                });
            }
            catch (PostgresException) { return null; }
            catch (TSqlException) { return null; }
        }
    }
}
