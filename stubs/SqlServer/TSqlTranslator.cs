// Part of the SQL Server stand-in's T-SQL engine: rewrites the tokens of one T-SQL statement or expression
// into PostgreSQL text (CONVERT/CAST styles, TOP n, [brackets], 'alias' = expr, LIKE, DELETE t WHERE,
// DATEDIFF units, types of CREATE TABLE ...). @variables and @parameters become $n through a callback.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A T-SQL type and its PostgreSQL counterpart.</summary>
    sealed record TSqlType(string TSql, string Pg, Type Clr, bool IsText, bool IsDate, int Scale = -1)
    {
        public static TSqlType From(List<Tok> toks, bool forColumn = false)
        {
            string name = toks[0].Text.ToUpperInvariant();
            var args = toks.Skip(1).Where(k => k.Kind is TokKind.Num or TokKind.Word).Select(k => k.Text).ToList();
            string a(int i) => i < args.Count ? args[i] : "";
            bool max = args.Any(x => x.Equals("MAX", StringComparison.OrdinalIgnoreCase));
            string ci = forColumn ? " COLLATE tsql_ci" : "";
            switch (name)
            {
                case "INT": case "INTEGER": return new(name, "integer", typeof(int), false, false);
                case "BIGINT": return new(name, "bigint", typeof(long), false, false);
                case "SMALLINT": case "TINYINT": return new(name, "smallint", typeof(short), false, false);
                case "BIT": return new(name, forColumn ? "tsql_bit" : "smallint", typeof(short), false, false);
                case "NUMERIC": case "DECIMAL": case "DEC":
                    {
                        string p = args.Count > 0 ? a(0) : "18", s = args.Count > 1 ? a(1) : "0";
                        return new(name, $"numeric({p},{s})", typeof(decimal), false, false, int.Parse(s, CultureInfo.InvariantCulture));
                    }
                case "MONEY": return new(name, "numeric(19,4)", typeof(decimal), false, false, 4);
                case "SMALLMONEY": return new(name, "numeric(10,4)", typeof(decimal), false, false, 4);
                case "FLOAT": case "DOUBLE": return new(name, "double precision", typeof(double), false, false);
                case "REAL": return new(name, "real", typeof(float), false, false);
                case "CHAR": case "NCHAR": case "CHARACTER":
                    return new(name, (args.Count > 0 ? $"char({a(0)})" : "char(1)") + ci, typeof(string), true, false);
                case "VARCHAR": case "NVARCHAR": case "SYSNAME":
                    return new(name, (max || args.Count == 0 ? (forColumn && !max ? "varchar(1)" : "text") : $"varchar({a(0)})") + ci, typeof(string), true, false);
                case "TEXT": case "NTEXT": case "XML": return new(name, "text" + ci, typeof(string), true, false);
                case "DATETIME": case "SMALLDATETIME": case "DATETIME2": return new(name, "timestamp(3)", typeof(DateTime), false, true);
                case "DATE": return new(name, "date", typeof(DateTime), false, true);
                case "TIME": return new(name, "time", typeof(string), false, false);
                case "IMAGE": case "VARBINARY": case "BINARY": return new(name, "bytea", typeof(byte[]), false, false);
                case "UNIQUEIDENTIFIER": return new(name, "uuid", typeof(string), false, false);
                default: throw new TSqlException($"Column, parameter, or variable: cannot find data type {toks[0].Text}.", 2715);
            }
        }
    }

    sealed class TSqlTranslator
    {
        /// <summary>Turns @name / @@name into PostgreSQL text (a $n placeholder).</summary>
        readonly Func<Tok, string> bindVar;
        readonly List<Tok> t;
        /// <summary>Token ranges (start -> end, exclusive) to wrap in a conversion function: the implicit casts
        /// T-SQL makes that PostgreSQL does not (TSqlCasts.cs finds them).</summary>
        readonly Dictionary<int, (int End, string Fn)>? wraps;
        TSqlTranslator(List<Tok> toks, Func<Tok, string> bind, Dictionary<int, (int End, string Fn)>? wrap) { t = toks; bindVar = bind; wraps = wrap; }

        public static string Translate(List<Tok> toks, Func<Tok, string> bind, Dictionary<int, (int End, string Fn)>? wraps = null)
        {
            var tr = new TSqlTranslator(toks, bind, wraps == null ? null : new(wraps));
            if (toks.Count > 2 && toks[0].Is("CREATE") && toks[1].Is("TABLE")) return tr.CreateTable();
            var sb = new StringBuilder();
            tr.Range(0, toks.Count, sb);
            return sb.ToString();
        }

        static readonly HashSet<string> ClauseEnd = new(StringComparer.OrdinalIgnoreCase)
        { "FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "INTO", "EXCEPT", "INTERSECT" };
        static readonly HashSet<string> PatternEnd = new(StringComparer.OrdinalIgnoreCase)
        { "AND", "OR", "THEN", "WHEN", "ELSE", "END", "ESCAPE", "ORDER", "GROUP", "HAVING", "UNION", "FROM", "WHERE", "INTO" };

        /// <summary>Index of the ')' matching the '(' at open, or -1.</summary>
        internal static int Close(List<Tok> t, int open)
        {
            int d = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].Kind == TokKind.LParen) d++;
                else if (t[i].Kind == TokKind.RParen && --d == 0) return i;
            }
            return -1;
        }

        int Close(int open) => Close(t, open) is var c and >= 0 ? c : throw new TSqlException("Incorrect syntax: missing ')'.", 102);

        /// <summary>Index of the AS of CAST(x AS type) between the parentheses at open..close, or -1.</summary>
        internal static int AsAt(List<Tok> t, int open, int close)
        {
            int asAt = -1, d = 0;
            for (int x = open + 1; x < close; x++)
            {
                if (t[x].Kind == TokKind.LParen) d++;
                else if (t[x].Kind == TokKind.RParen) d--;
                else if (d == 0 && t[x].Is("AS")) asAt = x;
            }
            return asAt;
        }

        /// <summary>Top-level comma-separated ranges inside the parentheses at open..close.</summary>
        List<(int s, int e)> Args(int open, int close)
        {
            var r = new List<(int, int)>();
            int d = 0, st = open + 1;
            for (int i = open + 1; i < close; i++)
            {
                if (t[i].Kind == TokKind.LParen) d++;
                else if (t[i].Kind == TokKind.RParen) d--;
                else if (d == 0 && t[i].Kind == TokKind.Comma) { r.Add((st, i)); st = i + 1; }
            }
            if (close > open + 1) r.Add((st, close));
            return r;
        }

        string Sub(int s, int e) { var sb = new StringBuilder(); Range(s, e, sb); return sb.ToString(); }

        static string Quote(string s) => "'" + s.Replace("'", "''") + "'";
        static string Ident(string s) => "\"" + s.ToLowerInvariant().Replace("\"", "\"\"") + "\"";

        static void Emit(StringBuilder sb, string s)
        {
            if (sb.Length > 0 && sb[^1] != ' ' && sb[^1] != '(' && sb[^1] != '.' && s != "." && s != ")" && s != ",") sb.Append(' ');
            sb.Append(s);
        }

        /// <summary>The PostgreSQL expression for CAST/CONVERT(type, expr[, style]).</summary>
        string Convert(List<Tok> typeToks, string expr, string? style)
        {
            var ty = TSqlType.From(typeToks);
            if (ty.IsText)
            {
                string text = style != null ? $"tsql_convert(({expr}), {style})" : $"tsql_tostr({expr})";
                // An explicit length cuts the text, as T-SQL does: CONVERT(VARCHAR(17), date, 113).
                var length = System.Text.RegularExpressions.Regex.Match(ty.Pg, @"^(?:var)?char\((\d+)\)");
                return length.Success ? $"left({text}, {length.Groups[1].Value})" : text;
            }
            if (ty.IsDate)
            {
                string f = style != null ? $"tsql_todatetime(({expr}), {style})" : $"tsql_todatetime({expr})";
                return ty.Pg == "date" ? f + "::date" : f;
            }
            if (ty.Clr == typeof(decimal) || ty.Clr == typeof(int) || ty.Clr == typeof(long) || ty.Clr == typeof(short))
                return $"CAST(({expr}) AS {ty.Pg})";
            return $"CAST(({expr}) AS {ty.Pg})";
        }

        void Range(int s, int e, StringBuilder sb)
        {
            var limits = new Dictionary<int, string>();      // paren depth -> LIMIT of a TOP n there
            var selectList = new Dictionary<int, bool>();    // paren depth -> inside a select list
            var orderBy = new Dictionary<int, bool>();       // paren depth -> in ORDER BY; the current item is DESC
            void EndOrderItem(int d)
            {
                // SQL Server sorts NULLs first ascending and last descending
                if (orderBy.TryGetValue(d, out var desc)) Emit(sb, desc ? "NULLS LAST" : "NULLS FIRST");
            }
            int depth = 0;
            for (int i = s; i < e; i++)
            {
                var k = t[i];
                if (wraps != null && wraps.Remove(i, out var w) && w.End <= e)
                {
                    Emit(sb, w.Fn + "(" + Sub(i, w.End) + ")");
                    i = w.End - 1;
                    continue;
                }
                var prev = i > s ? t[i - 1] : null;
                var next = i + 1 < e ? t[i + 1] : null;
                switch (k.Kind)
                {
                    case TokKind.LParen: depth++; Emit(sb, "("); continue;
                    case TokKind.RParen:
                        EndOrderItem(depth);
                        orderBy.Remove(depth);
                        if (limits.Remove(depth, out var lim)) Emit(sb, "LIMIT " + lim);
                        selectList.Remove(depth);
                        depth--;
                        Emit(sb, ")");
                        continue;
                    case TokKind.Comma:
                        if (orderBy.ContainsKey(depth)) { EndOrderItem(depth); orderBy[depth] = false; }
                        Emit(sb, ",");
                        continue;
                    case TokKind.Dot: Emit(sb, "."); continue;
                    case TokKind.Semi: continue;
                    case TokKind.Num: Emit(sb, k.Text); continue;
                    case TokKind.Var:
                    case TokKind.SysVar: Emit(sb, bindVar(k)); continue;
                    case TokKind.QIdent:
                        if (k.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && next?.Kind == TokKind.Dot) { i++; continue; }
                        Emit(sb, Ident(k.Text));
                        continue;
                    case TokKind.Str:
                        // 'alias' = expr in a select list
                        if (next != null && next.IsOp("=") && selectList.GetValueOrDefault(depth) && prev != null &&
                            (prev.Kind == TokKind.Comma || prev.Is("SELECT") || prev.Is("DISTINCT") || (prev.Kind == TokKind.Num && i > s + 1 && t[i - 2].Is("TOP"))))
                        {
                            int end = i + 2, d = 0;
                            for (; end < e; end++)
                            {
                                var x = t[end];
                                if (x.Kind == TokKind.LParen) d++;
                                else if (x.Kind == TokKind.RParen) { if (d == 0) break; d--; }
                                else if (d == 0 && (x.Kind == TokKind.Comma || (x.Kind == TokKind.Word && ClauseEnd.Contains(x.Text)))) break;
                            }
                            Emit(sb, Sub(i + 2, end) + " AS " + "\"" + k.Text.Replace("\"", "\"\"") + "\"");
                            i = end - 1;
                            continue;
                        }
                        if (prev != null && prev.Is("AS")) { Emit(sb, "\"" + k.Text.Replace("\"", "\"\"") + "\""); continue; }
                        Emit(sb, Quote(k.Text));
                        continue;
                    case TokKind.Op:
                        Emit(sb, k.Text == "!<" ? ">=" : k.Text == "!>" ? "<=" : k.Text);
                        continue;
                }

                // Words
                string u = k.Up;
                bool call = next?.Kind == TokKind.LParen && prev?.Kind != TokKind.Dot;
                if (u == "DBO" && next?.Kind == TokKind.Dot) { i++; continue; }
                if (call)
                {
                    int open = i + 1, close = Close(open);
                    if (close > e) close = e - 1;
                    var args = Args(open, close);
                    string? rewritten = null;
                    switch (u)
                    {
                        case "ISNULL" when args.Count == 2:
                            {
                                var (s2, e2) = args[1];
                                bool lit = (e2 - s2 == 1 && t[s2].Kind == TokKind.Num) ||
                                           (e2 - s2 == 2 && t[s2].IsOp("-") && t[s2 + 1].Kind == TokKind.Num);
                                string second = lit ? Quote(string.Concat(Enumerable.Range(s2, e2 - s2).Select(x => t[x].Text)))
                                    : e2 - s2 == 1 && t[s2].Kind == TokKind.Str ? $"CAST({Quote(t[s2].Text)} AS text)" : Sub(s2, e2);
                                rewritten = $"tsql_isnull({Sub(args[0].s, args[0].e)}, {second})";
                                break;
                            }
                        case "CONVERT" when args.Count >= 2:
                            rewritten = Convert(t.GetRange(args[0].s, args[0].e - args[0].s), Sub(args[1].s, args[1].e),
                                args.Count > 2 ? Sub(args[2].s, args[2].e) : null);
                            break;
                        case "CAST":
                        case "TRY_CAST":
                            {
                                int asAt = AsAt(t, open, close);
                                if (asAt < 0) break;
                                rewritten = Convert(t.GetRange(asAt + 1, close - asAt - 1), Sub(open + 1, asAt), null);
                                break;
                            }
                        case "DATEDIFF":
                        case "DATEADD":
                        case "DATENAME":
                        case "DATEPART":
                            if (args.Count >= 2)
                                rewritten = u.ToLowerInvariant() + "(" + Quote(t[args[0].s].Text) + ", " +
                                    string.Join(", ", args.Skip(1).Select(a => Sub(a.s, a.e))) + ")";
                            break;
                        case "YEAR": case "MONTH": case "DAY":
                            rewritten = "tsql_" + u.ToLowerInvariant() + "(" + Sub(open + 1, close) + ")"; break;
                        case "STR": rewritten = "tsql_str(" + Sub(open + 1, close) + ")"; break;
                        case "GETDATE": case "SYSDATETIME": rewritten = "getdate()"; break;
                        case "SPACE": rewritten = "repeat(' ', " + Sub(open + 1, close) + ")"; break;
                        case "CHARINDEX" when args.Count == 2:
                            rewritten = $"strpos(({Sub(args[1].s, args[1].e)}) COLLATE \"C\", {Sub(args[0].s, args[0].e)})"; break;
                        case "LEN": rewritten = "len(" + Sub(open + 1, close) + ")"; break;
                    }
                    if (rewritten != null) { Emit(sb, rewritten); i = close; continue; }
                }
                switch (u)
                {
                    case "SELECT":
                        Emit(sb, "SELECT");
                        selectList[depth] = true;
                        if (next != null && (next.Is("DISTINCT") || next.Is("ALL"))) { Emit(sb, next.Text); i++; next = i + 1 < e ? t[i + 1] : null; }
                        if (next != null && next.Is("TOP"))
                        {
                            int x = i + 2;
                            string n;
                            if (x < e && t[x].Kind == TokKind.LParen) { int c = Close(x); n = Sub(x, c + 1); x = c + 1; }
                            else { n = x < e ? (t[x].Kind == TokKind.Num ? t[x].Text : bindVar(t[x])) : "1"; x++; }
                            if (x < e && t[x].Is("PERCENT")) x++;
                            limits[depth] = n;
                            i = x - 1;
                        }
                        continue;
                    case "CURRENT_TIMESTAMP": Emit(sb, "getdate()"); continue;
                    case "LIKE":
                        {
                            // case-insensitive LIKE: ILIKE, with a deterministic collation on the pattern
                            int end = i + 1, d = 0;
                            for (; end < e; end++)
                            {
                                var x = t[end];
                                if (x.Kind == TokKind.LParen) d++;
                                else if (x.Kind == TokKind.RParen) { if (d == 0) break; d--; }
                                else if (d == 0 && (x.Kind == TokKind.Comma || x.Kind == TokKind.Semi || (x.Kind == TokKind.Word && PatternEnd.Contains(x.Text)))) break;
                            }
                            // a literal pattern with a [..] class ('%[^0-9]%') goes to SIMILAR TO, which reads the class as T-SQL does
                            bool clase = end == i + 2 && t[i + 1].Kind == TokKind.Str && t[i + 1].Text.Contains('[') && t[i + 1].Text.IndexOfAny("|*+?(){}".ToCharArray()) < 0;
                            Emit(sb, (clase ? "SIMILAR TO (" : "ILIKE (") + Sub(i + 1, end) + ") COLLATE \"C\"");
                            i = end - 1;
                            continue;
                        }
                    case "DELETE":
                        Emit(sb, "DELETE");
                        if (next != null && !next.Is("FROM") && i == s) Emit(sb, "FROM");
                        continue;
                    case "INSERT":
                        Emit(sb, "INSERT");
                        if (next != null && !next.Is("INTO") && i == s) Emit(sb, "INTO");
                        continue;
                    case "AS":
                        Emit(sb, "AS");
                        if (next?.Kind == TokKind.Word && next.Up is "DESC" or "ASC" or "USER" or "ORDER" or "GROUP" or "LIMIT" or "OFFSET" or "TABLE" or "COLUMN")
                        { Emit(sb, Ident(next.Text)); i++; }
                        continue;
                    case "NOLOCK": continue;
                    case "ORDER" when next != null && next.Is("BY"):
                        Emit(sb, "ORDER BY");
                        orderBy[depth] = false;
                        i++;
                        continue;
                    case "DESC" when orderBy.ContainsKey(depth): Emit(sb, "DESC"); orderBy[depth] = true; continue;
                    case "ASC" when orderBy.ContainsKey(depth): Emit(sb, "ASC"); orderBy[depth] = false; continue;
                }
                if (ClauseEnd.Contains(u)) selectList.Remove(depth);
                Emit(sb, k.Text);
            }
            for (int d = depth; d >= 0; d--)
            {
                EndOrderItem(d);
                if (limits.Remove(d, out var lim)) Emit(sb, "LIMIT " + lim);
            }
        }

        /// <summary>CREATE TABLE with SQL Server's types, IDENTITY, DEFAULT, constraints.</summary>
        string CreateTable()
        {
            int i = 2;
            if (t[i + 1].Kind == TokKind.Dot) i += 2;
            string name = t[i].Kind == TokKind.QIdent ? Ident(t[i].Text) : t[i].Text;
            int open = i + 1;
            if (open >= t.Count || t[open].Kind != TokKind.LParen) throw new TSqlException("Incorrect syntax near CREATE TABLE.", 102);
            int close = Close(open);
            var parts = new List<string>();
            foreach (var (s, e) in Args(open, close))
            {
                var first = t[s];
                if (first.Kind == TokKind.Word && first.Up is "CONSTRAINT" or "PRIMARY" or "UNIQUE" or "FOREIGN" or "CHECK")
                {
                    var sb0 = new StringBuilder();
                    for (int x = s; x < e; x++)
                    {
                        if (t[x].Is("CLUSTERED") || t[x].Is("NONCLUSTERED") || t[x].Is("ASC") || t[x].Is("DESC")) continue;
                        if (t[x].Is("WITH") || (t[x].Is("ON") && x + 1 < e && (t[x + 1].Is("PRIMARY") || t[x + 1].Kind == TokKind.QIdent))) break;
                        Emit(sb0, t[x].Kind == TokKind.QIdent ? Ident(t[x].Text) : t[x].Text);
                    }
                    parts.Add(sb0.ToString());
                    continue;
                }
                string col = first.Kind == TokKind.QIdent ? Ident(first.Text) : first.Text;
                int ts = s + 1, te = ts + 1;
                if (te < e && t[te].Kind == TokKind.LParen) te = Close(te) + 1;
                var sb = new StringBuilder(col + " " + TSqlType.From(t.GetRange(ts, te - ts), forColumn: true).Pg);
                for (int x = te; x < e; x++)
                {
                    var k = t[x];
                    if (k.Is("IDENTITY"))
                    {
                        Emit(sb, "GENERATED BY DEFAULT AS IDENTITY");
                        if (x + 1 < e && t[x + 1].Kind == TokKind.LParen) x = Close(x + 1);
                    }
                    else if (k.Is("DEFAULT"))
                    {
                        int y = x + 1, d = 0;
                        for (; y < e; y++)
                        {
                            if (t[y].Kind == TokKind.LParen) d++;
                            else if (t[y].Kind == TokKind.RParen) d--;
                            else if (d == 0 && t[y].Kind == TokKind.Word && t[y].Up is "NULL" or "NOT" or "PRIMARY" or "CONSTRAINT" or "UNIQUE" or "IDENTITY" or "CHECK" or "REFERENCES") break;
                        }
                        Emit(sb, "DEFAULT " + Sub(x + 1, y));
                        x = y - 1;
                    }
                    else if (k.Is("CONSTRAINT")) x++;
                    else if (k.Is("CLUSTERED") || k.Is("NONCLUSTERED") || k.Is("ROWGUIDCOL")) { }
                    else if (k.Is("COLLATE")) x++;
                    else Emit(sb, k.Kind == TokKind.QIdent ? Ident(k.Text) : k.Kind == TokKind.Str ? Quote(k.Text) : k.Text);
                }
                parts.Add(sb.ToString());
            }
            return $"CREATE TABLE {name} (" + string.Join(", ", parts) + ")";
        }

        /// <summary>Result column names as T-SQL gives them, from the first select list of a statement
        /// ("" for an unnamed expression); null when they can't be told (SELECT *).</summary>
        public static List<string>? SelectNames(List<Tok> t)
        {
            int i = 0;
            while (i < t.Count && !t[i].Is("SELECT")) i++;
            if (i >= t.Count) return null;
            i++;
            if (i < t.Count && (t[i].Is("DISTINCT") || t[i].Is("ALL"))) i++;
            if (i < t.Count && t[i].Is("TOP")) { i++; if (i < t.Count && t[i].Kind == TokKind.LParen) { while (t[i].Kind != TokKind.RParen) i++; } i++; if (i < t.Count && t[i].Is("PERCENT")) i++; }
            var items = new List<List<Tok>>();
            var cur = new List<Tok>();
            int d = 0;
            for (; i < t.Count; i++)
            {
                var k = t[i];
                if (k.Kind == TokKind.LParen) d++;
                else if (k.Kind == TokKind.RParen) { if (d == 0) break; d--; }
                else if (d == 0 && k.Kind == TokKind.Comma) { items.Add(cur); cur = new(); continue; }
                else if (d == 0 && k.Kind == TokKind.Word && ClauseEnd.Contains(k.Text) && (i == 0 || t[i - 1].Kind != TokKind.Dot)) break;
                cur.Add(k);
            }
            if (cur.Count > 0) items.Add(cur);
            var names = new List<string>();
            foreach (var it in items)
            {
                int n = it.Count;
                if (n == 0) continue;
                if (it[^1].IsOp("*")) return null;
                if (n >= 2 && it[0].Kind is TokKind.Str or TokKind.QIdent or TokKind.Word && it[1].IsOp("=") && it[0].Kind != TokKind.Var)
                { names.Add(it[0].Text); continue; }
                if (n >= 2 && it[0].Kind == TokKind.Var && it[1].Kind == TokKind.Op) continue;   // @x = expr: no column
                if (n >= 2 && it[^2].Is("AS")) { names.Add(it[^1].Text); continue; }
                var last = it[^1];
                bool bareAlias = n >= 2 && last.Kind is TokKind.Word or TokKind.QIdent or TokKind.Str && it[^2].Kind != TokKind.Dot &&
                                 it[^2].Kind != TokKind.Op && !(it[^2].Kind == TokKind.Word && it[^2].Up is "CASE" or "ELSE" or "THEN" or "NOT" or "AND" or "OR" or "IS") &&
                                 !(last.Kind == TokKind.Word && last.Up is "END" or "NULL");
                if (bareAlias) { names.Add(last.Text); continue; }
                bool column = it.All(x => x.Kind is TokKind.Word or TokKind.QIdent or TokKind.Dot) && last.Kind != TokKind.Dot;
                names.Add(column ? last.Text : "");
            }
            return names;
        }
    }
}
