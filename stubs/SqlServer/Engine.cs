// Stand-in for Microsoft SQL Server / Sybase ASE: catalogs kept in SQLite files, and a small T-SQL
// interpreter (batches, stored procedures with parameters, variables, IF, RETURN, transactions).
using System.Collections.Concurrent;
using System.Globalization;
using Microsoft.Data.Sqlite;

class TsqlError : Exception { public int Number; public TsqlError(int n, string m) : base(m) { Number = n; } }
class ReturnSignal : Exception { public object Value; public ReturnSignal(object v) { Value = v; } }

class Var { public string Type; public object Value; }
class Scope { public Dictionary<string, Var> Vars = new(StringComparer.OrdinalIgnoreCase); public bool InProc; }
class ProcParam { public string Name, Type; public bool Output; public List<Tok> Default; }
class Proc { public string Name; public List<ProcParam> Params = new(); public List<Tok> Body; }

class Engine
{
    public string DataDir, DbDir;
    readonly Dictionary<string, string> paths = new(StringComparer.OrdinalIgnoreCase);
    /// <summary>
    /// Procedures, and views that name another catalog, live only in this process's memory and not
    /// in the SQLite files, unlike SQL Server, which stores them in the catalog; they return after
    /// a restart only because Load reruns every script.
    /// </summary>
    readonly ConcurrentDictionary<string, Proc> procs = new(StringComparer.OrdinalIgnoreCase);
    readonly ConcurrentDictionary<string, List<Tok>> views = new(StringComparer.OrdinalIgnoreCase);
    public IEnumerable<string> Catalogs => paths.Keys;
    public bool Has(string db) => paths.ContainsKey(db);
    public string PathOf(string db) => paths[db];
    public void SetProc(string db, Proc p) => procs[db + "." + p.Name] = p;
    public void DropProc(string db, string name) => procs.TryRemove(db + "." + name, out _);
    public Proc FindProc(string db, string name) => procs.TryGetValue(db + "." + name, out var p) ? p : null;
    public void SetView(string db, string name, List<Tok> select) => views[db + "." + name] = select;
    public List<Tok> FindView(string db, string name) => views.TryGetValue(db + "." + name, out var v) ? v : null;

    // Creates every catalog afresh from db/<Catalog>.sql.
    public void Load()
    {
        Directory.CreateDirectory(DataDir);
        var scripts = Directory.GetFiles(DbDir, "*.sql").OrderBy(f => f).ToList();
        foreach (var db in scripts.Select(Path.GetFileNameWithoutExtension).Append("master"))
        {
            string f = Path.GetFullPath(Path.Combine(DataDir, db + ".db"));
            foreach (var x in new[] { f, f + "-wal", f + "-shm", f + "-journal" }) File.Delete(x);
            paths[db] = f;
            using var c = new SqliteConnection("Data Source=" + f + ";Pooling=False"); c.Open();
            using var cmd = c.CreateCommand(); cmd.CommandText = "PRAGMA journal_mode=WAL"; cmd.ExecuteNonQuery();
        }
        foreach (var file in scripts)
        {
            string db = Path.GetFileNameWithoutExtension(file); int n = 0;
            var s = new Session(this, db);
            foreach (var batch in TSql.Batches(File.ReadAllText(file)))
            {
                n++; s.Out = new TdsWriter();
                if (!s.Batch(batch)) Console.Error.WriteLine($"{Path.GetFileName(file)} batch {n}: {s.LastError}");
            }
            s.Close();
            Console.WriteLine($"catalog {db}: {Path.GetFileName(file)} loaded");
        }
    }
}

partial class Session
{
    readonly Engine eng; readonly string loginDb;
    public string Db; public TdsWriter Out = new(); public string LastError;
    public int TranCount; public long TranId;
    SqliteConnection conn; readonly HashSet<string> attached = new(StringComparer.OrdinalIgnoreCase);
    long rowCount; object identity; bool noCount; Scope sc = new();

    public Session(Engine e, string db) { eng = e; loginDb = db; Open(db); }

