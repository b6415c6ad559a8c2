// Stands in for: Microsoft SQL Server. A TDS 7.4 listener on 127.0.0.1 that hands every statement on to
// PostgreSQL. At each start it drops and recreates its PostgreSQL database, runs bootstrap.sql (the T-SQL built-ins)
// and then the project's database script (004_BRADEZADataAccess/sql/*.sql, T-SQL with GO separators).
// Environment: SQLSTUB_PORT (14330), SQLSTUB_PG (PostgreSQL connection string without database),
// SQLSTUB_DATABASE (infohrdb), SQLSTUB_SCRIPTS (folder of *.sql), SQLSTUB_READY (ready-marker file), SQLSTUB_TRACE=1.
using System.Net;
using System.Net.Sockets;
using System.Text;
using Npgsql;
using SqlServerStub;

string Env(string n, string d) => Environment.GetEnvironmentVariable(n) is { Length: > 0 } v ? v : d;
string here = AppContext.BaseDirectory;
string stubDir = Path.GetFullPath(Path.Combine(here, "..", "..", ".."));
int port = int.Parse(Env("SQLSTUB_PORT", "14330"));
string pg = Env("SQLSTUB_PG", "Host=127.0.0.1;Port=5432;Username=postgres;Password=postgres");
string db = Env("SQLSTUB_DATABASE", "infohrdb").ToLowerInvariant();
string scripts = Env("SQLSTUB_SCRIPTS", Path.GetFullPath(Path.Combine(stubDir, "..", "..", "004_BRADEZADataAccess", "sql")));
string ready = Env("SQLSTUB_READY", "/tmp/sqlserver-stub.ready");
File.Delete(ready);

// 1. a fresh database
using (var c = new NpgsqlConnection(pg + ";Database=postgres;Pooling=false"))
{
    c.Open();
    foreach (var s in new[] { $"DROP DATABASE IF EXISTS \"{db}\" WITH (FORCE)", $"CREATE DATABASE \"{db}\" TEMPLATE template0 ENCODING 'UTF8'",
                              $"ALTER DATABASE \"{db}\" SET search_path = dbo, public", $"ALTER DATABASE \"{db}\" SET datestyle = 'ISO, MDY'" })
        new NpgsqlCommand(s, c).ExecuteNonQuery();
}
string cs = pg + $";Database={db};Include Error Detail=true;Max Auto Prepare=0";

// 2. the T-SQL built-ins, 3. the project's database script
int errors = 0, batches = 0;
using (var boot = new NpgsqlConnection(cs + ";Pooling=false"))
{
    boot.Open();
    new NpgsqlCommand(File.ReadAllText(Path.Combine(here, "bootstrap.sql")), boot).ExecuteNonQuery();
    using var names = new NpgsqlCommand("SELECT DISTINCT a.attname::text FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace n ON n.oid = c.relnamespace WHERE n.nspname = 'dbo' AND a.attnum > 0", boot).ExecuteReader();
    while (names.Read()) Translator.CatalogNames.Add(names.GetString(0));   // catalog views' columns
}
NpgsqlConnection.ClearAllPools();
using (var session = new Session(cs))
{
    var files = Directory.Exists(scripts) ? Directory.GetFiles(scripts, "*.sql").OrderBy(f => f, StringComparer.Ordinal).ToList() : new List<string>();
    foreach (var file in files)
        foreach (var (text, line) in Lexer.SplitGo(File.ReadAllText(file)))
        {
            batches++;
            session.Out = new TokenWriter();
            if (!session.SqlBatch(text))
            {
                errors++;
                Session.Log($"SCRIPT ERROR in {Path.GetFileName(file)}, batch at line {line} (see the ERROR above)");
            }
        }
    Session.Log($"database script: {files.Count} file(s), {batches} batch(es), {errors} error(s) from {scripts}");
}

// 4. listen
var listener = new TcpListener(IPAddress.Loopback, port);
listener.Start();
File.WriteAllText(ready, $"port={port} database={db} script_errors={errors}\n");
Session.Log($"READY: SQL Server stand-in on 127.0.0.1:{port} -> PostgreSQL database {db} (script errors: {errors})");
while (true)
{
    var client = listener.AcceptTcpClient();
    new Thread(() => Server.Handle(client, cs, db)) { IsBackground = true }.Start();
}

