// Stands in for: SQL Server's T-SQL compiler. Rewrites one T-SQL statement (the project's own SQL, what LINQ to SQL
// generates, and the database script) as PostgreSQL SQL. T-SQL built-ins that PostgreSQL can hold itself (isnull,
// getdate, len, datediff, varchar + varchar, schema dbo…) live in bootstrap.sql instead of being rewritten here.
using System.Collections.Concurrent;
using System.Text;

namespace SqlServerStub;

public sealed class Sql
{
    public string Text;
    public List<string> Params = new();                         // the variable behind each $n ("@name", "@@rowcount")
    public Dictionary<string, string> Aliases = new(), Idents = new(), Others = new();   // lower case -> as written (select list, elsewhere)
}

public sealed class Translator
{
    /// <summary>Column and alias names as the DDL wrote them, to give result columns their T-SQL case.</summary>
    public static readonly ConcurrentDictionary<string, string> DdlNames = new();
    public static readonly HashSet<string> CatalogNames = new();   // columns of bootstrap.sql's catalog views
    static readonly ConcurrentDictionary<string, Sql> Cache = new();

    public bool PlPg;                    // variables become "@name" identifiers (PL/pgSQL) instead of $n parameters
    public HashSet<string> TableVars = new();
    public Dictionary<string, string> VarTypes;   // with NullVars: variables become typed NULLs (to learn result types)
    StringBuilder sb = new();
    readonly Sql res = new();
    bool inSel;   // in a select list

    static readonly HashSet<string> NotAliasPrev = new(StringComparer.OrdinalIgnoreCase) {
        "SELECT","FROM","WHERE","AND","OR","NOT","IS","IN","LIKE","THEN","ELSE","WHEN","CASE","AS","ON","BY","SET","VALUES",
        "RETURN","PRINT","EXEC","EXECUTE","BETWEEN","ESCAPE","HAVING","TOP","DISTINCT","ALL","UNION","DEFAULT","IF","WHILE",
        "INTO","JOIN","EXISTS","ANY","SOME","NULL","DECLARE","WITH" };
    static readonly HashSet<string> QuoteWords = new(StringComparer.OrdinalIgnoreCase) {
        "limit","offset","analyse","analyze","array","asymmetric","both","do","leading","trailing","only","placing",
        "returning","symmetric","variadic","window","lateral","verbose","freeze","ilike","similar","notnull","overlaps" };
    static readonly HashSet<string> Hints = new(StringComparer.OrdinalIgnoreCase) {
        "NOLOCK","READUNCOMMITTED","ROWLOCK","UPDLOCK","HOLDLOCK","NOWAIT","READPAST","TABLOCK","TABLOCKX","PAGLOCK",
        "XLOCK","SERIALIZABLE","READCOMMITTED","REPEATABLEREAD" };

    public static Sql Translate(List<Tok> t, HashSet<string> tableVars)
    {
        string key = (tableVars.Count > 0 ? string.Join(",", tableVars) + "|" : "") + string.Join(" ", t);
        if (Cache.TryGetValue(key, out var hit)) return hit;
        var tr = new Translator { TableVars = tableVars };
        var r = tr.Statement(t);
        if (Cache.Count < 20000) Cache[key] = r;
        return r;
    }

    public static string Q(string lower) => "\"" + lower.Replace("\"", "\"\"") + "\"";

    void Put(string s)
    {
        if (s.Length == 0) return;
        if (sb.Length > 0)
        {
            char p = sb[^1];
            bool tight = p == '.' || p == '(' || p == ' ' || s[0] == '.' || s[0] == ',' || s[0] == ')' || (s[0] == '(' && (char.IsLetterOrDigit(p) || p == '"' || p == '_'));
            if (!tight) sb.Append(' ');
        }
        sb.Append(s);
    }

    string Sub(List<Tok> t, int a, int b)
    {
        var keep = sb; sb = new StringBuilder();
        Emit(t, a, b);
        var r = sb.ToString(); sb = keep; return r;
    }

    static int Match(List<Tok> t, int open)
    {
        int d = 0;
        for (int k = open; k < t.Count; k++) { if (t[k].Op("(")) d++; else if (t[k].Op(")") && --d == 0) return k; }
        throw new TsqlException("missing )");
    }