    void Open(string db)
    {
        conn?.Dispose(); attached.Clear(); textCols = null;
        conn = new SqliteConnection("Data Source=" + eng.PathOf(db) + ";Pooling=False");
        conn.Open(); Funcs.Register(conn); conn.CreateFunction("DB_NAME", () => Db);
        Sql("PRAGMA busy_timeout=15000");
        Db = db;
    }

    public void Close() { try { if (TranCount > 0) Sql("ROLLBACK"); } catch { } conn?.Dispose(); }

    public void Reset()
    {
        if (TranCount > 0) Rollback();
        if (!Db.Equals(loginDb, StringComparison.OrdinalIgnoreCase)) Open(loginDb);
        noCount = false;
    }

    void Sql(string text) { using var c = conn.CreateCommand(); c.CommandText = text; c.ExecuteNonQuery(); }

    public void Begin() { if (TranCount++ == 0) { Sql("BEGIN"); TranId++; } }
    /// <summary>
    /// COMMIT with no open transaction returns silently here, unlike SQL Server, which raises error
    /// 3902; ROLLBACK with none is likewise silent both here and in the ROLLBACK statement, where
    /// SQL Server raises 3903.
    /// </summary>
    public void Commit(bool all) { if (TranCount == 0) return; if (all) TranCount = 1; if (--TranCount == 0) Sql("COMMIT"); }
    public void Rollback() { if (TranCount == 0) return; TranCount = 0; Sql("ROLLBACK"); }

    // ---- requests ----
    public bool Batch(string text)
    {
        sc = new Scope();
        try
        {
            Run(TSql.Parse(TSql.Lex(text)));
            Out.Done(0xFD, 0, 0, 0);
            return true;
        }
        catch (ReturnSignal) { Out.Done(0xFD, 0, 0, 0); return true; }
        catch (Exception ex) { Fail(ex, 0xFD); return false; }
    }

    void Fail(Exception ex, int doneToken)
    {
        var e = ex as TsqlError ?? Translate(ex);
        LastError = e.Message;
        Out.Error(e.Number, e.Message);
        Out.Done(doneToken, 2, 0, 0);
    }

    static TsqlError Translate(Exception ex)
    {
        if (ex is SqliteException se)
        {
            string m = se.Message.Replace("SQLite Error " + se.SqliteErrorCode + ": ", "").Trim('\'', ' ', '.');
            if (m.Contains("no such table")) return new TsqlError(208, "Invalid object name '" + m.Split(':').Last().Trim() + "'.");
            if (m.Contains("no such column")) return new TsqlError(207, "Invalid column name '" + m.Split(':').Last().Trim() + "'.");
            if (m.Contains("NOT NULL constraint")) return new TsqlError(515, "Cannot insert the value NULL into column '" + m.Split(':').Last().Trim() + "'; column does not allow nulls.");
            if (m.Contains("UNIQUE constraint")) return new TsqlError(2627, "Violation of PRIMARY KEY or UNIQUE constraint: " + m);
            return new TsqlError(50000, m);
        }
        Console.Error.WriteLine(ex);
        return new TsqlError(50000, ex.Message);
    }