static class Server
{
    /// <summary>One client connection: PRELOGIN, LOGIN7, then requests until the client closes.</summary>
    public static void Handle(TcpClient client, string cs, string dbDefault)
    {
        Session s = null;
        try
        {
            client.NoDelay = true;
            var ps = new PacketStream(client.GetStream());
            while (true)
            {
                var (type, status, data) = ps.Read();
                if (type == 0x12) { ps.Write(0x04, Prelogin()); continue; }
                if (type == 0x10)
                {
                    // Only the packet size and the database name are read from LOGIN7. The user
                    // name and password are ignored, so login fails only when the PostgreSQL
                    // connection cannot open. SQL Server checks the credentials and answers a bad
                    // login with error 18456.
                    int size = BitConverter.ToInt32(data, 8);
                    int dbOff = BitConverter.ToUInt16(data, 68), dbLen = BitConverter.ToUInt16(data, 70);
                    // The requested database name only goes back in the login acknowledgement.
                    // Every session uses the one PostgreSQL database, so an unknown name still
                    // logs in, where SQL Server refuses it.
                    string dbName = dbLen > 0 ? Encoding.Unicode.GetString(data, dbOff, dbLen * 2) : dbDefault.ToUpperInvariant();
                    var w = new TokenWriter();
                    try { s = new Session(cs); }
                    catch (Exception ex)
                    {
                        w.Message(true, 18456, "Login failed: " + ex.Message, 14); w.Done(0xFD, 2, 0, 0);
                        ps.Write(0x04, w.Ms.ToArray()); return;
                    }
                    int packet = Math.Clamp(size, 512, 32767);
                    w.LoginAck(dbName, packet);
                    ps.Write(0x04, w.Ms.ToArray());
                    ps.PacketSize = packet;
                    continue;
                }
                if (s == null) return;
                s.Out = new TokenWriter();
                if (type != 0x06 && (status & 0x18) != 0) s.Reset((status & 0x10) != 0);
                var r = new PayloadReader(data);
                switch (type)
                {
                    case 0x01: r.SkipAllHeaders(); s.SqlBatch(r.Rest()); break;
                    case 0x03: r.SkipAllHeaders(); Rpc(s, r); break;
                    case 0x0E: r.SkipAllHeaders(); Tm(s, r); break;
                    // An attention is only acknowledged. Each request has already run to
                    // completion before the next packet is read, so nothing is cancelled, as SQL
                    // Server would cancel the running request.
                    case 0x06: s.Out.Done(0xFD, 0x20, 0, 0); break;
                    default: s.Out.Message(true, 50000, $"TDS message type 0x{type:X2} is not supported by the stand-in", 16); s.Out.Done(0xFD, 2, 0, 0); break;
                }
                ps.Write(0x04, s.Out.Ms.ToArray());
            }
        }
        catch (EndOfStreamException) { }
        catch (IOException) { }
        catch (Exception ex) { Session.Log("connection error: " + ex); }
        finally { s?.Dispose(); client.Dispose(); }
    }

    static byte[] Prelogin()
    {
        // options: VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS
        var opts = new (byte id, byte[] v)[] { (0, new byte[] { 10, 50, 0x06, 0x40, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[4]), (4, new byte[] { 0 }) };
        var head = new List<byte>(); var body = new List<byte>();
        int off = opts.Length * 5 + 1;
        foreach (var (id, v) in opts) { head.Add(id); head.Add((byte)(off >> 8)); head.Add((byte)off); head.Add(0); head.Add((byte)v.Length); body.AddRange(v); off += v.Length; }
        head.Add(0xFF);
        return head.Concat(body).ToArray();
    }

    static void Rpc(Session s, PayloadReader r)
    {
        int nameLen = r.UShort(); string proc = null; int procId = 0;
        if (nameLen == 0xFFFF) procId = r.UShort(); else proc = r.Unicode(nameLen);
        r.UShort();
        var ps = new List<RpcParam>();
        try
        {
            while (r.More)
            {
                byte nl = r.Byte();
                if (nl == 0x80 || nl == 0xFF) break;   // a further RPC in the same request: not used by the project
                string pname = r.Unicode(nl); byte st = r.Byte();
                if (Session.Trace) Session.Log($"RPC param {pname} type 0x{r.Peek():X2}");
                var (v, pg, back) = r.TypedValue();
                ps.Add(new RpcParam { Name = pname.TrimStart('@').ToLowerInvariant(), Written = pname, Value = v, PgType = pg, Back = back, Out = (st & 1) != 0 });
            }
        }
        catch (Exception ex) { s.Out.Message(true, ex is TsqlException te ? te.Number : 50000, ex.Message, 16); s.Out.Done(0xFE, 2, 0, 0); return; }
        // Of the system procedures called by id, only sp_executesql (id 10) runs. SQL Server also
        // accepts other ids, such as sp_prepare and sp_execute, which get an error here.
        if (procId == 10 || (proc != null && proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase)))
            s.ExecuteSql(ps[0].Value as string ?? "", ps.Skip(2).ToList(), 2);
        else if (procId != 0) { s.Out.Message(true, 50000, $"system procedure id {procId} is not supported by the stand-in", 16); s.Out.Done(0xFE, 2, 0, 0); }
        else s.RpcProc(proc.Split('.').Last().Trim('[', ']'), ps);
    }

    static void Tm(Session s, PayloadReader r)
    {
        int req = r.UShort();
        s.Tm(() =>
        {
            switch (req)
            {
                case 5: r.Byte(); s.TmBegin(); break;
                case 7: case 8:
                    {
                        r.BVarChar(); byte flags = r.More ? r.Byte() : (byte)0;
                        s.TmEnd(req == 7);
                        if ((flags & 1) != 0) s.TmBegin();
                        break;
                    }
                default: throw new TsqlException("transaction manager request " + req + " is not supported by the stand-in");
            }
        });
    }
}