    static List<(int a, int b)> SplitCommas(List<Tok> t, int a, int b)
    {
        var r = new List<(int, int)>(); int d = 0, s = a;
        for (int k = a; k < b; k++)
        {
            if (t[k].Op("(")) d++; else if (t[k].Op(")")) d--;
            else if (d == 0 && t[k].Op(",")) { r.Add((s, k)); s = k + 1; }
        }
        if (b > s) r.Add((s, b));
        return r;
    }

    void Name(Tok k, bool record = true)
    {
        string low = k.Low;
        if (record) (inSel ? res.Idents : res.Others).TryAdd(low, k.Text);
        Put(k.Kind == K.Name || QuoteWords.Contains(low) ? Q(low) : low);
    }

    void Alias(string text) { res.Aliases.TryAdd(text.ToLowerInvariant(), text); Put(Q(text.ToLowerInvariant())); }

    // ---------------------------------------------------------------- statements

    Sql Statement(List<Tok> t)
    {
        bool ddl = false;
        var f = t.Count > 0 ? t[0] : null; var s = t.Count > 1 ? t[1] : null;
        if (f == null) { }
        else if (f.Is("CREATE") && s.Is("TABLE")) { CreateTable(t); ddl = true; }
        else if (f.Is("CREATE") && t.Take(4).Any(x => x.Is("INDEX"))) CreateIndex(t);
        else if ((f.Is("CREATE") || f.Is("ALTER")) && s.Is("VIEW")) { CreateView(t, f.Is("ALTER")); ddl = true; }
        else if (f.Is("ALTER") && s.Is("TABLE")) { AlterTable(t); ddl = true; }
        else if (f.Is("DROP") && s.Is("INDEX")) DropIndex(t);
        else if (f.Is("DROP") && s.Is("TABLE", "VIEW", "FUNCTION")) { Emit(t, 0, t.Count); Put("CASCADE"); }
        else if (f.Is("CREATE") && s.Is("TRIGGER")) throw new TsqlException("CREATE TRIGGER is not supported by the stand-in");
        else
        {
            Emit(t, 0, t.Count);
            ddl = f.Is("SELECT") && t.Any(x => x.Is("INTO"));
        }
        res.Text = sb.ToString();
        if (ddl)
        {
            foreach (var kv in res.Idents.Concat(res.Others)) DdlNames.TryAdd(kv.Key, kv.Value);
            foreach (var kv in res.Aliases) DdlNames.TryAdd(kv.Key, kv.Value);
        }
        return res;
    }

    void TableName(List<Tok> t, int a, int b, bool create)
    {
        var k = t[a];
        bool temp = k.Kind == K.Temp || (k.Kind == K.Var && TableVars.Contains(k.Low));
        if (create) Put(temp ? "CREATE TEMP TABLE" : "CREATE TABLE");
        Emit(t, a, b);
    }

    void CreateTable(List<Tok> t)
    {
        int open = t.FindIndex(x => x.Op("("));
        TableName(t, 2, open, true);
        int e = Match(t, open);
        Put("(");
        bool first = true;
        foreach (var (a, b) in SplitCommas(t, open + 1, e))
        {
            if (!first) Put(","); first = false;
            Element(t.GetRange(a, b - a));
        }
        Put(")");
    }

