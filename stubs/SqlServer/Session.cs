// Stands in for: SQL Server's execution engine for one connection. Runs T-SQL batches, sp_executesql and stored
// procedures: control flow (DECLARE, SET, IF, WHILE, EXEC, RETURN, transactions) runs here, and every query
// and expression goes, translated, to PostgreSQL; results come back as TDS tokens.
using System.Collections.Concurrent;
using System.Globalization;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStub;

public sealed class Var
{
    public string Type; public object Value;
    public Var(string type, object v) { Type = type; Value = Session.Conv(v, type); }
}

public sealed class RpcParam { public string Name, Written; public object Value; public string PgType; public ColType Back; public bool Out; }

sealed class Frame
{
    public Dictionary<string, Var> Vars = new();
    public HashSet<string> TableVars = new();
    public bool InProc;
    public int? Return;
    public List<string> Temps = new();
}

enum Flow { Next, Return }

public sealed class Session : IDisposable
{
    public readonly NpgsqlConnection Pg;
    public NpgsqlTransaction Tx;
    public TokenWriter Out = new();
    int tranDepth, lastRows; long txId; bool noCount;
    string lastTsql = "", lastPg = "";
    static long txCounter;
    static readonly ConcurrentDictionary<string, (List<St>, HashSet<string>)> BatchCache = new();
    static readonly ConcurrentDictionary<string, SCreateProc> ProcCache = new();
    public static readonly bool Trace = Environment.GetEnvironmentVariable("SQLSTUB_TRACE") == "1";
    public static void Log(string s) { lock (Console.Error) Console.Error.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff ") + s); }

    public Session(string cs) { Pg = new NpgsqlConnection(cs); Pg.Open(); }
    public void Dispose() { try { Tx?.Rollback(); } catch { } Pg.Dispose(); }

    // ------------------------------------------------------------ requests

    /// <summary>Runs one request; an error becomes an ERROR token (a SqlException at the client) and ends it.</summary>
    bool Request(Action a, bool rpc)
    {
        var tx0 = Tx;
        if (tx0 != null) tx0.Save("tsql_request");
        try
        {
            a();
            if (Tx == tx0 && tx0 != null) tx0.Release("tsql_request");
            Out.Done(rpc ? (byte)0xFE : (byte)0xFD, Tx != null ? 0x04 : 0, 0, 0);
            return true;
        }
        catch (Exception ex) when (ex is not IOException)
        {
            // An error ends the whole request: later statements of the batch never run. Inside a
            // transaction opened before the request, the request's earlier work is rolled back to
            // the savepoint. SQL Server with XACT_ABORT off ends only the failing statement for
            // errors such as 2627 and runs the rest of the batch.
            if (Tx == tx0 && tx0 != null) try { tx0.Rollback("tsql_request"); } catch { }
            int number = 50000; string msg = ex.Message;
            if (ex is PostgresException pe)
            {
                // The client sees PostgreSQL's message text, not SQL Server's own wording. The
                // number is mapped from SQLSTATE, with 50000 for any other state.
                msg = pe.MessageText + (pe.Detail != null && !pe.Detail.StartsWith("Detail redacted") ? " (" + pe.Detail + ")" : "");
                number = pe.SqlState switch
                {
                    "23505" => 2627, "23503" => 547, "23502" => 515, "42P01" => 208, "42703" => 207, "22001" => 8152,
                    "42883" => 4121, "40P01" => 1205, "22012" => 8134, "22P02" => 245, _ => 50000
                };
            }
            else if (ex is TsqlException te) number = te.Number;
            Log("ERROR " + number + ": " + msg + "\n  T-SQL: " + lastTsql + "\n  PG:    " + lastPg + (ex is PostgresException or TsqlException ? "" : "\n" + ex));
            // Every error goes out at severity 16, where SQL Server gives some of these numbers
            // another class, such as 14 for 2627 and 13 for 1205.
            Out.Message(true, number, msg, 16);
            Out.Done(rpc ? (byte)0xFE : (byte)0xFD, 0x02, 0, 0);
            return false;
        }
    }

    public bool SqlBatch(string text) => Request(() => RunText(text, new Frame()), false);

    /// <summary>sp_executesql: the statement with its typed parameters; output parameters go back as RETURNVALUE.</summary>
    public void ExecuteSql(string stmt, List<RpcParam> ps, int ordinalBase) => Request(() =>
    {
        var f = new Frame { InProc = true };
        foreach (var p in ps) f.Vars[p.Name] = new Var(p.PgType, p.Value);
        RunText(stmt, f);
        Out.ReturnStatus(0);
        for (int k = 0; k < ps.Count; k++)
            if (ps[k].Out) Out.ReturnValue(k + ordinalBase, ps[k].Written, ps[k].Back, f.Vars[ps[k].Name].Value);
    }, true);

    /// <summary>A stored procedure called by name (CommandType.StoredProcedure).</summary>
    public void RpcProc(string name, List<RpcParam> ps) => Request(() =>
    {
        var proc = LoadProc(name);
        var (rc, nf) = CallProc(proc, ps.Select(p => (p.Name, p.Value, false)).ToList());
        Out.ReturnStatus(rc);
        for (int k = 0; k < ps.Count; k++)
            if (ps[k].Out) Out.ReturnValue(k, ps[k].Written, ps[k].Back, nf.Vars.TryGetValue(ps[k].Name, out var v) ? v.Value : null);
    }, true);

    public void TmBegin()
    {
        if (Tx == null) Tx = Pg.BeginTransaction();
        tranDepth = 1; txId = Interlocked.Increment(ref txCounter);
        Out.EnvChange(8, TokenWriter.BBytes(BitConverter.GetBytes(txId)), new byte[] { 0 });
    }

    public void TmEnd(bool commit)
    {
        if (Tx != null) { if (commit) Tx.Commit(); else Tx.Rollback(); }
        Tx = null; tranDepth = 0;
        Out.EnvChange(commit ? (byte)9 : (byte)10, new byte[] { 0 }, TokenWriter.BBytes(BitConverter.GetBytes(txId)));
    }

    public void Tm(Action a) => Request(a, false);

    /// <summary>The reset-connection flag of a pooled connection.</summary>
    public void Reset(bool keepTx)
    {
        if (!keepTx && Tx != null) { try { Tx.Rollback(); } catch { } Tx = null; tranDepth = 0; }
        try { using var c = new NpgsqlCommand("DISCARD TEMP", Pg, Tx); c.ExecuteNonQuery(); } catch { }
        noCount = false;
        Out.EnvChange(18, new byte[] { 0 }, new byte[] { 0 });
    }

    // ------------------------------------------------------------ batches and statements

    static (List<St>, HashSet<string>) ParseCached(string sql) => BatchCache.GetOrAdd(sql, s =>
    {
        var st = Parser.Parse(s, out var tv);
        return (st, tv);
    });

    /// <summary>Runs T-SQL text (a batch, the statement of sp_executesql, or EXEC of dynamic SQL).</summary>
    void RunText(string sql, Frame f)
    {
        lastTsql = sql.Length > 2000 ? sql[..2000] + "…" : sql; lastPg = "";
        var (stmts, tv) = ParseCached(sql);
        f.TableVars.UnionWith(tv);
        try
        {
            if (stmts.Count == 1 && stmts[0] is SCreateProc cp) { StoreProc(cp, sql); return; }
            foreach (var s in stmts) if (Run(s, f) == Flow.Return) break;
        }
        finally { EndFrame(f); }
    }

    void EndFrame(Frame f)
    {
        foreach (var t in f.Temps) try { Exec("DROP TABLE IF EXISTS pg_temp." + t); } catch { }
        f.Temps.Clear();
    }

    Flow Run(St s, Frame f)
    {
        switch (s)
        {
            case SBlock b:
                foreach (var x in b.Body) { var fl = Run(x, f); if (fl != Flow.Next) return fl; }
                return Flow.Next;
            case SQuery q: Query(q.T, f); return Flow.Next;
            case SDeclare d:
                foreach (var v in d.Vars)
                {
                    if (v.TableDef != null)
                    {
                        var toks = new List<Tok> { new(K.Word, "CREATE"), new(K.Word, "TABLE"), new(K.Var, v.Name), new(K.Op, "(") };
                        toks.AddRange(v.TableDef); toks.Add(new Tok(K.Op, ")"));
                        string name = Translator.Q("@" + v.Name);
                        Exec("DROP TABLE IF EXISTS pg_temp." + name);
                        Exec(Translator.Translate(toks, f.TableVars).Text);
                        f.Temps.Add(name);
                    }
                    else f.Vars[v.Name] = new Var(v.Type.Pg(true), v.Init == null ? null : Eval(v.Init, f));
                }
                return Flow.Next;
            case SSet st:
                {
                    var v = Lookup(f, st.Var);
                    var expr = st.Expr;
                    if (st.Op.Length == 2)
                    {
                        expr = new List<Tok> { new(K.Var, st.Var), new(K.Op, st.Op[0].ToString()), new(K.Op, "(") };
                        expr.AddRange(st.Expr); expr.Add(new Tok(K.Op, ")"));
                    }
                    v.Value = Conv(Eval(expr, f), v.Type);
                    return Flow.Next;
                }
            case SSelAssign sa:
                {
                    var toks = sa.Query();
                    var rows = Rows(Translator.Translate(toks, f.TableVars), f);
                    if (rows.Count > 0)
                        for (int k = 0; k < sa.Items.Count; k++) { var v = Lookup(f, sa.Items[k].var); v.Value = Conv(rows[^1][k], v.Type); }
                    lastRows = rows.Count;
                    return Flow.Next;
                }
            case SIf fi:
                if (Cond(fi.Cond, f)) return Run(fi.Then, f);
                return fi.Else != null ? Run(fi.Else, f) : Flow.Next;
            case SWhile wh:
                while (Cond(wh.Cond, f))
                {
                    if (Run(wh.Body, f) == Flow.Return) return Flow.Return;
                }
                return Flow.Next;
            case SReturn r:
                f.Return = r.Expr == null ? 0 : Convert.ToInt32(Eval(r.Expr, f) ?? 0, CultureInfo.InvariantCulture);
                return Flow.Return;
            case SExec e: Exec(e, f); return Flow.Next;
            case STran t: Tran(t.Kind); return Flow.Next;
            case SCreateProc: throw new TsqlException("CREATE/ALTER PROCEDURE must be the first statement in a query batch.", 111);
            case SCreateFunc cf:
                Exec(lastPg = Translator.CompileFunction(cf.T, Describe));
                return Flow.Next;
        }
        throw new TsqlException("statement not supported: " + s.GetType().Name);
    }

    void Tran(string kind)
    {
        switch (kind)
        {
            case "begin":
                if (Tx == null) { Tx = Pg.BeginTransaction(); tranDepth = 1; } else tranDepth++;
                break;
            case "commit":
                if (Tx == null) throw new TsqlException("The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3902);
                if (--tranDepth <= 0) { Tx.Commit(); Tx = null; tranDepth = 0; }
                break;
            default:
                if (Tx == null) throw new TsqlException("The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3903);
                Tx.Rollback(); Tx = null; tranDepth = 0;
                break;
        }
    }

    void Query(List<Tok> t, Frame f)
    {
        // Of the SET statements only NOCOUNT has an effect. Any other, such as SET XACT_ABORT or
        // SET DATEFORMAT, is accepted and ignored, while SQL Server applies it to the session.
        if (t[0].Is("SET"))
        {
            if (t.Count > 2 && t[1].Is("NOCOUNT")) noCount = t[2].Is("ON");
            return;
        }
        var sql = Translator.Translate(t, f.TableVars);
        if (sql.Text.Trim().Length == 0) return;
        if (f.InProc)
        {
            int into = t.FindIndex(x => x.Is("INTO"));
            if ((t[0].Is("CREATE") && t.Count > 2 && t[2].Kind == K.Temp) || (t[0].Is("SELECT") && into > 0 && into + 1 < t.Count && t[into + 1].Kind == K.Temp))
                f.Temps.Add(Translator.Q("#" + (t[0].Is("CREATE") ? t[2] : t[into + 1]).Low));
        }
        int curCmd = t[0].Is("SELECT") ? 0xC1 : t[0].Is("INSERT") ? 0xC3 : t[0].Is("DELETE") ? 0xC4 : t[0].Is("UPDATE") ? 0xC5 : 0;
        using var cmd = Cmd(sql, f);
        using var r = Execute(cmd);
        bool anyRows = false;
        do
        {
            if (r.FieldCount > 0) { var rows = ReadAll(r); Send(r, rows, sql, f.InProc); lastRows = rows.Count; anyRows = true; }
        } while (r.NextResult());
        if (!anyRows)
        {
            int n = r.RecordsAffected;
            lastRows = Math.Max(0, n);
            Out.Done(f.InProc ? (byte)0xFF : (byte)0xFD, 0x01 | (n >= 0 && !noCount ? 0x10 : 0) | (Tx != null ? 0x04 : 0), curCmd, Math.Max(0, n));
        }
    }

    // ------------------------------------------------------------ procedures

    void StoreProc(SCreateProc p, string source)
    {
        using var c = new NpgsqlCommand("INSERT INTO dbo.tsql_procs(name, source) VALUES ($1, $2) ON CONFLICT (name) DO UPDATE SET source = EXCLUDED.source", Pg, Tx);
        c.Parameters.Add(new NpgsqlParameter { Value = p.Name }); c.Parameters.Add(new NpgsqlParameter { Value = source });
        c.ExecuteNonQuery();
    }

    SCreateProc LoadProc(string name)
    {
        using var c = new NpgsqlCommand("SELECT source FROM dbo.tsql_procs WHERE name = $1", Pg, Tx);
        c.Parameters.Add(new NpgsqlParameter { Value = name.ToLowerInvariant() });
        if (c.ExecuteScalar() is not string src) throw new TsqlException($"Could not find stored procedure '{name}'.", 2812);
        return ProcCache.GetOrAdd(src, s => (SCreateProc)Parser.Parse(s, out _)[0]);
    }

    (int, Frame) CallProc(SCreateProc p, List<(string name, object value, bool isDefault)> args)
    {
        var nf = new Frame { InProc = true };
        nf.TableVars.UnionWith(p.TableVars ?? new HashSet<string>());
        foreach (var a in args)
            if (a.name != null && !p.Params.Any(x => x.Name == a.name))
                throw new TsqlException($"@{a.name} is not a parameter for procedure {p.Name}.", 8145);
        if (args.Count > p.Params.Count) throw new TsqlException($"Procedure or function {p.Name} has too many arguments specified.", 8144);
        for (int k = 0; k < p.Params.Count; k++)
        {
            var pp = p.Params[k];
            int ai = args.FindIndex(a => a.name == pp.Name);
            if (ai < 0 && k < args.Count && args[k].name == null) ai = k;
            object v = null;
            if (ai >= 0 && !args[ai].isDefault) v = args[ai].value;
            else if (pp.Default != null) v = Eval(pp.Default, nf);
            else if (ai < 0) throw new TsqlException($"Procedure or function '{p.Name}' expects parameter '@{pp.Name}', which was not supplied.", 201);
            nf.Vars[pp.Name] = new Var(pp.Type.Pg(true), v);
        }
        string keep = lastTsql;
        try { foreach (var s in p.Body) if (Run(s, nf) == Flow.Return) break; }
        finally { EndFrame(nf); }
        lastTsql = keep;
        return (nf.Return ?? 0, nf);
    }

    void Exec(SExec e, Frame f)
    {
        if (e.Dynamic != null) { RunText(TokenWriter.Str(Eval(e.Dynamic, f) ?? ""), new Frame { InProc = f.InProc }); return; }
        string name = e.Proc;
        if (name == "sp_executesql")
        {
            string stmt = TokenWriter.Str(Eval(e.Args[0].Expr, f) ?? "");
            string decl = e.Args.Count > 1 ? TokenWriter.Str(Eval(e.Args[1].Expr, f) ?? "") : "";
            var ps = new Parser(Lexer.Lex(decl)).ParamList();
            var nf = new Frame { InProc = f.InProc };
            for (int k = 0; k < ps.Count; k++)
            {
                int ai = e.Args.FindIndex(2, a => a.Name == ps[k].Name);
                if (ai < 0 && k + 2 < e.Args.Count && e.Args[k + 2].Name == null) ai = k + 2;
                nf.Vars[ps[k].Name] = new Var(ps[k].Type.Pg(true), ai < 0 ? null : Eval(e.Args[ai].Expr, f));
            }
            RunText(stmt, nf);
            for (int k = 0; k < ps.Count; k++)
            {
                int ai = e.Args.FindIndex(2, a => a.Name == ps[k].Name);
                if (ai < 0 && k + 2 < e.Args.Count && e.Args[k + 2].Name == null) ai = k + 2;
                if (ai >= 0 && e.Args[ai].Out && e.Args[ai].Expr.Count == 1 && e.Args[ai].Expr[0].Kind == K.Var)
                { var v = Lookup(f, e.Args[ai].Expr[0].Low); v.Value = Conv(nf.Vars[ps[k].Name].Value, v.Type); }
            }
            return;
        }
        // The extended-property procedures return without doing anything, so nothing is stored for
        // them, unlike SQL Server, which records the property so it can be read later.
        if (name is "sp_addextendedproperty" or "sp_updateextendedproperty" or "sp_dropextendedproperty") return;
        var proc = LoadProc(name);
        var args = e.Args.Select(a => (a.Name, a.Expr.Count == 1 && a.Expr[0].Is("DEFAULT") ? null : Eval(a.Expr, f), a.Expr.Count == 1 && a.Expr[0].Is("DEFAULT"))).ToList();
        var (rc, nf2) = CallProc(proc, args);
        for (int k = 0; k < e.Args.Count; k++)
        {
            var a = e.Args[k];
            if (!a.Out || a.Expr.Count != 1 || a.Expr[0].Kind != K.Var) continue;
            string pn = a.Name ?? (k < proc.Params.Count ? proc.Params[k].Name : null);
            if (pn != null && nf2.Vars.TryGetValue(pn, out var pv)) { var v = Lookup(f, a.Expr[0].Low); v.Value = Conv(pv.Value, v.Type); }
        }
        if (e.RetVar != null) Lookup(f, e.RetVar).Value = rc;
    }

    // ------------------------------------------------------------ PostgreSQL

    static Var Lookup(Frame f, string name) =>
        f.Vars.TryGetValue(name, out var v) ? v : throw new TsqlException($"Must declare the scalar variable \"@{name}\".", 137);

    NpgsqlCommand Cmd(Sql sql, Frame f)
    {
        lastPg = sql.Text;
        if (Trace) Log("PG: " + sql.Text);
        var c = new NpgsqlCommand(sql.Text, Pg, Tx);
        foreach (var p in sql.Params)
        {
            if (p.StartsWith("@@"))
            {
                // Only @@rowcount and @@trancount carry a value here. Every other @@ name, such as
                // @@ERROR or @@IDENTITY, reads as 0, while SQL Server reports the real value.
                int v = p switch { "@@rowcount" => lastRows, "@@trancount" => tranDepth, _ => 0 };
                c.Parameters.Add(new NpgsqlParameter { Value = v, NpgsqlDbType = NpgsqlDbType.Integer });
            }
            else { var v = Lookup(f, p[1..]); c.Parameters.Add(Param(v.Type, v.Value)); }
        }
        return c;
    }

    /// <summary>Runs a command; outside a transaction, a string parameter whose type PostgreSQL cannot tell is retried as text.</summary>
    NpgsqlDataReader Execute(NpgsqlCommand c)
    {
        for (int tries = 0; ; tries++)
        {
            try { return c.ExecuteReader(); }
            catch (PostgresException e) when (e.SqlState == "42P18" && Tx == null && tries < c.Parameters.Count)
            {
                var m = System.Text.RegularExpressions.Regex.Match(e.MessageText, @"\$(\d+)");
                if (!m.Success) throw;
                c.Parameters[int.Parse(m.Groups[1].Value) - 1].NpgsqlDbType = NpgsqlDbType.Text;
            }
        }
    }

    static NpgsqlParameter Param(string type, object v)
    {
        var t = type switch
        {
            "integer" => NpgsqlDbType.Integer, "bigint" => NpgsqlDbType.Bigint, "smallint" => NpgsqlDbType.Smallint,
            "boolean" => NpgsqlDbType.Boolean, "double precision" => NpgsqlDbType.Double, "real" => NpgsqlDbType.Real,
            "timestamp" => NpgsqlDbType.Timestamp, "date" => NpgsqlDbType.Date, "bytea" => NpgsqlDbType.Bytea, "uuid" => NpgsqlDbType.Uuid,
            _ when type.StartsWith("numeric") => NpgsqlDbType.Numeric,
            _ => NpgsqlDbType.Unknown
        };
        if (t == NpgsqlDbType.Unknown && v != null) v = TokenWriter.Str(v);
        return new NpgsqlParameter { NpgsqlDbType = t, Value = v ?? DBNull.Value };
    }

    void Exec(string pgsql)
    {
        lastPg = pgsql;
        if (Trace) Log("PG: " + pgsql);
        using var c = new NpgsqlCommand(pgsql, Pg, Tx); c.ExecuteNonQuery();
    }

    List<(string name, string type)> Describe(string query)
    {
        lastPg = query;
        using var c = new NpgsqlCommand("SELECT * FROM (" + query + ") q LIMIT 0", Pg, Tx);
        using var r = c.ExecuteReader();
        return Enumerable.Range(0, r.FieldCount).Select(i => (r.GetName(i), r.GetDataTypeName(i))).ToList();
    }

    List<object[]> Rows(Sql sql, Frame f)
    {
        using var c = Cmd(sql, f);
        using var r = Execute(c);
        var rows = new List<object[]>();
        do { if (r.FieldCount > 0) rows = ReadAll(r); } while (r.NextResult());
        return rows;
    }

    static List<object[]> ReadAll(NpgsqlDataReader r)
    {
        var rows = new List<object[]>();
        while (r.Read())
        {
            var v = new object[r.FieldCount];
            for (int i = 0; i < v.Length; i++) v[i] = r.IsDBNull(i) ? null : r.GetValue(i);
            rows.Add(v);
        }
        return rows;
    }

    /// <summary>Evaluates a T-SQL expression (a literal or variable here, anything else through PostgreSQL).</summary>
    object Eval(List<Tok> e, Frame f)
    {
        if (e.Count == 1)
        {
            var k = e[0];
            if (k.Kind == K.Var && !f.TableVars.Contains(k.Low)) return Lookup(f, k.Low).Value;
            if (k.Kind == K.Str) return k.Text;
            if (k.Is("NULL")) return null;
            if (k.Kind == K.Num) return int.TryParse(k.Text, out var n) ? n : decimal.Parse(k.Text, NumberStyles.Float, CultureInfo.InvariantCulture);
        }
        var toks = new List<Tok> { new(K.Word, "SELECT") }; toks.AddRange(e);
        var rows = Rows(Translator.Translate(toks, f.TableVars), f);
        return rows.Count > 0 ? rows[0][0] : null;
    }

    bool Cond(List<Tok> c, Frame f)
    {
        var toks = new List<Tok> { new(K.Word, "CASE"), new(K.Word, "WHEN") };
        toks.AddRange(c);
        toks.AddRange(new[] { new Tok(K.Word, "THEN"), new Tok(K.Num, "1"), new Tok(K.Word, "ELSE"), new Tok(K.Num, "0"), new Tok(K.Word, "END") });
        return Convert.ToInt32(Eval(toks, f) ?? 0) == 1;
    }

    /// <summary>A value as the T-SQL variable type holds it.</summary>
    public static object Conv(object v, string type)
    {
        if (v == null || v is DBNull) return null;
        var inv = CultureInfo.InvariantCulture;
        try
        {
            switch (type)
            {
                case "integer": return v is string s1 ? int.Parse(s1.Trim(), inv) : v is bool b1 ? (b1 ? 1 : 0) : (int)decimal.Truncate(Convert.ToDecimal(v, inv));
                case "bigint": return v is string s2 ? long.Parse(s2.Trim(), inv) : v is bool b2 ? (b2 ? 1L : 0L) : (long)decimal.Truncate(Convert.ToDecimal(v, inv));
                case "smallint": return v is string s3 ? short.Parse(s3.Trim(), inv) : v is bool b3 ? (short)(b3 ? 1 : 0) : (short)decimal.Truncate(Convert.ToDecimal(v, inv));
                case "boolean":
                    if (v is string s4) return s4.Trim() == "1" || s4.Trim().Equals("true", StringComparison.OrdinalIgnoreCase);
                    return v is bool ? v : Convert.ToDecimal(v, inv) != 0;
                case "double precision": return v is string s5 ? double.Parse(s5, inv) : Convert.ToDouble(v, inv);
                case "real": return v is string s6 ? float.Parse(s6, inv) : Convert.ToSingle(v, inv);
                case "timestamp": case "date":
                    if (v is DateTime) return v;
                    if (v is DateTimeOffset dto) return dto.DateTime;
                    if (v is DateOnly d0) return d0.ToDateTime(TimeOnly.MinValue);
                    return DateTime.Parse(TokenWriter.Str(v), inv);
                // A string becomes UTF-16 bytes whatever its T-SQL type, so 'ab' gives four bytes,
                // where SQL Server converts a varchar 'ab' to the two bytes 0x6162.
                case "bytea": return v as byte[] ?? System.Text.Encoding.Unicode.GetBytes(TokenWriter.Str(v));
                case "uuid": return v is Guid ? v : Guid.Parse(TokenWriter.Str(v));
            }
            if (type.StartsWith("numeric"))
            {
                var d = v is string s7 ? decimal.Parse(s7.Trim(), NumberStyles.Float, inv) : v is bool b7 ? (b7 ? 1m : 0m) : Convert.ToDecimal(v, inv);
                int comma = type.IndexOf(',');
                if (comma < 0) return d;
                // Rounded to the type's scale, and adding a zero of that scale gives the value s decimals (0 -> 0.00).
                byte scale = byte.Parse(type[(comma + 1)..^1], inv);
                return Math.Round(d, scale) + new decimal(0, 0, 0, false, scale);
            }
            return v is byte[] ? v : TokenWriter.Str(v);
        }
        catch (FormatException) { throw new TsqlException($"Conversion failed when converting the value '{v}' to data type {type}.", 245); }
    }

    // ------------------------------------------------------------ results

    /// <summary>The result column's name as the T-SQL wrote it; "" for an expression without an alias, as in SQL Server.</summary>
    static string ColName(string n, Sql sql) =>
        sql.Aliases.TryGetValue(n, out var a) ? a : sql.Idents.TryGetValue(n, out var i) ? i : Translator.DdlNames.TryGetValue(n, out var d) ? d :
        sql.Others.TryGetValue(n, out var o) ? o : Translator.CatalogNames.Contains(n) ? n : "";

    void Send(NpgsqlDataReader r, List<object[]> rows, Sql sql, bool inProc)
    {
        var cols = new List<ColType>();
        for (int i = 0; i < r.FieldCount; i++)
        {
            string dt = r.GetDataTypeName(i);
            int col = i;
            ColType c;
            // The column types differ from SQL Server's in places. Every text column goes out as
            // nvarchar, and dates and timestamps both go out as datetime. A bigint column goes out
            // as a 4-byte int whenever all its values fit, so a client can see int, nvarchar or
            // datetime where SQL Server would describe bigint, varchar or date.
            if (dt == "boolean") c = ColType.Of(ColType.BitN, 1);
            else if (dt == "smallint") c = ColType.Of(ColType.IntN, 2);
            else if (dt is "integer" or "oid") c = ColType.Of(ColType.IntN, 4);
            else if (dt == "bigint") c = ColType.Of(ColType.IntN, rows.All(x => x[col] == null || ((long)x[col] >= int.MinValue && (long)x[col] <= int.MaxValue)) ? 4 : 8);
            else if (dt == "real") c = ColType.Of(ColType.FltN, 4);
            else if (dt == "double precision") c = ColType.Of(ColType.FltN, 8);
            else if (dt == "uuid") c = ColType.Of(ColType.Guid, 16);
            else if (dt == "bytea") c = ColType.Of(ColType.VarBin, 0xFFFF);
            else if (dt.StartsWith("timestamp") || dt == "date") c = ColType.Of(ColType.DateTimeN, 8);
            else if (dt.StartsWith("numeric"))
            {
                var m = System.Text.RegularExpressions.Regex.Match(dt, @"numeric\((\d+)(?:,\s*(\d+))?\)");
                if (m.Success && m.Groups[1].Value == "3" && (!m.Groups[2].Success || m.Groups[2].Value == "0")) c = ColType.Of(ColType.IntN, 1);
                else if (m.Success) c = ColType.Of(ColType.DecN, 17, byte.Parse(m.Groups[1].Value), (byte)(m.Groups[2].Success ? int.Parse(m.Groups[2].Value) : 0));
                else c = ColType.Of(ColType.DecN, 17, 38, (byte)Math.Min(20, rows.Select(x => x[col] is decimal d ? d.Scale : 0).DefaultIfEmpty(0).Max()));
            }
            else c = ColType.Of(ColType.NVarChar, rows.Any(x => x[col] is string s && s.Length > 4000) ? 0xFFFF : 8000);
            c.Name = ColName(r.GetName(i), sql);
            cols.Add(c);
        }
        Out.ColMetadata(cols);
        foreach (var row in rows) Out.Row(cols, row);
        Out.Done(inProc ? (byte)0xFF : (byte)0xFD, 0x11 | (Tx != null ? 0x04 : 0), 0xC1, rows.Count);
    }
}
