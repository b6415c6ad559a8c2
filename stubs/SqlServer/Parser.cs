// Stands in for: SQL Server's T-SQL batch parser. Turns a batch into statements (queries, DECLARE, SET, IF,
// WHILE, BEGIN…END, EXEC, RETURN, CREATE PROCEDURE/FUNCTION…) that the Session runs or the translator compiles.
namespace SqlServerStub;

public abstract class St { }
public sealed class SQuery : St { public List<Tok> T; }
public sealed class SDeclare : St { public List<DeclVar> Vars = new(); }
public sealed class DeclVar { public string Name; public TypeSpec Type; public List<Tok> Init, TableDef; }
public sealed class SSet : St { public string Var, Op; public List<Tok> Expr; }
public sealed class SSelAssign : St
{
    public List<(string var, string op, List<Tok> expr)> Items = new(); public List<Tok> Head = new(), Tail = new();

    // The SELECT whose columns are the assigned values (`@v += x` selects `@v + (x)`).
    public List<Tok> Query()
    {
        var toks = new List<Tok>(Head);
        for (int k = 0; k < Items.Count; k++)
        {
            if (k > 0) toks.Add(new Tok(K.Op, ","));
            var it = Items[k];
            if (it.op.Length == 2) { toks.Add(new Tok(K.Var, it.var)); toks.Add(new Tok(K.Op, it.op[0].ToString())); toks.Add(new Tok(K.Op, "(")); toks.AddRange(it.expr); toks.Add(new Tok(K.Op, ")")); }
            else toks.AddRange(it.expr);
        }
        toks.AddRange(Tail);
        return toks;
    }
}
public sealed class SIf : St { public List<Tok> Cond; public St Then, Else; }
public sealed class SWhile : St { public List<Tok> Cond; public St Body; }
public sealed class SBlock : St { public List<St> Body = new(); }
public sealed class SReturn : St { public List<Tok> Expr; }
public sealed class SExec : St { public string RetVar, Proc; public List<ExecArg> Args = new(); public List<Tok> Dynamic; }
public sealed class ExecArg { public string Name; public List<Tok> Expr; public bool Out; }
public sealed class STran : St { public string Kind; }
public sealed class SCreateProc : St { public string Name; public bool Alter; public List<ProcParam> Params = new(); public List<St> Body = new(); public HashSet<string> TableVars; }
public sealed class ProcParam { public string Name; public TypeSpec Type; public List<Tok> Default; public bool Out; }
public sealed class SCreateFunc : St { public List<Tok> T; }
public sealed class SFunc
{
    public string Name; public List<ProcParam> Params = new(); public TypeSpec Ret; public string RetTable;
    public List<Tok> RetTableDef, Inline; public List<St> Body = new(); public HashSet<string> TableVars;
}

public sealed class TypeSpec
{
    public string Name; public List<string> Args = new();
    public bool IsString => Name is "char" or "nchar" or "varchar" or "nvarchar" or "text" or "ntext" or "sysname" or "xml" or "sql_variant";
    public bool IsDate => Name is "datetime" or "smalldatetime" or "datetime2" or "date" or "datetimeoffset";
    /// <summary>PostgreSQL type; ddl: a table column or variable (strings become case-insensitive citext).</summary>
    public string Pg(bool ddl)
    {
        string a0 = Args.Count > 0 ? Args[0] : null;
        switch (Name)
        {
            case "int": case "integer": return "integer";
            case "bigint": return "bigint";
            case "smallint": return "smallint";
            case "tinyint": return "numeric(3,0)";   // the stand-in's mark for tinyint (sent back as tinyint)
            case "bit": return "boolean";
            case "decimal": case "numeric": case "dec":
                return "numeric(" + (a0 ?? "18") + "," + (Args.Count > 1 ? Args[1] : "0") + ")";
            case "money": return "numeric(19,4)";
            case "smallmoney": return "numeric(10,4)";
            case "float": return a0 != null && int.TryParse(a0, out var p) && p <= 24 ? "real" : "double precision";
            case "real": return "real";
            case "datetime": case "smalldatetime": case "datetime2": return "timestamp";
            case "date": return "date";
            case "time": return "time";
            case "datetimeoffset": return "timestamptz";
            case "binary": case "varbinary": case "image": case "timestamp": case "rowversion": return "bytea";
            case "uniqueidentifier": return "uuid";
        }
        if (IsString)
        {
            if (ddl || a0 == null || a0.Equals("max", StringComparison.OrdinalIgnoreCase) || Name.EndsWith("text")) return "citext";
            return (Name.EndsWith("char") && !Name.EndsWith("varchar") ? "char(" : "varchar(") + a0 + ")";
        }
        return Name;
    }
}