    /// <summary>A column definition or a table constraint of CREATE TABLE / ALTER TABLE ADD.</summary>
    void Element(List<Tok> el)
    {
        int i = 0;
        if (el[0].Is("CONSTRAINT")) { Put("CONSTRAINT"); Name(el[1]); i = 2; }
        if (el[i].Is("PRIMARY", "UNIQUE", "FOREIGN", "CHECK")) { Constraint(el, i); return; }
        Name(el[0]); i = 1;
        var p = new Parser(el.GetRange(i, el.Count - i));
        var ts = p.ParseType();
        int consumed = el.Count - i - p.Remaining;
        i += consumed;
        Put(ts.Pg(true));
        while (i < el.Count)
        {
            var k = el[i];
            if (k.Is("IDENTITY"))
            {
                // GENERATED BY DEFAULT accepts an explicit value in an INSERT without any further
                // statement. SQL Server rejects such a value unless SET IDENTITY_INSERT is ON for
                // the table.
                Put("GENERATED BY DEFAULT AS IDENTITY");
                if (i + 1 < el.Count && el[i + 1].Op("("))
                {
                    int e = Match(el, i + 1); var args = el.GetRange(i + 2, e - i - 2).Where(x => !x.Op(",")).ToList();
                    if (args.Count >= 2) Put("(START WITH " + args[0].Text + " INCREMENT BY " + args[^1].Text + ")");
                    i = e + 1;
                }
                else i++;
            }
            else if (k.Is("NOT") && i + 1 < el.Count && el[i + 1].Is("NULL")) { Put("NOT NULL"); i += 2; }
            else if (k.Is("NOT") && i + 1 < el.Count && el[i + 1].Is("FOR")) i += 3;
            else if (k.Is("NULL")) { Put("NULL"); i++; }
            else if (k.Is("CONSTRAINT")) i += 2;
            else if (k.Is("DEFAULT")) { Put("DEFAULT"); int e = DefaultEnd(el, i + 1); Emit(el, i + 1, e); i = e; }
            else if (k.Is("PRIMARY")) { Put("PRIMARY KEY"); i += 2; while (i < el.Count && el[i].Is("CLUSTERED", "NONCLUSTERED")) i++; }
            else if (k.Is("UNIQUE")) { Put("UNIQUE"); i++; while (i < el.Count && el[i].Is("CLUSTERED", "NONCLUSTERED")) i++; }
            else if (k.Is("CHECK")) { Put("CHECK"); int e = Match(el, i + 1); Emit(el, i + 1, e + 1); i = e + 1; }
            else if (k.Is("REFERENCES"))
            {
                int e = i + 1; while (e < el.Count && !(el[e].Is("NOT") && e + 1 < el.Count && el[e + 1].Is("FOR"))) e++;
                Emit(el, i, e); i = e;
            }
            else if (k.Is("COLLATE")) i += 2;
            else if (k.Is("ROWGUIDCOL", "SPARSE", "FILESTREAM")) i++;
            else { Emit(el, i, i + 1); i++; }
        }
    }

    static int DefaultEnd(List<Tok> el, int i)
    {
        if (el[i].Op("(")) return Match(el, i) + 1;
        if (el[i].Op("-") || el[i].Op("+")) i++;
        if (i + 1 < el.Count && el[i + 1].Op("(")) return Match(el, i + 1) + 1;
        return i + 1;
    }

    void Constraint(List<Tok> el, int i)
    {
        if (el[i].Is("PRIMARY", "UNIQUE"))
        {
            Put(el[i].Is("PRIMARY") ? "PRIMARY KEY" : "UNIQUE");
            int open = el.FindIndex(i, x => x.Op("("));
            int e = Match(el, open);
            var cols = SplitCommas(el, open + 1, e).Select(r => r.a).ToList();
            Put("(");
            for (int c = 0; c < cols.Count; c++) { if (c > 0) Put(","); Name(el[cols[c]]); }
            Put(")");
            return;
        }
        int end = el.Count;
        for (int k = i; k < el.Count - 2; k++) if (el[k].Is("NOT") && el[k + 1].Is("FOR") && el[k + 2].Is("REPLICATION")) { end = k; break; }
        var rest = el.GetRange(i, end - i);
        // CHECK NOT FOR REPLICATION (expr) has the clause before the expression
        int nfr = rest.FindIndex(x => x.Is("REPLICATION"));
        if (nfr > 0) rest.RemoveRange(nfr - 2, 3);
        Emit(rest, 0, rest.Count);
        if (end < el.Count) Emit(el, end + 3, el.Count);
    }

