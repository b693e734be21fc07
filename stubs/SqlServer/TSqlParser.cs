// Part of the SQL Server stand-in's T-SQL engine: splits a T-SQL batch into tokens and statements
// (DECLARE, SET, IF/ELSE, WHILE, BEGIN/END, cursors, plain SQL statements) for TSqlEngine.cs to run.
using System;
using System.Collections.Generic;
using System.Text;

namespace SqlServerStandIn
{
    enum TokKind { Word, QIdent, Str, Num, Var, SysVar, Op, LParen, RParen, Comma, Dot, Semi }

    sealed record Tok(TokKind Kind, string Text)
    {
        public string Up => Text.ToUpperInvariant();
        public bool Is(string word) => Kind == TokKind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string op) => Kind == TokKind.Op && Text == op;
    }

    static class TSqlLexer
    {
        public static List<Tok> Tokenize(string s)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int depth = 0;
                    while (i < n)
                    {
                        if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                        else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                        else i++;
                    }
                    continue;
                }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    r.Add(new Tok(TokKind.Str, sb.ToString()));
                    continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"';
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    r.Add(new Tok(TokKind.QIdent, sb.ToString()));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int st = i;
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || ((s[i + 1] == '-' || s[i + 1] == '+') && i + 2 < n && char.IsDigit(s[i + 2]))))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok(TokKind.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    int st = i;
                    var kind = TokKind.Word;
                    if (c == '@') { kind = TokKind.Var; i++; if (i < n && s[i] == '@') { kind = TokKind.SysVar; i++; } }
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                    r.Add(new Tok(kind, s.Substring(st, i - st)));
                    continue;
                }
                switch (c)
                {
                    case '(': r.Add(new Tok(TokKind.LParen, "(")); i++; continue;
                    case ')': r.Add(new Tok(TokKind.RParen, ")")); i++; continue;
                    case ',': r.Add(new Tok(TokKind.Comma, ",")); i++; continue;
                    case '.': r.Add(new Tok(TokKind.Dot, ".")); i++; continue;
                    case ';': r.Add(new Tok(TokKind.Semi, ";")); i++; continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two is "<>" or "!=" or ">=" or "<=" or "!<" or "!>" or "+=" or "-=" or "*=" or "/=")
                { r.Add(new Tok(TokKind.Op, two)); i += 2; continue; }
                r.Add(new Tok(TokKind.Op, c.ToString()));
                i++;
            }
            return r;
        }
    }

    abstract class Stmt { }
    sealed class SqlStmt : Stmt { public List<Tok> Toks = new(); }
    sealed class BlockStmt : Stmt { public List<Stmt> Body = new(); }
    sealed class IfStmt : Stmt { public List<Tok> Cond = new(); public Stmt Then = null!; public Stmt? Else; }
    sealed class WhileStmt : Stmt { public List<Tok> Cond = new(); public Stmt Body = null!; }
    sealed class FlowStmt : Stmt { public string Kind = ""; }                      // BREAK, CONTINUE, RETURN
    sealed class DeclareStmt : Stmt { public List<(string Name, List<Tok> Type, List<Tok>? Init)> Vars = new(); }
    sealed class DeclareCursorStmt : Stmt { public string Name = ""; public List<Tok> Select = new(); }
    sealed class SetVarStmt : Stmt { public string Name = ""; public string Op = "="; public List<Tok> Expr = new(); }
    sealed class SetOptionStmt : Stmt { public List<Tok> Toks = new(); }
    sealed class CursorStmt : Stmt { public string Kind = ""; public string Name = ""; }  // OPEN, CLOSE, DEALLOCATE
    sealed class FetchStmt : Stmt { public string Name = ""; public List<string> Into = new(); }
    sealed class PrintStmt : Stmt { public List<Tok> Expr = new(); }
    sealed class TranStmt : Stmt { public string Kind = ""; public string? Name; }  // BEGIN, COMMIT, ROLLBACK, SAVE
    sealed class CreateFunctionStmt : Stmt
    {
        public string Name = "";
        public List<(string Name, List<Tok> Type)> Params = new();
        public List<Tok> Select = new();
    }

    sealed class TSqlParser
    {
        static readonly HashSet<string> StmtStart = new(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "WHILE", "BEGIN", "END", "ELSE", "OPEN", "FETCH",
            "CLOSE", "DEALLOCATE", "PRINT", "CREATE", "DROP", "ALTER", "TRUNCATE", "BREAK", "CONTINUE", "RETURN", "COMMIT",
            "ROLLBACK", "SAVE", "EXEC", "EXECUTE", "GO", "USE"
        };

        readonly List<Tok> t;
        int p;
        TSqlParser(List<Tok> toks) { t = toks; }

        public static List<Stmt> Parse(string sql)
        {
            var ps = new TSqlParser(TSqlLexer.Tokenize(sql));
            var list = new List<Stmt>();
            while (ps.p < ps.t.Count)
            {
                if (ps.t[ps.p].Kind == TokKind.Semi) { ps.p++; continue; }
                list.Add(ps.Statement());
            }
            return list;
        }

        Tok? Peek(int k = 0) => p + k < t.Count ? t[p + k] : null;
        static TSqlException Error(string m) => new TSqlException(m, 102);

        /// <summary>Reads tokens from p to the end of one simple statement (or expression) whose first token is
        /// at p; kind tells which keywords still belong to it.</summary>
        List<Tok> ReadUntilBoundary(string kind, bool stopAtComma = false)
        {
            int depth = 0, caseDepth = 0;
            bool sawSet = false, sawValues = false, sawSelect = false;
            var r = new List<Tok>();
            bool first = kind is not ("EXPR" or "COND");
            while (p < t.Count)
            {
                var k = t[p];
                if (first) { r.Add(k); p++; first = false; continue; }
                if (k.Kind == TokKind.LParen) depth++;
                else if (k.Kind == TokKind.RParen) { if (depth == 0) break; depth--; }
                else if (depth == 0)
                {
                    if (k.Kind == TokKind.Semi) break;
                    if (stopAtComma && k.Kind == TokKind.Comma) break;
                    if (k.Kind == TokKind.Word && !(p > 0 && t[p - 1].Kind == TokKind.Dot))
                    {
                        string u = k.Up;
                        if (u == "CASE") caseDepth++;
                        else if (u == "END") { if (caseDepth > 0) caseDepth--; else break; }
                        else if (u == "ELSE") { if (caseDepth == 0) break; }
                        else if (u == "VALUES") sawValues = true;
                        else if (StmtStart.Contains(u))
                        {
                            var prev = r.Count > 0 ? r[^1] : null;
                            bool keep = false;
                            if (u == "SELECT")
                            {
                                if (prev != null && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT"))) keep = true;
                                else if (kind == "INSERT" && !sawValues && !sawSelect) { keep = true; sawSelect = true; }
                                else if (kind == "CURSOR" && prev != null && prev.Is("FOR")) keep = true;
                                else if (kind == "CREATE" && prev != null && prev.Is("AS")) keep = true;
                                else if (kind == "WITH" && !sawSelect) { keep = true; sawSelect = true; }
                            }
                            else if (u == "SET" && kind == "UPDATE" && !sawSet) { keep = true; sawSet = true; }
                            else if (prev != null && prev.Is("ON") && u is "DELETE" or "UPDATE") keep = true;
                            if (!keep) break;
                        }
                    }
                }
                r.Add(k);
                p++;
            }
            return r;
        }

        Stmt Statement()
        {
            var k = t[p];
            if (k.Kind != TokKind.Word) return new SqlStmt { Toks = ReadUntilBoundary("SQL") };
            switch (k.Up)
            {
                case "BEGIN":
                    {
                        var nx = Peek(1);
                        if (nx != null && (nx.Is("TRAN") || nx.Is("TRANSACTION")))
                        {
                            p += 2;
                            return new TranStmt { Kind = "BEGIN", Name = OptionalName() };
                        }
                        p++;
                        var b = new BlockStmt();
                        while (true)
                        {
                            var c = Peek();
                            if (c == null) throw Error("Incorrect syntax near the end of the batch: END expected.");
                            if (c.Kind == TokKind.Semi) { p++; continue; }
                            if (c.Is("END")) { p++; break; }
                            b.Body.Add(Statement());
                        }
                        return b;
                    }
                case "IF":
                    {
                        p++;
                        var s = new IfStmt { Cond = ReadUntilBoundary("COND") };
                        SkipSemis();
                        s.Then = Statement();
                        SkipSemis();
                        if (Peek() is { } e && e.Is("ELSE")) { p++; s.Else = Statement(); }
                        return s;
                    }
                case "WHILE":
                    {
                        p++;
                        var s = new WhileStmt { Cond = ReadUntilBoundary("COND") };
                        SkipSemis();
                        s.Body = Statement();
                        return s;
                    }
                case "BREAK":
                case "CONTINUE":
                case "RETURN":
                    p++;
                    return new FlowStmt { Kind = k.Up };
                case "GO":
                case "USE":
                    ReadUntilBoundary("SQL");
                    return new BlockStmt();
                case "DECLARE":
                    return Declare();
                case "SET":
                    {
                        var nx = Peek(1);
                        if (nx != null && nx.Kind == TokKind.Var)
                        {
                            p += 2;
                            var op = Peek();
                            if (op == null || op.Kind != TokKind.Op) throw Error("Incorrect syntax near '" + nx.Text + "'.");
                            p++;
                            return new SetVarStmt { Name = nx.Text, Op = op.Text, Expr = ReadUntilBoundary("EXPR") };
                        }
                        return new SetOptionStmt { Toks = ReadUntilBoundary("SETOPT") };
                    }
                case "OPEN":
                case "CLOSE":
                case "DEALLOCATE":
                    {
                        p++;
                        if (Peek() is { } g && g.Is("GLOBAL")) p++;
                        var name = t[p++].Text;
                        return new CursorStmt { Kind = k.Up, Name = name };
                    }
                case "FETCH":
                    {
                        p++;
                        if (Peek() is { } d && (d.Is("NEXT") || d.Is("PRIOR") || d.Is("FIRST") || d.Is("LAST"))) p++;
                        if (Peek() is { } f && f.Is("FROM")) p++;
                        var s = new FetchStmt { Name = t[p++].Text };
                        if (Peek() is { } into && into.Is("INTO"))
                        {
                            p++;
                            while (Peek() is { Kind: TokKind.Var } v)
                            {
                                s.Into.Add(v.Text);
                                p++;
                                if (Peek() is { Kind: TokKind.Comma }) p++; else break;
                            }
                        }
                        return s;
                    }
                case "PRINT":
                    p++;
                    return new PrintStmt { Expr = ReadUntilBoundary("EXPR") };
                case "COMMIT":
                case "ROLLBACK":
                case "SAVE":
                    {
                        p++;
                        if (Peek() is { } w && (w.Is("TRAN") || w.Is("TRANSACTION") || w.Is("WORK"))) p++;
                        return new TranStmt { Kind = k.Up, Name = OptionalName() };
                    }
                case "CREATE":
                    {
                        var nx = Peek(1);
                        if (nx != null && (nx.Is("FUNCTION") || (nx.Is("OR") && Peek(3) is { } f && f.Is("FUNCTION"))))
                            return CreateFunction();
                        return new SqlStmt { Toks = ReadUntilBoundary("CREATE") };
                    }
                default:
                    return new SqlStmt { Toks = ReadUntilBoundary(k.Up) };
            }
        }

        void SkipSemis() { while (Peek() is { Kind: TokKind.Semi }) p++; }

        string? OptionalName()
        {
            var c = Peek();
            if (c == null || c.Kind == TokKind.Semi) return null;
            if (c.Kind is TokKind.QIdent or TokKind.Var || (c.Kind == TokKind.Word && !StmtStart.Contains(c.Text))) { p++; return c.Text; }
            return null;
        }

        Stmt Declare()
        {
            p++;
            var first = Peek() ?? throw Error("Incorrect syntax near 'DECLARE'.");
            if (first.Kind != TokKind.Var)
            {
                // DECLARE name CURSOR [options] FOR SELECT ...
                var c = new DeclareCursorStmt { Name = first.Text };
                p++;
                while (Peek() is { } o && !o.Is("FOR")) p++;
                p++;
                c.Select = ReadUntilBoundary("SELECT");
                return c;
            }
            var d = new DeclareStmt();
            while (Peek() is { Kind: TokKind.Var } v)
            {
                p++;
                if (Peek() is { } a && a.Is("AS")) p++;
                var type = new List<Tok> { t[p++] };
                if (Peek() is { Kind: TokKind.LParen })
                {
                    while (p < t.Count) { var x = t[p++]; type.Add(x); if (x.Kind == TokKind.RParen) break; }
                }
                List<Tok>? init = null;
                if (Peek() is { } eq && eq.IsOp("=")) { p++; init = ReadUntilBoundary("EXPR", stopAtComma: true); }
                d.Vars.Add((v.Text, type, init));
                if (Peek() is { Kind: TokKind.Comma }) p++; else break;
            }
            return d;
        }

        Stmt CreateFunction()
        {
            // CREATE [OR ALTER] FUNCTION [dbo.]NAME (@p type [= default], ...) RETURNS TABLE [WITH ...] AS RETURN (SELECT ...)
            while (!t[p].Is("FUNCTION")) p++;
            p++;
            var f = new CreateFunctionStmt();
            if (Peek(1) is { Kind: TokKind.Dot }) p += 2;
            f.Name = t[p++].Text;
            if (Peek() is { Kind: TokKind.LParen })
            {
                p++;
                while (Peek() is { Kind: TokKind.Var } v)
                {
                    p++;
                    if (Peek() is { } a && a.Is("AS")) p++;
                    var type = new List<Tok> { t[p++] };
                    if (Peek() is { Kind: TokKind.LParen })
                        while (p < t.Count) { var x = t[p++]; type.Add(x); if (x.Kind == TokKind.RParen) break; }
                    if (Peek() is { } eq && eq.IsOp("=")) { p++; ReadUntilBoundary("EXPR", stopAtComma: true); }
                    f.Params.Add((v.Text, type));
                    if (Peek() is { Kind: TokKind.Comma }) p++; else break;
                }
                if (Peek() is { Kind: TokKind.RParen }) p++;
            }
            while (p < t.Count && !t[p].Is("RETURN")) p++;
            if (p >= t.Count) throw Error("CREATE FUNCTION: only inline table-valued functions (RETURNS TABLE AS RETURN ...) are supported.");
            p++;
            if (Peek() is { Kind: TokKind.LParen })
            {
                int depth = 0;
                p++;
                while (p < t.Count)
                {
                    var x = t[p];
                    if (x.Kind == TokKind.LParen) depth++;
                    else if (x.Kind == TokKind.RParen) { if (depth == 0) { p++; break; } depth--; }
                    f.Select.Add(x);
                    p++;
                }
            }
            else f.Select = ReadUntilBoundary("SELECT");
            return f;
        }
    }
}