public sealed class Parser
{
    readonly List<Tok> t; int i;
    public HashSet<string> TableVars = new();
    public Parser(List<Tok> toks) { t = toks; }
    public static List<St> Parse(string sql, out HashSet<string> tableVars)
    {
        var p = new Parser(Lexer.Lex(sql)); var r = p.ParseBatch(); tableVars = p.TableVars; return r;
    }

    public int Remaining => t.Count - i;
    Tok Cur => i < t.Count ? t[i] : null;
    Tok At(int k) => k < t.Count && k >= 0 ? t[k] : null;
    bool More => i < t.Count;
    List<Tok> Slice(int a, int b) => t.GetRange(a, b - a);
    Exception Err(string m) => new TsqlException(m + " near '" + string.Join(" ", t.Skip(Math.Max(0, i - 3)).Take(8)) + "'");

    static readonly HashSet<string> StmtWords = new(StringComparer.OrdinalIgnoreCase) {
        "DECLARE","IF","WHILE","BEGIN","RETURN","DROP","CREATE","ALTER","TRUNCATE","ELSE","COMMIT","ROLLBACK","GRANT","MERGE" };

    public List<St> ParseBatch()
    {
        var res = new List<St>();
        while (More && Cur.Op(";")) i++;
        if (Cur != null && (Cur.Is("CREATE") || Cur.Is("ALTER")))
        {
            int k = i + 1; if (At(k) != null && At(k).Is("OR") && At(k + 1) != null && At(k + 1).Is("ALTER")) k += 2;
            var w = At(k);
            if (w != null && w.Is("PROC", "PROCEDURE")) { i = k + 1; res.Add(ParseProc(t[0].Is("ALTER") || k > 1)); return res; }
            if (w != null && w.Is("FUNCTION")) { res.Add(new SCreateFunc { T = Slice(i, t.Count) }); i = t.Count; return res; }
            if (w != null && w.Is("VIEW", "TRIGGER")) { res.Add(new SQuery { T = Slice(i, t.Count) }); i = t.Count; return res; }
        }
        while (More) { var s = ParseStmt(); if (s != null) res.Add(s); }
        return res;
    }

    SCreateProc ParseProc(bool alter)
    {
        var p = new SCreateProc { Alter = alter, Name = ReadObjectName() };
        // A procedure number after a semicolon is skipped, so name;1 and name;2 become the same
        // procedure here, whereas SQL Server keeps numbered procedures apart within one group.
        if (Cur != null && Cur.Op(";")) i += 2;           // ;number
        bool paren = Cur != null && Cur.Op("(");
        if (paren) i++;
        p.Params = ParamList();
        if (paren && Cur != null && Cur.Op(")")) i++;
        while (Cur != null && !Cur.Is("AS")) i++;        // WITH RECOMPILE, FOR REPLICATION…
        i++;
        while (More) { var s = ParseStmt(); if (s != null) p.Body.Add(s); }
        p.TableVars = TableVars;
        return p;
    }

    /// <summary>@name [AS] type [VARYING] [= default] [OUT|OUTPUT|READONLY], …</summary>
    public List<ProcParam> ParamList()
    {
        var res = new List<ProcParam>();
        while (Cur != null && Cur.Kind == K.Var)
        {
            var pp = new ProcParam { Name = Cur.Low }; i++;
            if (Cur.Is("AS")) i++;
            pp.Type = ParseType();
            if (Cur != null && Cur.Is("VARYING")) i++;
            if (Cur != null && Cur.Op("=")) { i++; int s = i; if (Cur.Op("-")) i++; i++; if (Cur != null && Cur.Op("(")) i = Match(i) + 1; pp.Default = Slice(s, i); }
            while (Cur != null && Cur.Is("OUT", "OUTPUT", "READONLY")) { if (!Cur.Is("READONLY")) pp.Out = true; i++; }
            res.Add(pp);
            if (Cur != null && Cur.Op(",")) i++;
        }
        return res;
    }

    public string ReadObjectName()
    {
        string last = null;
        while (Cur != null && Cur.IsName)
        {
            last = Cur.Low; i++;
            if (Cur == null || !Cur.Op(".")) break;
            while (Cur != null && Cur.Op(".")) i++;
        }
        return last;
    }