    void CreateIndex(List<Tok> t)
    {
        int ix = t.FindIndex(x => x.Is("INDEX"));
        bool unique = t.Take(ix).Any(x => x.Is("UNIQUE"));
        int on = t.FindIndex(x => x.Is("ON"));
        int open = t.FindIndex(on, x => x.Op("("));
        string table = t.GetRange(on + 1, open - on - 1).Last(x => x.IsName).Low;
        // SQL Server index names need only be unique within their table, so the table name is
        // prefixed to keep them apart in one PostgreSQL schema. DropIndex builds the same
        // table_index name to find the index again.
        string name = table + "_" + t[ix + 1].Low;
        Put(unique ? "CREATE UNIQUE INDEX" : "CREATE INDEX"); Put(Q(name)); Put("ON");
        Emit(t, on + 1, open);
        int e = Match(t, open);
        Put("("); Emit(t, open + 1, e); Put(")");
        int k = e + 1;
        if (k < t.Count && t[k].Is("INCLUDE")) { int e2 = Match(t, k + 1); Put("INCLUDE"); Emit(t, k + 1, e2 + 1); k = e2 + 1; }
        if (k < t.Count && t[k].Is("WHERE"))
        {
            int w = k; k++; while (k < t.Count && !t[k].Is("WITH") && !t[k].Is("ON")) k++;
            Emit(t, w, k);
        }
    }

    void DropIndex(List<Tok> t)
    {
        int on = t.FindIndex(x => x.Is("ON"));
        var names = t.Skip(2).Where(x => x.IsName && !x.Is("IF", "EXISTS", "ON", "dbo")).Select(x => x.Low).ToList();
        string n = on > 0 ? names[^1] + "_" + names[0] : names[^2] + "_" + names[^1];
        Put("DROP INDEX IF EXISTS"); Put(Q(n));
    }

    void CreateView(List<Tok> t, bool alter)
    {
        int asIx = t.FindIndex(x => x.Is("AS"));
        int nameEnd = 2; while (nameEnd < asIx && !t[nameEnd].Op("(") && !t[nameEnd].Is("WITH")) nameEnd++;
        if (alter) { Put("DROP VIEW IF EXISTS"); Emit(t, 2, nameEnd); Put("CASCADE;"); }
        Put("CREATE VIEW"); Emit(t, 2, nameEnd);
        if (t[nameEnd].Op("(")) { int e = Match(t, nameEnd); Emit(t, nameEnd, e + 1); }
        Put("AS"); Emit(t, asIx + 1, t.Count);
    }

    void AlterTable(List<Tok> t)
    {
        int i = 2;
        while (i < t.Count && !t[i].Is("ADD", "ALTER", "DROP", "WITH", "CHECK", "NOCHECK", "ENABLE", "DISABLE", "SET")) i++;
        int nameEnd = i;
        // WITH CHECK or WITH NOCHECK is skipped. A constraint added WITH NOCHECK is still
        // validated against existing rows by PostgreSQL, where SQL Server leaves those rows
        // unchecked.
        if (i < t.Count && t[i].Is("WITH")) i += 2;
        if (i < t.Count && t[i].Is("CHECK", "NOCHECK", "ENABLE", "DISABLE", "SET")) { sb.Clear(); return; }   // no-op in PostgreSQL
        Put("ALTER TABLE"); Emit(t, 2, nameEnd);
        if (t[i].Is("ADD"))
        {
            bool first = true;
            foreach (var (a, b) in SplitCommas(t, i + 1, t.Count))
            {
                if (!first) Put(","); first = false;
                var el = t.GetRange(a, b - a);
                int d = el.FindIndex(x => x.Is("DEFAULT"));
                int c0 = el[0].Is("CONSTRAINT") ? 2 : 0;
                if (d == c0 && el.Count > d && el.Any(x => x.Is("FOR")))
                {
                    int fo = el.FindLastIndex(x => x.Is("FOR"));
                    Put("ALTER COLUMN"); Name(el[fo + 1]); Put("SET DEFAULT"); Emit(el, d + 1, fo);
                }
                else if (el[c0].Is("PRIMARY", "UNIQUE", "FOREIGN", "CHECK")) { Put("ADD"); Element(el); }
                else { Put("ADD COLUMN"); Element(el); }
            }
        }
        else if (t[i].Is("ALTER") && i + 1 < t.Count && t[i + 1].Is("COLUMN"))
        {
            var col = t[i + 2];
            var p = new Parser(t.GetRange(i + 3, t.Count - i - 3));
            var ts = p.ParseType();
            string pg = ts.Pg(true);
            Put("ALTER COLUMN"); Name(col); Put("TYPE " + pg + " USING"); Name(col); Put("::" + pg);
            var rest = t.Skip(t.Count - p.Remaining).ToList();
            if (rest.Count >= 2 && rest[0].Is("NOT") && rest[1].Is("NULL")) { Put(", ALTER COLUMN"); Name(col); Put("SET NOT NULL"); }
            else if (rest.Count >= 1 && rest[0].Is("NULL")) { Put(", ALTER COLUMN"); Name(col); Put("DROP NOT NULL"); }
        }
        else if (t[i].Is("DROP"))
        {
            bool first = true; int k = i + 1; string kind = "CONSTRAINT";
            foreach (var (a, b) in SplitCommas(t, k, t.Count))
            {
                if (!first) Put(","); first = false;
                int s = a;
                if (t[s].Is("COLUMN", "CONSTRAINT")) { kind = t[s].Text.ToUpperInvariant(); s++; }
                Put("DROP " + kind);
                if (t[s].Is("IF")) { Put("IF EXISTS"); s += 2; }
                Emit(t, s, b);
            }
        }
        else Emit(t, i, t.Count);
    }