    public void Rpc(string name, List<RpcParam> ps)
    {
        var saved = sc;
        try
        {
            int status = 0; Scope scope;
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                scope = new Scope { InProc = true };
                var decls = ps.Count > 1 && ps[1].Value is string decl ? ParamDecls(TSql.Lex(decl)) : new();
                foreach (var d in decls) scope.Vars[d.Name] = new Var { Type = d.Type };
                // values by name, or in the declared order when unnamed (FreeTDS ODBC's ? markers)
                for (int k = 2; k < ps.Count; k++)
                {
                    if (string.IsNullOrEmpty(ps[k].Name) && k - 2 < decls.Count) ps[k].Name = decls[k - 2].Name;
                    if (scope.Vars.TryGetValue(ps[k].Name, out var v)) v.Value = Coerce(v.Type, ps[k].Value);
                }
                sc = scope;
                try { Run(TSql.Parse(TSql.Lex((string)ps[0].Value))); } catch (ReturnSignal) { }
            }
            else
            {
                var args = ps.Select(p => (p.Name, p.Value)).ToList();
                (status, scope) = Call(name, args);
            }
            Out.U8(0x79); Out.U32(status);
            for (int i = 0; i < ps.Count; i++)
            {
                if (!ps[i].Output) continue;
                var v = scope.Vars.TryGetValue(ps[i].Name, out var x) ? x : new Var { Type = ps[i].Type };
                var col = Col.Of(ps[i].Type ?? v.Type);
                Out.U8(0xAC); Out.U16(i); Out.BVar(ps[i].Name); Out.U8(1); Out.U32(0); Out.U16(1);
                Out.TypeInfo(col); Out.Value(col, ToCol(col, v.Value));
            }
            Out.Done(0xFE, 0, 0xE0, 0);
        }
        catch (Exception ex) { Fail(ex, 0xFE); }
        finally { sc = saved; }
    }

    // Runs a stored procedure of the current catalog with (name or null, value) arguments.
    (int, Scope) Call(string name, List<(string Name, object Value)> args)
    {
        // Only the last part of the name is kept, so a catalog or schema prefix is ignored and the
        // procedure is looked up in the current catalog, whereas SQL Server runs a
        // catalog-qualified procedure from that catalog.
        string pn = name.Split('.').Last().Trim('[', ']');
        var proc = eng.FindProc(Db, pn) ?? throw new TsqlError(2812, $"Could not find stored procedure '{pn}'.");
        var scope = new Scope { InProc = true };
        var named = args.Where(a => !string.IsNullOrEmpty(a.Name)).ToDictionary(a => a.Name, a => a.Value, StringComparer.OrdinalIgnoreCase);
        var pos = args.Where(a => string.IsNullOrEmpty(a.Name)).Select(a => a.Value).ToList();
        foreach (var n in named.Keys.Where(n => !proc.Params.Any(p => p.Name.Equals(n, StringComparison.OrdinalIgnoreCase))))
            throw new TsqlError(8145, $"{n} is not a parameter for procedure {proc.Name}.");
        var saved = sc;
        try
        {
            for (int i = 0; i < proc.Params.Count; i++)
            {
                var pd = proc.Params[i]; object v;
                if (named.TryGetValue(pd.Name, out v)) { }
                else if (i < pos.Count) v = pos[i];
                else if (pd.Default != null) { sc = new Scope(); v = Eval(pd.Default); }
                else if (pd.Output) v = null;
                else throw new TsqlError(201, $"Procedure or function '{proc.Name}' expects parameter '{pd.Name}', which was not supplied.");
                scope.Vars[pd.Name] = new Var { Type = pd.Type, Value = Coerce(pd.Type, v) };
            }
            sc = scope;
            int status = 0;
            try { Run(TSql.Parse(proc.Body)); } catch (ReturnSignal r) { status = r.Value == null ? 0 : Convert.ToInt32(r.Value); }
            return (status, scope);
        }
        finally { sc = saved; }
    }

    // ---- statements ----
    void Run(List<Stmt> list) { foreach (var s in list) Run(s); }

    void Run(Stmt s)
    {
        switch (s.Kind)
        {
            case 'b': Run(s.Body); break;
            case 'i': if (Truth(s.Cond)) { if (s.Then != null) Run(s.Then); } else if (s.Else != null) Run(s.Else); break;
            default: Simple(s.T); break;
        }
    }

    bool Truth(List<Tok> cond)
    {
        var t = new List<Tok> { new(K.Word, "CASE"), new(K.Word, "WHEN") }; t.AddRange(cond);
        t.AddRange(TSql.Lex("THEN 1 ELSE 0 END"));
        return Convert.ToInt64(Eval(t)) == 1;
    }

    object Eval(List<Tok> expr)
    {
        var t = new List<Tok> { new(K.Word, "SELECT") }; t.AddRange(expr);
        var (_, rows) = Query(t, out _);
        return rows.Count > 0 ? rows[0][0] : null;
    }

    void Done(int curCmd, long count, bool withCount)
    {
        Out.Done(sc.InProc ? 0xFF : 0xFD, 0x01 | (withCount && !noCount ? 0x10 : 0), curCmd, withCount ? count : 0);
    }

    void Simple(List<Tok> t)
    {
        var h = t[0];
        switch (h.S.ToUpperInvariant())
        {
            case "SELECT":
            case "WITH":
                if (IsAssign(t)) { AssignSelect(t); break; }
                var (cols, rows) = Query(t, out var hints);
                Out.ColMetadata(cols);
                foreach (var r in rows) { Out.U8(0xD1); for (int i = 0; i < cols.Count; i++) Out.Value(cols[i], r[i]); }
                rowCount = rows.Count; Done(0xC1, rows.Count, true);
                break;
            case "INSERT": case "UPDATE": case "DELETE":
                rowCount = NonQuery(t);
                if (h.Is("INSERT")) identity = Scalar("SELECT last_insert_rowid()");
                Done(h.Is("INSERT") ? 0xC3 : h.Is("DELETE") ? 0xC4 : 0xC5, rowCount, true);
                break;
            case "CREATE": case "ALTER": case "DROP": Ddl(t); break;
            case "DECLARE": Declare(t); break;
            case "SET": Set(t); break;
            case "RETURN": throw new ReturnSignal(t.Count > 1 ? Eval(t.Skip(1).ToList()) : null);
            case "EXEC": case "EXECUTE": Exec(t); break;
            case "USE": Use(t[1].S); break;
            case "BEGIN":
                if (TranCount == 0) { Begin(); Out.EnvBytes(8, BitConverter.GetBytes(TranId), new byte[0]); } else Begin();
                break;
            case "COMMIT":
                if (TranCount == 1) { var id = BitConverter.GetBytes(TranId); Commit(false); Out.EnvBytes(9, new byte[0], id); } else Commit(false);
                break;
            case "ROLLBACK":
                if (TranCount > 0) { var id = BitConverter.GetBytes(TranId); Rollback(); Out.EnvBytes(10, new byte[0], id); }
                break;
            // PRINT sends nothing back, unlike SQL Server, which returns the text to the client as
            // an informational message.
            case "PRINT": break;
            // Any statement kind not listed above, such as TRUNCATE TABLE or MERGE, ends here with
            // error 102, though SQL Server accepts them.
            default: throw new TsqlError(102, $"Incorrect syntax near '{h.S}'.");
        }
    }

    static bool IsAssign(List<Tok> t)
    {
        int i = 1;
        if (i < t.Count && t[i].IsAny("DISTINCT", "ALL")) i++;
        if (i < t.Count && t[i].Is("TOP")) i += t[i + 1].Op("(") ? TSql.Match(t, i + 1) - i + 1 : 2;
        return i + 1 < t.Count && t[i].K == K.Var && !t[i].S.StartsWith("@@") && (t[i + 1].Op("=") || t[i + 1].Op("+="));
    }

    // SELECT @a = x, @b = y FROM ...: the last row wins; no row leaves the variables as they were.
    void AssignSelect(List<Tok> t)
    {
        int i = 1; var head = new List<Tok> { t[0] };
        while (!(t[i].K == K.Var && (t[i + 1].Op("=") || t[i + 1].Op("+=")))) head.Add(t[i++]);
        int end = i, d = 0;
        while (end < t.Count && !(d == 0 && t[end].IsAny("FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION"))) { if (t[end].Op("(")) d++; else if (t[end].Op(")")) d--; end++; }
        var items = TSql.Commas(t, i, end);
        var q = new List<Tok>(head);
        foreach (var it in items) { if (q.Count > head.Count) q.Add(new Tok(K.Op, ",")); q.AddRange(it.Skip(2)); }
        q.AddRange(t.Skip(end));
        var (_, rows) = Query(q, out _);
        rowCount = rows.Count;
        if (rows.Count == 0) return;
        for (int k = 0; k < items.Count; k++) Assign(items[k][0].S, items[k][1].S == "+=", rows[^1][k]);
    }

    void Assign(string name, bool add, object v)
    {
        if (!sc.Vars.TryGetValue(name, out var var)) throw new TsqlError(137, $"Must declare the scalar variable \"{name}\".");
        if (add && var.Value != null && v != null) v = var.Value is string s ? s + v : (object)(Convert.ToDecimal(var.Value) + Convert.ToDecimal(v));
        var.Value = Coerce(var.Type, v);
    }

    static List<ProcParam> ParamDecls(List<Tok> t)
    {
        var r = new List<ProcParam>(); int p = 0;
        while (p < t.Count && t[p].K == K.Var)
        {
            var pp = new ProcParam { Name = t[p++].S };
            if (t[p].Is("AS")) p++;
            pp.Type = TSql.ReadType(t, ref p);
            if (p < t.Count && t[p].Op("="))
            {
                int st = ++p; while (p < t.Count && !t[p].Op(",") && !t[p].IsAny("OUTPUT", "OUT", "READONLY", "AS", "WITH") && !t[p].Op(")")) p++;
                pp.Default = t.GetRange(st, p - st);
            }
            while (p < t.Count && t[p].IsAny("OUTPUT", "OUT", "READONLY")) { pp.Output |= !t[p].Is("READONLY"); p++; }
            r.Add(pp);
            if (p < t.Count && t[p].Op(",")) p++;
        }
        return r;
    }

    void Declare(List<Tok> t)
    {
        foreach (var part in TSql.Commas(t, 1, t.Count))
        {
            int p = 1; if (part[p].Is("AS")) p++;
            if (part[p].Is("TABLE")) throw new TsqlError(50000, "Table variables are not supported by this stand-in.");
            var v = new Var { Type = TSql.ReadType(part, ref p) };
            // Declaring a variable a second time overwrites it here, where SQL Server rejects the
            // batch with error 134.
            sc.Vars[part[0].S] = v;
            if (p < part.Count && part[p].Op("=")) v.Value = Coerce(v.Type, Eval(part.Skip(p + 1).ToList()));
        }
    }

    void Set(List<Tok> t)
    {
        if (t[1].K == K.Var) { Assign(t[1].S, t[2].S == "+=", Eval(t.Skip(3).ToList())); return; }
        // Other SET options, such as XACT_ABORT or ANSI_NULLS, are accepted and have no effect
        // here, unlike SQL Server.
        if (t[1].Is("NOCOUNT")) noCount = t[2].Is("ON");
    }

    void Use(string db)
    {
        if (!eng.Has(db)) throw new TsqlError(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
        string old = Db; Open(eng.Catalogs.First(c => c.Equals(db, StringComparison.OrdinalIgnoreCase)));
        Out.EnvChange(1, Db, old);
    }

    // EXEC [@r =] proc [@p =] value [OUTPUT], ...
    void Exec(List<Tok> t)
    {
        int i = 1; string ret = null;
        if (t[i].K == K.Var && t[i + 1].Op("=")) { ret = t[i].S; i += 2; }
        var name = new List<string> { t[i++].S };
        while (i < t.Count && t[i].Op(".")) { i++; if (i < t.Count && t[i].Name) name.Add(t[i++].S); }
        var args = new List<(string, object)>(); var outs = new List<(string param, string var)>();
        if (i < t.Count)
            foreach (var a in TSql.Commas(t, i, t.Count))
            {
                string pn = null; var e = a;
                if (a.Count > 2 && a[0].K == K.Var && a[1].Op("=")) { pn = a[0].S; e = a.Skip(2).ToList(); }
                bool output = e[^1].IsAny("OUTPUT", "OUT"); if (output) e = e.Take(e.Count - 1).ToList();
                if (output && e.Count == 1 && e[0].K == K.Var) outs.Add((pn ?? "#" + args.Count, e[0].S));
                args.Add((pn, e.Count == 1 && e[0].Name && !e[0].IsAny("NULL", "DEFAULT") ? e[0].S : Eval(e)));
            }
        if (name[^1].Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            var scope = new Scope { InProc = true };
            if (args.Count > 1) foreach (var d in ParamDecls(TSql.Lex((string)args[1].Item2))) scope.Vars[d.Name] = new Var { Type = d.Type };
            foreach (var a in args.Skip(2)) if (a.Item1 != null && scope.Vars.TryGetValue(a.Item1, out var v)) v.Value = Coerce(v.Type, a.Item2);
            var saved = sc; sc = scope;
            try { Run(TSql.Parse(TSql.Lex((string)args[0].Item2))); } catch (ReturnSignal) { } finally { sc = saved; }
            return;
        }
        var (status, ps) = Call(name[^1], args);
        var proc = eng.FindProc(Db, name[^1]);
        foreach (var (param, var) in outs)
        {
            var pname = param.StartsWith('#') ? proc.Params[int.Parse(param.Substring(1))].Name : param;
            Assign(var, false, ps.Vars[pname].Value);
        }
        if (ret != null) Assign(ret, false, status);
    }

    void Ddl(List<Tok> t)
    {
        var what = t[1].IsAny("UNIQUE", "CLUSTERED", "NONCLUSTERED") ? t[2] : t[1];
        if (what.IsAny("PROC", "PROCEDURE"))
        {
            int p = 2; var nm = new List<string>();
            if (t[p].IsAny("IF") && t[p + 1].Is("EXISTS")) p += 2;
            nm.Add(t[p++].S);
            while (p + 1 < t.Count && t[p].Op(".")) { nm.Add(t[p + 1].S); p += 2; }
            if (t[0].Is("DROP")) { eng.DropProc(Db, nm[^1]); return; }
            var proc = new Proc { Name = nm[^1] };
            int e = t.FindIndex(p, x => x.Is("AS"));
            if (t[p].Op("(")) { int m = TSql.Match(t, p); e = t.FindIndex(m, x => x.Is("AS")); proc.Params = ParamDecls(t.GetRange(p + 1, m - p - 1)); }
            else proc.Params = ParamDecls(t.GetRange(p, e - p));
            proc.Body = t.GetRange(e + 1, t.Count - e - 1);
            eng.SetProc(Db, proc);
            return;
        }
        // SQLite views can't name another catalog: such a view's SELECT is put in where the view is named (Translate)
        if (t[0].Is("CREATE") && what.Is("VIEW") && t.Where((x, i) => i + 1 < t.Count && t[i + 1].Op(".") && eng.Has(x.S) && !x.Is(Db)).Any())
        {
            int a = t.FindIndex(x => x.Is("AS")); eng.SetView(Db, t[a - 1].S, t.GetRange(a + 1, t.Count - a - 1)); return;
        }
        // These statements succeed without creating anything, so for example a CREATE INDEX or
        // CREATE TRIGGER leaves no index or trigger behind, unlike SQL Server.
        if (what.IsAny("FUNCTION", "TRIGGER", "SCHEMA", "DATABASE", "USER", "LOGIN", "ROLE", "STATISTICS", "INDEX", "SYNONYM")) return;
        // Constraints added or toggled by ALTER TABLE are not created, so their checks are not
        // enforced, unlike SQL Server.
        if (t[0].Is("ALTER") && what.Is("TABLE") && t.Any(x => x.IsAny("CONSTRAINT", "CHECK", "NOCHECK"))) return;
        var q = t;
        if (t[0].Is("CREATE") && what.Is("TABLE")) q = TSql.CreateTable(t);
        if (t[0].Is("ALTER") && what.Is("TABLE")) { int a = q.FindIndex(x => x.Is("ADD")); if (a > 0 && !q[a + 1].Is("COLUMN")) { q = new List<Tok>(q); q.Insert(a + 1, new Tok(K.Word, "COLUMN")); q = TSql.CreateTable(q); } }
        NonQuery(q); textCols = null;
    }
}