    public TypeSpec ParseType()
    {
        var ts = new TypeSpec();
        if (Cur == null) throw Err("type expected");
        ts.Name = Cur.Low; i++;
        if (Cur != null && Cur.Op(".") && At(i + 1) != null) { ts.Name = At(i + 1).Low; i += 2; }
        if (Cur != null && Cur.Op("("))
        {
            int e = Match(i);
            foreach (var a in Slice(i + 1, e)) if (!a.Op(",")) ts.Args.Add(a.Text);
            i = e + 1;
        }
        return ts;
    }

    int Match(int open)
    {
        int d = 0;
        for (int k = open; k < t.Count; k++)
        {
            if (t[k].Op("(")) d++;
            else if (t[k].Op(")") && --d == 0) return k;
        }
        throw Err("missing )");
    }

    /// <summary>End (exclusive) of the statement or expression that starts at i. kind: the statement's first
    /// word (SELECT, INSERT, UPDATE, ALTER, WITH, SET…), COND for IF/WHILE conditions, EXPR for expressions.</summary>
    int ScanEnd(int k, string kind, bool stopAtComma = false)
    {
        int depth = 0, caseDepth = 0; bool seenSet = false, seenSrc = false;
        for (; k < t.Count; k++)
        {
            var x = t[k];
            if (x.Op("(")) { depth++; continue; }
            if (x.Op(")")) { if (depth == 0) return k; depth--; continue; }
            if (depth > 0) continue;
            if (x.Op(";")) return k;
            if (stopAtComma && x.Op(",") && caseDepth == 0) return k;
            if (x.Kind != K.Word) continue;
            if (x.Is("CASE")) { caseDepth++; continue; }
            if (x.Is("END")) { if (caseDepth > 0) { caseDepth--; continue; } return k; }
            if (caseDepth > 0) continue;
            var prev = At(k - 1);
            string w = x.Text.ToUpperInvariant();
            switch (w)
            {
                case "SELECT":
                    if (prev != null && (prev.Is("UNION", "ALL", "EXCEPT", "INTERSECT") || prev.Op("("))) continue;
                    if ((kind == "INSERT" || kind == "WITH") && !seenSrc) { seenSrc = true; continue; }
                    return k;
                case "VALUES": if (kind == "INSERT") seenSrc = true; continue;
                case "INSERT": case "UPDATE": case "DELETE":
                    if (prev != null && (prev.Is("ON") || prev.Op(","))) continue;
                    if (kind == "WITH" && !seenSrc) { seenSrc = true; continue; }
                    return k;
                case "SET":
                    if (kind == "UPDATE" && !seenSet) { seenSet = true; continue; }
                    if (prev != null && prev.Is("DELETE", "UPDATE")) continue;
                    return k;
                case "EXEC": case "EXECUTE":
                    if (kind == "INSERT" && !seenSrc) { seenSrc = true; continue; }
                    return k;
                case "WITH":
                    if (At(k + 1) != null && At(k + 1).IsName && At(k + 2) != null && At(k + 2).Is("AS")) return k;
                    continue;
                case "DROP": case "ALTER":
                    if (kind == "ALTER" && At(k + 1) != null && !At(k + 1).Is("TABLE", "PROCEDURE", "PROC", "FUNCTION", "VIEW")) continue;
                    return k;
                case "CHECK": continue;
                default:
                    if (StmtWords.Contains(w)) return k;
                    continue;
            }
        }
        return k;
    }

    List<Tok> Until(string kind, bool stopAtComma = false) { int s = i; i = ScanEnd(i, kind, stopAtComma); return Slice(s, i); }

    bool AtStmtEnd => Cur == null || Cur.Op(";") || (Cur.Kind == K.Word && (StmtWords.Contains(Cur.Text) || Cur.Is("SELECT", "INSERT", "UPDATE", "DELETE", "SET", "EXEC", "EXECUTE", "END")));