    // ---------------------------------------------------------------- expressions and queries

    public void Emit(List<Tok> t, int a, int b)
    {
        string top = null; bool inOrderBy = false, desc = false, keepSel = inSel; inSel = false;
        for (int i = a; i < b; i++)
        {
            var k = t[i];
            var prev = i > a ? t[i - 1] : null;
            var next = i + 1 < b ? t[i + 1] : null;
            switch (k.Kind)
            {
                case K.Op:
                    if (k.Op("("))
                    {
                        int e = Match(t, i);
                        // A parenthesised list made only of table hints is dropped whole. NOLOCK,
                        // UPDLOCK, HOLDLOCK and the like therefore change no locking or isolation
                        // here, unlike in SQL Server.
                        if (e > i + 1 && t.GetRange(i + 1, e - i - 1).All(x => x.Op(",") || (x.Kind == K.Word && Hints.Contains(x.Text)))) { i = e; continue; }
                        Put("("); Emit(t, i + 1, e); Put(")"); i = e; continue;
                    }
                    if (inOrderBy && k.Op(",")) { NullsOrder(desc); desc = false; }
                    Put(k.Text switch { "!=" => "<>", "!<" => ">=", "!>" => "<=", _ => k.Text });
                    continue;
                case K.Str:
                    if (prev != null && next?.Op(".") != true && (prev.Kind is K.Name or K.Num or K.Str || prev.Op(")") ||
                        (prev.Kind == K.Word && !NotAliasPrev.Contains(prev.Text))) &&
                        (next == null || next.Op(",") || next.Op(")") || next.Is("FROM", "INTO", "UNION", "ORDER", "WHERE", "GROUP")))
                    { Alias(k.Text); continue; }
                    if (inOrderBy && prev != null && (prev.Is("BY") || prev.Op(",")) && res.Aliases.ContainsKey(k.Low)) { Put(Q(k.Low)); continue; }
                    Put("'" + k.Text.Replace("'", "''") + "'");
                    continue;
                case K.Num: Put(k.Text); continue;
                case K.Bin: Put("'\\x" + k.Text + "'::bytea"); continue;
                case K.Var:
                    if (TableVars.Contains(k.Low) || PlPg) Put(Q("@" + k.Low));
                    else if (VarTypes != null) Put("CAST(NULL AS " + (VarTypes.TryGetValue(k.Low, out var vt) ? vt : "text") + ")");
                    else { res.Params.Add("@" + k.Low); Put("$" + res.Params.Count + (next != null && next.Is("IS") ? "::text" : "")); }
                    continue;
                case K.SysVar:
                    switch (k.Low)
                    {
                        // @@IDENTITY becomes the same call as SCOPE_IDENTITY. In SQL Server,
                        // @@IDENTITY also sees identities generated in other scopes, such as
                        // triggers.
                        case "identity": Put("scope_identity()"); break;
                        case "rowcount": case "trancount":
                            // Inside a compiled function, @@ROWCOUNT and @@TRANCOUNT are always
                            // the constant 0. SQL Server gives the actual row count and
                            // transaction nesting level.
                            if (PlPg) Put("0");
                            else { res.Params.Add("@@" + k.Low); Put("$" + res.Params.Count + "::integer"); }
                            break;
                        // Any other @@ variable, such as @@ERROR, @@SPID or @@VERSION, reads as
                        // NULL in this stub, where SQL Server returns its value.
                        default: Put("NULL"); break;
                    }
                    continue;
                case K.Temp: Put(Q("#" + k.Low)); continue;
                case K.Name:
                case K.Word:
                    if (next != null && next.Op(".") && i + 2 < b && k.Low != "dbo" &&
                        (t[i + 2].Op(".") || (t[i + 2].IsName && t[i + 2].Low == "dbo" && i + 3 < b && t[i + 3].Op("."))))
                    { if (t[i + 2].Op(".")) Put("dbo"); i++; continue; }
                    if (k.Kind == K.Name) { Name(k); continue; }
                    break;
            }
            // a word
            string w = k.Text.ToUpperInvariant();
            if (w == "SELECT") inSel = true;
            else if (w is "FROM" or "INTO" or "WHERE" or "UNION" or "ORDER" or "GROUP") inSel = false;
            if (prev != null && prev.Op(".")) { Name(k); continue; }
            if (w == "TOP" && prev != null && prev.Is("SELECT", "DISTINCT", "ALL"))
            {
                if (next.Op("(")) { int e = Match(t, i + 1); top = Sub(t, i + 2, e); i = e; }
                else { top = Sub(t, i + 1, i + 2); i++; }
                continue;
            }
            if (w == "AS" && next != null && (next.Kind == K.Str || next.IsName) && !(i + 2 < b && t[i + 2].Op("(")))
            { Put("AS"); if (next.Kind == K.Str) Alias(next.Text); else { res.Aliases.TryAdd(next.Low, next.Text); Name(next); } i++; continue; }
            if (w == "WITH" && next != null && next.Op("("))
            {
                int e = Match(t, i + 1);
                if (t.GetRange(i + 2, e - i - 2).All(x => x.Op(",") || (x.Kind == K.Word && Hints.Contains(x.Text)))) { i = e; continue; }
            }
            if (w == "ORDER" && next != null && next.Is("BY")) inOrderBy = true;
            if (inOrderBy && w is "DESC") desc = true;
            if (w == "INTO" && (prev == null || !prev.Is("INSERT", "MERGE")) && next != null && (next.Kind == K.Temp || (next.Kind == K.Var && TableVars.Contains(next.Low))))
            { Put("INTO TEMP"); continue; }
            if (w == "CURRENT_TIMESTAMP") { Put("getdate()"); continue; }
            if (w == "INSERT" && next != null && !next.Is("INTO")) { Put("insert into"); continue; }
            if (w == "DELETE" && next != null && !next.Is("FROM") && (prev == null || !prev.Is("ON"))) { Put("delete from"); continue; }
            if (next != null && next.Op("("))
            {
                int e = Match(t, i + 1);
                switch (w)
                {
                    // TRY_CAST becomes a plain CAST. A value that cannot be converted therefore
                    // raises an error here instead of giving NULL as in SQL Server.
                    case "CAST": case "TRY_CAST":
                        {
                            int asIx = -1, d = 0;
                            for (int j = i + 2; j < e; j++) { if (t[j].Op("(")) d++; else if (t[j].Op(")")) d--; else if (d == 0 && t[j].Is("AS")) asIx = j; }
                            var ts = new Parser(t.GetRange(asIx + 1, e - asIx - 1)).ParseType();
                            Put("CAST(" + Sub(t, i + 2, asIx) + " AS " + ts.Pg(false) + ")");
                            i = e; continue;
                        }
                    // TRY_CONVERT becomes a plain CAST in the same way. A failed conversion errors
                    // instead of giving NULL as in SQL Server.
                    case "CONVERT": case "TRY_CONVERT":
                        {
                            var args = SplitCommas(t, i + 2, e);
                            var ts = new Parser(t.GetRange(args[0].a, args[0].b - args[0].a)).ParseType();
                            string x = Sub(t, args[1].a, args[1].b);
                            if (args.Count > 2)
                            {
                                string style = Sub(t, args[2].a, args[2].b);
                                if (ts.IsString) Put("CAST(dbo.tsql_style(" + x + ", " + style + ") AS " + ts.Pg(false) + ")");
                                else if (ts.IsDate) Put("CAST(dbo.tsql_todate(" + x + ", " + style + ") AS " + ts.Pg(false) + ")");
                                else Put("CAST(" + x + " AS " + ts.Pg(false) + ")");
                            }
                            else Put("CAST(" + x + " AS " + ts.Pg(false) + ")");
                            i = e; continue;
                        }
                    case "DATEADD": case "DATEDIFF": case "DATEPART":
                        {
                            var args = SplitCommas(t, i + 2, e);
                            Put(w.ToLowerInvariant() + "('" + t[args[0].a].Low + "'");
                            foreach (var (x0, x1) in args.Skip(1)) { Put(","); Emit(t, x0, x1); }
                            Put(")"); i = e; continue;
                        }
                    case "CHAR": case "NCHAR": Put("chr"); continue;
                    case "COUNT_BIG": Put("count"); continue;
                }
                Put(k.Low); continue;
            }
            if (w == "END" || NotAliasPrev.Contains(w) || w is "LEFT" or "RIGHT" or "INNER" or "OUTER" or "FULL" or "CROSS" or "ASC" or "DESC" or "GROUP" or "ORDER" or "UNION" or "INSERT" or "UPDATE" or "DELETE" or "TABLE" or "OVER" or "PARTITION")
            { Put(k.Low); continue; }
            Name(k);
        }
        if (inOrderBy) NullsOrder(desc);
        if (top != null) Put("LIMIT " + top);
        inSel = keepSel;
    }

    // SQL Server sorts NULL as the lowest value; PostgreSQL as the highest
    void NullsOrder(bool desc) => Put(desc ? "NULLS LAST" : "NULLS FIRST");

    // ---------------------------------------------------------------- functions: T-SQL -> PL/pgSQL

    /// <summary>CREATE FUNCTION as PostgreSQL. describe: learns the columns of an inline table function's query.</summary>
    public static string CompileFunction(List<Tok> toks, Func<string, List<(string name, string type)>> describe)
    {
        var p = new Parser(toks);
        var f = p.ParseFunction();
        var tr = new Translator { PlPg = true, TableVars = f.TableVars };
        // string parameters are text (a text argument has no implicit cast to citext); the body sees citext copies
        string pars = string.Join(", ", f.Params.Select(x => (f.Inline != null ? Q("@" + x.Name) + " " : "") + (x.Type.IsString ? "text" : x.Type.Pg(true)) +
            (x.Default != null ? " DEFAULT " + tr.Sub(x.Default, 0, x.Default.Count) : "")));
        string head = "DROP FUNCTION IF EXISTS dbo." + Q(f.Name) + " CASCADE;\nCREATE FUNCTION dbo." + Q(f.Name) + "(" + pars + ")";
        if (f.Inline != null)
        {
            var probe = new Translator { VarTypes = f.Params.ToDictionary(x => x.Name, x => x.Type.Pg(true)) };
            probe.Emit(f.Inline, 0, f.Inline.Count);
            var cols = describe(probe.sb.ToString());
            string body = tr.Sub(f.Inline, 0, f.Inline.Count);
            foreach (var kv in tr.res.Aliases) DdlNames.TryAdd(kv.Key, kv.Value);
            return head + " RETURNS TABLE(" + string.Join(", ", cols.Select(c => Q(c.name) + " " + c.type)) +
                   ") LANGUAGE sql AS $fn$ " + body + " $fn$";
        }
        var decl = new StringBuilder(); var code = new StringBuilder();
        for (int k = 0; k < f.Params.Count; k++) decl.Append(Q("@" + f.Params[k].Name) + " " + f.Params[k].Type.Pg(true) + " := $" + (k + 1) + ";\n");
        string ret;
        if (f.RetTable != null)
        {
            var cols = new List<string>(); var defs = new StringBuilder();
            foreach (var (a, b) in SplitCommas(f.RetTableDef, 0, f.RetTableDef.Count))
            {
                var el = f.RetTableDef.GetRange(a, b - a);
                if (el[0].Is("PRIMARY", "UNIQUE", "CHECK", "CONSTRAINT", "INDEX")) continue;
                var ts = new Parser(el.GetRange(1, el.Count - 1)).ParseType();
                cols.Add(Q(el[0].Low) + " " + ts.Pg(true));
                DdlNames.TryAdd(el[0].Low, el[0].Text);
            }
            ret = "TABLE(" + string.Join(", ", cols) + ")";
            // The returned table becomes a session temp table of a fixed name that is created once
            // and emptied on each call. Nested or recursive calls of the same function therefore
            // share one table, where SQL Server gives every call its own table variable.
            code.Append("CREATE TEMP TABLE IF NOT EXISTS " + Q("@" + f.RetTable) + " (" + string.Join(", ", cols) + ");\nDELETE FROM " + Q("@" + f.RetTable) + ";\n");
        }
        else ret = f.Ret.Pg(true);
        foreach (var s in f.Body) tr.PlStmt(s, decl, code, f.RetTable);
        return head + " RETURNS " + ret + " LANGUAGE plpgsql AS $fn$\n#variable_conflict use_column\nDECLARE\n" + decl +
               "BEGIN\n" + code + (f.RetTable != null ? "RETURN QUERY SELECT * FROM " + Q("@" + f.RetTable) + ";\n" : "") + "END $fn$";
    }