    St ParseStmt()
    {
        while (More && Cur.Op(";")) i++;
        if (!More) return null;
        var c = Cur;
        if (c.Kind != K.Word) throw Err("unexpected token");
        string w = c.Text.ToUpperInvariant();
        switch (w)
        {
            case "BEGIN":
                {
                    var n = At(i + 1);
                    if (n != null && n.Is("TRAN", "TRANSACTION", "DISTRIBUTED"))
                    {
                        // BEGIN DISTRIBUTED TRANSACTION gives the same "begin" as a local
                        // transaction, whereas SQL Server starts a distributed transaction for it.
                        i += 2; if (Cur != null && Cur.Is("TRAN", "TRANSACTION")) i++;
                        if (Cur != null && (Cur.Kind == K.Var || (Cur.Kind == K.Word && !AtStmtEnd))) i++;
                        return new STran { Kind = "begin" };
                    }
                    i++; var b = new SBlock();
                    while (More && !Cur.Is("END")) { var s = ParseStmt(); if (s != null) b.Body.Add(s); while (More && Cur.Op(";")) i++; }
                    i++;
                    return b;
                }
            case "COMMIT": case "ROLLBACK":
                i++; if (Cur != null && Cur.Is("TRAN", "TRANSACTION", "WORK")) i++;
                if (Cur != null && (Cur.Kind == K.Var || (Cur.Kind == K.Word && !AtStmtEnd))) i++;
                // Any name after COMMIT or ROLLBACK is dropped. ROLLBACK TRAN with a savepoint
                // name therefore gives a plain rollback here, whereas SQL Server rolls back only
                // as far as that savepoint.
                return new STran { Kind = w.ToLowerInvariant() };
            case "IF":
                {
                    i++; var s = new SIf { Cond = Until("COND") };
                    s.Then = ParseStmt();
                    while (More && Cur.Op(";")) i++;
                    if (Cur != null && Cur.Is("ELSE")) { i++; s.Else = ParseStmt(); }
                    return s;
                }
            case "WHILE": { i++; var s = new SWhile { Cond = Until("COND") }; s.Body = ParseStmt(); return s; }
            case "DECLARE": return ParseDeclare();
            case "SET":
                if (At(i + 1) != null && At(i + 1).Kind == K.Var)
                {
                    var s = new SSet { Var = At(i + 1).Low }; i += 2;
                    if (Cur == null || Cur.Kind != K.Op) throw Err("= expected");
                    s.Op = Cur.Text; i++;
                    s.Expr = Until("EXPR");
                    return s;
                }
                {
                    int s0 = i; i++;
                    while (More && !Cur.Op(";") && !(Cur.Kind == K.Word && (StmtWords.Contains(Cur.Text) || Cur.Is("SELECT", "INSERT", "UPDATE", "DELETE", "SET", "EXEC", "EXECUTE"))))
                    { bool onoff = Cur.Is("ON", "OFF"); i++; if (onoff) break; }
                    return new SQuery { T = Slice(s0, i) };
                }
            case "SELECT":
                {
                    int k = i + 1;
                    if (At(k) != null && At(k).Is("DISTINCT", "ALL")) k++;
                    if (At(k) != null && At(k).Is("TOP")) { k++; if (At(k).Op("(")) k = Match(k) + 1; else k++; }
                    if (At(k) != null && At(k).Kind == K.Var && At(k + 1) != null && At(k + 1).Kind == K.Op && At(k + 1).Text.EndsWith("="))
                        return ParseSelAssign(k);
                    i++; var body = Until("SELECT"); body.Insert(0, c);
                    return new SQuery { T = body };
                }
            case "EXEC": case "EXECUTE": return ParseExec();
            case "RETURN":
                i++;
                return new SReturn { Expr = AtStmtEnd ? null : Until("EXPR") };
            case "CREATE": case "ALTER":
                {
                    var n = At(i + 1);
                    if (n != null && n.Is("PROC", "PROCEDURE", "FUNCTION", "VIEW", "TRIGGER"))
                    {   // a CREATE that must be first in its batch: take the rest of the batch
                        // SQL Server rejects a batch in which CREATE PROCEDURE, FUNCTION, VIEW or
                        // TRIGGER is not the first statement. This stub keeps the statements
                        // before it and reads everything from here to the end of the batch as that
                        // one object.
                        var rest = new Parser(Slice(i, t.Count)); i = t.Count; var r = rest.ParseBatch(); return r[0];
                    }
                    i++; var body = Until(w); body.Insert(0, c); return new SQuery { T = body };
                }
            default:
                {
                    i++; var body = Until(w); body.Insert(0, c); return new SQuery { T = body };
                }
        }
    }

    /// <summary>CREATE|ALTER FUNCTION name (params) RETURNS type | TABLE | @t TABLE (…) AS …</summary>
    public SFunc ParseFunction()
    {
        var f = new SFunc(); i = 0;
        while (Cur != null && !Cur.Is("FUNCTION")) i++;
        i++; f.Name = ReadObjectName();
        if (Cur != null && Cur.Op("(")) i++;
        while (Cur != null && Cur.Kind == K.Var)
        {
            var pp = new ProcParam { Name = Cur.Low }; i++;
            if (Cur.Is("AS")) i++;
            pp.Type = ParseType();
            if (Cur != null && Cur.Op("=")) { i++; int s = i; if (Cur.Op("-")) i++; i++; pp.Default = Slice(s, i); }
            while (Cur != null && Cur.Is("READONLY")) i++;
            f.Params.Add(pp);
            if (Cur != null && Cur.Op(",")) i++;
        }
        if (Cur != null && Cur.Op(")")) i++;
        if (Cur == null || !Cur.Is("RETURNS")) throw Err("RETURNS expected");
        i++;
        bool inline = false;
        if (Cur.Kind == K.Var)
        {
            f.RetTable = Cur.Low; TableVars.Add(f.RetTable); i += 2;
            int e = Match(i); f.RetTableDef = Slice(i + 1, e); i = e + 1;
        }
        else if (Cur.Is("TABLE")) { inline = true; i++; }
        else f.Ret = ParseType();
        while (Cur != null && !Cur.Is("AS")) i++;
        i++;
        if (inline)
        {
            if (Cur != null && Cur.Is("RETURN")) i++;
            if (Cur != null && Cur.Op("(")) { int e = Match(i); f.Inline = Slice(i + 1, e); } else f.Inline = Slice(i, t.Count);
        }
        else
        {
            var b = ParseStmt();
            if (b is SBlock bl) f.Body = bl.Body; else f.Body.Add(b);
        }
        f.TableVars = TableVars;
        return f;
    }

    St ParseSelAssign(int k)
    {
        var s = new SSelAssign();
        s.Head = Slice(i, k); i = k;
        while (Cur != null && Cur.Kind == K.Var)
        {
            string v = Cur.Low; i++;
            string op = Cur.Text; i++;
            s.Items.Add((v, op, Until("EXPR", true)));
            if (Cur != null && Cur.Op(",")) i++; else break;
        }
        if (Cur != null && (Cur.Is("FROM") || Cur.Is("WHERE")))
        { int st = i; i++; s.Tail = Slice(st, ScanEnd(i, "SELECT")); i = st + s.Tail.Count; }
        return s;
    }

    St ParseDeclare()
    {
        i++; var d = new SDeclare();
        while (Cur != null)
        {
            var v = new DeclVar { Name = Cur.Low }; i++;
            if (Cur.Is("AS")) i++;
            if (Cur.Is("TABLE"))
            {
                i++; int e = Match(i); v.TableDef = Slice(i + 1, e); i = e + 1; TableVars.Add(v.Name);
            }
            else
            {
                v.Type = ParseType();
                if (Cur != null && Cur.Op("=")) { i++; v.Init = Until("EXPR", true); }
            }
            d.Vars.Add(v);
            if (Cur != null && Cur.Op(",")) i++; else break;
        }
        return d;
    }

    St ParseExec()
    {
        i++; var s = new SExec();
        if (Cur != null && Cur.Op("("))
        {
            int e = Match(i); s.Dynamic = Slice(i + 1, e); i = e + 1;
            if (Cur != null && Cur.Is("AS")) i += 2;
            return s;
        }
        if (Cur != null && Cur.Kind == K.Var && At(i + 1) != null && At(i + 1).Op("=")) { s.RetVar = Cur.Low; i += 2; }
        if (Cur != null && Cur.Kind == K.Var) throw Err("EXEC @procname is not supported");
        s.Proc = ReadObjectName();
        while (More && !AtStmtEnd)
        {
            var a = new ExecArg();
            if (Cur.Kind == K.Var && At(i + 1) != null && At(i + 1).Op("=")) { a.Name = Cur.Low; i += 2; }
            a.Expr = Until("EXPR", true);
            if (a.Expr.Count > 0 && a.Expr[^1].Is("OUT", "OUTPUT")) { a.Out = true; a.Expr.RemoveAt(a.Expr.Count - 1); }
            s.Args.Add(a);
            if (Cur != null && Cur.Op(",")) i++; else break;
        }
        return s;
    }
}

public sealed class TsqlException : Exception
{
    public int Number;
    public TsqlException(string m, int number = 50000) : base(m) { Number = number; }
}