    void PlStmt(St s, StringBuilder decl, StringBuilder code, string retTable)
    {
        switch (s)
        {
            case SBlock b: foreach (var x in b.Body) PlStmt(x, decl, code, retTable); break;
            case SDeclare d:
                foreach (var v in d.Vars)
                {
                    if (v.TableDef != null)
                    {
                        var cols = SplitCommas(v.TableDef, 0, v.TableDef.Count).Select(r => v.TableDef.GetRange(r.a, r.b - r.a))
                            .Where(el => !el[0].Is("PRIMARY", "UNIQUE", "CHECK", "CONSTRAINT", "INDEX"))
                            .Select(el => Q(el[0].Low) + " " + new Parser(el.GetRange(1, el.Count - 1)).ParseType().Pg(true));
                        // A table variable declared in a function is likewise one session temp
                        // table emptied at the DECLARE. Two active calls share its rows, unlike a
                        // SQL Server table variable, which is private to each call.
                        code.Append("CREATE TEMP TABLE IF NOT EXISTS " + Q("@" + v.Name) + " (" + string.Join(", ", cols) + ");\nDELETE FROM " + Q("@" + v.Name) + ";\n");
                        continue;
                    }
                    decl.Append(Q("@" + v.Name) + " " + v.Type.Pg(true) + ";\n");
                    if (v.Init != null) code.Append(Q("@" + v.Name) + " := " + Sub(v.Init, 0, v.Init.Count) + ";\n");
                }
                break;
            case SSet st:
                {
                    string e = Sub(st.Expr, 0, st.Expr.Count);
                    if (st.Op.Length == 2) e = Q("@" + st.Var) + " " + st.Op[0] + " (" + e + ")";
                    code.Append(Q("@" + st.Var) + " := " + e + ";\n");
                    break;
                }
            case SSelAssign sa:
                {
                    var toks = sa.Query();
                    code.Append(Sub(toks, 0, toks.Count) + " INTO " + string.Join(", ", sa.Items.Select(x => Q("@" + x.var))) + ";\n");
                    break;
                }
            case SIf fi:
                code.Append("IF " + Sub(fi.Cond, 0, fi.Cond.Count) + " THEN\n");
                PlStmt(fi.Then, decl, code, retTable);
                if (fi.Else != null) { code.Append("ELSE\n"); PlStmt(fi.Else, decl, code, retTable); }
                code.Append("END IF;\n");
                break;
            case SWhile wh:
                code.Append("WHILE " + Sub(wh.Cond, 0, wh.Cond.Count) + " LOOP\n");
                PlStmt(wh.Body, decl, code, retTable);
                code.Append("END LOOP;\n");
                break;
            case SReturn r:
                if (retTable != null) code.Append("RETURN QUERY SELECT * FROM " + Q("@" + retTable) + ";\nRETURN;\n");
                else code.Append("RETURN " + (r.Expr == null ? "NULL" : Sub(r.Expr, 0, r.Expr.Count)) + ";\n");
                break;
            case SQuery q:
                {
                    if (q.T[0].Is("SET")) break;   // SET options
                    var tr = new Translator { PlPg = true, TableVars = TableVars };
                    code.Append(tr.Statement(q.T).Text + ";\n");
                    break;
                }
            default: throw new TsqlException("statement not supported in a function: " + s.GetType().Name);
        }
    }
}
