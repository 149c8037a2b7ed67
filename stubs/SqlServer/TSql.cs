// Stand-in for Microsoft SQL Server / Sybase ASE: T-SQL tokens, statement parsing, and the rewriting
// of T-SQL text into SQLite text (names, TOP, functions, Sybase *= joins, CREATE TABLE types).
using System.Text;

enum K { Word, Quoted, Str, Num, Var, Op }

class Tok
{
    public K K; public string S;
    public Tok(K k, string s) { K = k; S = s; }
    public bool Is(string w) => K == K.Word && string.Equals(S, w, StringComparison.OrdinalIgnoreCase);
    public bool IsAny(params string[] w) => K == K.Word && w.Any(Is);
    public bool Op(string o) => K == K.Op && S == o;
    public bool Name => K == K.Word || K == K.Quoted;
    public override string ToString() => K switch
    {
        K.Word => S.StartsWith('#') ? "\"" + S + "\"" : S,
        K.Quoted => "\"" + S.Replace("\"", "\"\"") + "\"",
        K.Str => "'" + S.Replace("'", "''") + "'",
        K.Num => S.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? "X'" + S.Substring(2) + "'" : S,
        K.Var => S.ToLowerInvariant(),
        _ => S
    };
}

class Stmt { public char Kind; public List<Tok> T, Cond; public Stmt Then, Else; public List<Stmt> Body; }

static class TSql
{
    public static List<Tok> Lex(string s)
    {
        var r = new List<Tok>(); int i = 0, n = s.Length;
        bool Id(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@';
        while (i < n)
        {
            char c = s[i];
            if (char.IsWhiteSpace(c)) { i++; continue; }
            if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
            if (c == '/' && i + 1 < n && s[i + 1] == '*')
            {
                int d = 0;
                do { if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { d++; i += 2; } else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { d--; i += 2; } else i++; } while (d > 0 && i < n);
                continue;
            }
            if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
            if (c == '\'' || c == '[' || c == '"')
            {
                char end = c == '[' ? ']' : c; var sb = new StringBuilder(); i++;
                while (i < n) { if (s[i] == end) { if (i + 1 < n && s[i + 1] == end) { sb.Append(end); i += 2; continue; } break; } sb.Append(s[i++]); }
                i++;
                r.Add(new Tok(c == '\'' ? K.Str : K.Quoted, sb.ToString()));
                continue;
            }
            if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
            {
                int st = i;
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X')) { i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++; }
                else
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                }
                r.Add(new Tok(K.Num, s.Substring(st, i - st)));
                continue;
            }
            if (Id(c))
            {
                int st = i; i++;
                while (i < n && Id(s[i])) i++;
                r.Add(new Tok(c == '@' ? K.Var : K.Word, s.Substring(st, i - st)));
                continue;
            }
            string two = i + 1 < n ? s.Substring(i, 2) : "";
            if (two is "<=" or ">=" or "<>" or "!=" or "!<" or "!>" or "*=" or "=*" or "||" or "+=") { r.Add(new Tok(K.Op, two)); i += 2; continue; }
            r.Add(new Tok(K.Op, c.ToString())); i++;
        }
        return r;
    }

    // Splits a script into batches at lines holding only GO.
    public static IEnumerable<string> Batches(string script)
    {
        var sb = new StringBuilder();
        foreach (var line in script.Split('\n'))
        {
            // A line such as GO 5 stays in the batch as plain text, whereas sqlcmd would run the
            // batch that many times.
            if (line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase)) { yield return sb.ToString(); sb.Clear(); }
            else sb.Append(line).Append('\n');
        }
        if (sb.ToString().Trim().Length > 0) yield return sb.ToString();
    }

    static readonly HashSet<string> Starts = new(StringComparer.OrdinalIgnoreCase) {
        "SELECT","INSERT","UPDATE","DELETE","DECLARE","SET","IF","ELSE","BEGIN","END","RETURN","EXEC","EXECUTE","USE","CREATE",
        "DROP","ALTER","PRINT","COMMIT","ROLLBACK" };

    public static List<Stmt> Parse(List<Tok> t)
    {
        int p = 0; var r = new List<Stmt>();
        while (p < t.Count) { var s = ParseStmt(t, ref p); if (s != null) r.Add(s); }
        return r;
    }

    static Stmt ParseStmt(List<Tok> t, ref int p)
    {
        while (p < t.Count && t[p].Op(";")) p++;
        if (p >= t.Count) return null;
        var h = t[p]; var next = p + 1 < t.Count ? t[p + 1] : null;
        if (h.Is("IF"))
        {
            p++; var s = new Stmt { Kind = 'i', Cond = Read(t, ref p, null) };
            s.Then = ParseStmt(t, ref p);
            int q = p; while (q < t.Count && t[q].Op(";")) q++;
            if (q < t.Count && t[q].Is("ELSE")) { p = q + 1; s.Else = ParseStmt(t, ref p); }
            return s;
        }
        if (h.Is("BEGIN") && !(next != null && next.IsAny("TRAN", "TRANSACTION", "DISTRIBUTED")))
        {
            p++; var s = new Stmt { Kind = 'b', Body = Block(t, ref p) };
            return s;
        }
        if (h.IsAny("CREATE", "ALTER") && next != null && next.IsAny("PROC", "PROCEDURE", "FUNCTION", "TRIGGER"))
        {
            var s = new Stmt { Kind = 's', T = t.GetRange(p, t.Count - p) }; p = t.Count; return s;
        }
        return new Stmt { Kind = 's', T = Read(t, ref p, h) };
    }

    // Statements up to the END that closes a BEGIN (the END itself is consumed).
    static List<Stmt> Block(List<Tok> t, ref int p)
    {
        var r = new List<Stmt>();
        while (true)
        {
            while (p < t.Count && t[p].Op(";")) p++;
            if (p >= t.Count) break;
            if (t[p].Is("END")) { p++; break; }
            var s = ParseStmt(t, ref p); if (s != null) r.Add(s);
        }
        return r;
    }

    // Reads one plain statement (head given) or an IF condition (head null).
    static List<Tok> Read(List<Tok> t, ref int p, Tok head)
    {
        var r = new List<Tok>(); int depth = 0, cases = 0; bool sel = head != null && head.Is("SELECT"), set = false, values = false;
        if (head != null) r.Add(t[p++]);
        Tok prev = head;
        while (p < t.Count)
        {
            var x = t[p];
            if (depth == 0 && cases == 0)
            {
                if (x.Op(";")) break;
                if (x.K == K.Word && Starts.Contains(x.S) && (head != null || r.Count > 0))
                {
                    bool cont = false;
                    if (x.Is("SELECT")) cont = prev != null && (prev.IsAny("UNION", "ALL", "EXCEPT", "INTERSECT", "AS") || head != null && head.Is("INSERT") && !sel && !values);
                    else if (x.Is("SET")) { cont = head != null && head.Is("UPDATE") && !set; set = true; }
                    else if (x.Is("IF")) cont = prev != null && prev.IsAny("TABLE", "VIEW", "PROCEDURE", "PROC", "INDEX");
                    if (x.Is("SELECT")) sel = true;
                    if (!cont) break;
                }
            }
            if (x.Is("VALUES")) values = true;
            if (x.Op("(")) depth++;
            else if (x.Op(")")) depth--;
            else if (x.Is("CASE")) cases++;
            else if (x.Is("END") && cases > 0) cases--;
            r.Add(x); prev = x; p++;
        }
        return r;
    }

    public static int Match(List<Tok> t, int open)
    {
        int d = 0;
        for (int i = open; i < t.Count; i++) { if (t[i].Op("(")) d++; else if (t[i].Op(")") && --d == 0) return i; }
        return t.Count - 1;
    }

    // Splits at commas outside parentheses.
    public static List<List<Tok>> Commas(List<Tok> t, int from, int to)
    {
        var r = new List<List<Tok>> { new List<Tok>() }; int d = 0;
        for (int i = from; i < to; i++)
        {
            if (t[i].Op("(")) d++; else if (t[i].Op(")")) d--;
            if (d == 0 && t[i].Op(",")) r.Add(new List<Tok>()); else r[^1].Add(t[i]);
        }
        return r;
    }

    public static string Text(IEnumerable<Tok> t) => string.Join(" ", t.Select(x => x.ToString()));

    // A type written as tokens (varchar ( 50 ), decimal(10,2)) read at t[p]; p moves past it.
    public static string ReadType(List<Tok> t, ref int p)
    {
        var sb = new StringBuilder(t[p++].S.ToLowerInvariant());
        if (p < t.Count && t[p].Op("(")) { int e = Match(t, p); sb.Append('(').Append(string.Join(",", t.GetRange(p + 1, e - p - 1).Where(x => !x.Op(",")).Select(x => x.S.ToLowerInvariant()))).Append(')'); p = e + 1; }
        return sb.ToString();
    }

    // ---- Sybase outer joins: FROM a, b WHERE a.x *= b.y  ->  FROM a LEFT JOIN b ON a.x = b.y ----
    public static void OuterJoins(List<Tok> t)
    {
        while (true)
        {
            int k = t.FindIndex(x => x.Op("*=") || x.Op("=*"));
            if (k < 0) return;
            var depth = new int[t.Count + 1]; int d = 0;
            for (int i = 0; i < t.Count; i++) { if (t[i].Op(")")) d--; depth[i] = d; if (t[i].Op("(")) d++; }
            int w = -1, lvl = 0;
            for (int i = k; i >= 0; i--) { if (t[i].Op(")")) lvl++; else if (t[i].Op("(") && lvl > 0) lvl--; else if (lvl == 0 && t[i].Is("WHERE")) { w = i; break; } }
            if (w < 0) { t[k] = new Tok(K.Op, "="); continue; }
            int wd = depth[w], f = -1;
            for (int i = w - 1; i >= 0; i--) if (depth[i] == wd && t[i].Is("FROM")) { f = i; break; }
            int e = w + 1;
            while (e < t.Count && depth[e] >= wd && !(depth[e] == wd && (t[e].IsAny("GROUP", "ORDER", "HAVING", "UNION", "EXCEPT", "INTERSECT") || t[e].Op(";")))) e++;
            var conj = new List<List<Tok>>(); SplitAnd(t.GetRange(w + 1, e - w - 1), conj);
            var refs = Commas(t, f + 1, w);
            string Key(List<Tok> r) => r[^1].S;
            var on = new Dictionary<string, List<List<Tok>>>(StringComparer.OrdinalIgnoreCase);
            var rest = new List<List<Tok>>();
            foreach (var c in conj)
            {
                int q = TopIndex(c, x => x.Op("*=") || x.Op("=*"));
                if (q < 0) { rest.Add(c); continue; }
                var l = c.GetRange(0, q); var r = c.GetRange(q + 1, c.Count - q - 1);
                if (c[q].S == "=*") (l, r) = (r, l);
                string inner = Quals(r).LastOrDefault() ?? "";
                if (!on.ContainsKey(inner)) on[inner] = new List<List<Tok>>();
                on[inner].Add(l.Append(new Tok(K.Op, "=")).Concat(r).ToList());
            }
            var keep = new List<List<Tok>>();
            foreach (var c in rest)
            {
                var qs = Quals(c).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
                if (qs.Count == 1 && on.ContainsKey(qs[0])) on[qs[0]].Add(c); else keep.Add(c);
            }
            var nt = new List<Tok>();
            foreach (var r in refs.Where(r => !on.ContainsKey(Key(r)))) { if (nt.Count > 0) nt.Add(new Tok(K.Op, ",")); nt.AddRange(r); }
            foreach (var r in refs.Where(r => on.ContainsKey(Key(r))))
            {
                nt.Add(new Tok(K.Word, "LEFT")); nt.Add(new Tok(K.Word, "JOIN")); nt.AddRange(r); nt.Add(new Tok(K.Word, "ON"));
                nt.AddRange(Conjoin(on[Key(r)]));
            }
            if (keep.Count > 0) { nt.Add(new Tok(K.Word, "WHERE")); nt.AddRange(Conjoin(keep)); }
            t.RemoveRange(f + 1, e - f - 1); t.InsertRange(f + 1, nt);
        }
    }

    static List<Tok> Conjoin(List<List<Tok>> cs)
    {
        var r = new List<Tok>();
        foreach (var c in cs) { if (r.Count > 0) r.Add(new Tok(K.Word, "AND")); r.Add(new Tok(K.Op, "(")); r.AddRange(c); r.Add(new Tok(K.Op, ")")); }
        return r;
    }

    static int TopIndex(List<Tok> c, Func<Tok, bool> f)
    {
        int d = 0;
        for (int i = 0; i < c.Count; i++) { if (c[i].Op("(")) d++; else if (c[i].Op(")")) d--; else if (d == 0 && f(c[i])) return i; }
        return -1;
    }

    static void SplitAnd(List<Tok> c, List<List<Tok>> outList)
    {
        while (c.Count > 1 && c[0].Op("(") && Match(c, 0) == c.Count - 1) c = c.GetRange(1, c.Count - 2);
        if (TopIndex(c, x => x.Is("OR")) >= 0) { outList.Add(c); return; }
        int d = 0, st = 0; bool between = false; var parts = new List<List<Tok>>();
        for (int i = 0; i < c.Count; i++)
        {
            if (c[i].Op("(")) d++; else if (c[i].Op(")")) d--;
            else if (d == 0 && c[i].Is("BETWEEN")) between = true;
            else if (d == 0 && c[i].Is("AND")) { if (between) between = false; else { parts.Add(c.GetRange(st, i - st)); st = i + 1; } }
        }
        parts.Add(c.GetRange(st, c.Count - st));
        if (parts.Count == 1) { outList.Add(c); return; }
        foreach (var p in parts) SplitAnd(p, outList);
    }

    // Table qualifiers of column references (x in x.col; t in db.t.col).
    static IEnumerable<string> Quals(List<Tok> c)
    {
        for (int i = 0; i + 2 < c.Count; i++)
            if (c[i].Name && c[i + 1].Op(".") && c[i + 2].Name && !(i + 3 < c.Count && c[i + 3].Op("."))) yield return c[i].S;
    }

    // ---- CREATE TABLE: T-SQL column types and options into SQLite's ----
    public static List<Tok> CreateTable(List<Tok> t)
    {
        var r = new List<Tok>(); bool ident = t.Any(x => x.Is("IDENTITY"));
        for (int i = 0; i < t.Count; i++)
        {
            var x = t[i];
            if (x.Is("TABLE") && i + 1 < t.Count && t[i + 1].S.StartsWith('#')) { r.Add(new Tok(K.Word, "TEMP")); r.Add(x); continue; }
            // CLUSTERED, NONCLUSTERED, ROWGUIDCOL, SPARSE, NOT FOR REPLICATION, ON PRIMARY and
            // WITH (...) options are dropped without effect, where SQL Server would honour or
            // check each of them.
            if (x.IsAny("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "SPARSE")) continue;
            if (x.Is("NOT") && i + 2 < t.Count && t[i + 1].Is("FOR") && t[i + 2].Is("REPLICATION")) { i += 2; continue; }
            if ((x.Is("ON") || x.Is("TEXTIMAGE_ON")) && i + 1 < t.Count && t[i + 1].Name && t[i + 1].S.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase)) { i++; continue; }
            if (x.Is("WITH") && i + 1 < t.Count && t[i + 1].Op("(")) { i = Match(t, i + 1); continue; }
            // Every declared collation, case-sensitive ones included, is swapped for the single
            // TSQL collation, whereas SQL Server compares each column by the collation named on
            // it.
            if (x.Is("COLLATE")) { r.Add(x); r.Add(new Tok(K.Word, "TSQL")); i++; continue; }
            if (x.Is("IDENTITY"))
            {
                // The IDENTITY(seed, increment) arguments are skipped and the column becomes
                // SQLite's integer primary key with AUTOINCREMENT. Numbering therefore starts at 1
                // and steps by 1, whereas SQL Server starts at the seed and adds the increment,
                // and does not make the column a key.
                if (i + 1 < t.Count && t[i + 1].Op("(")) i = Match(t, i + 1);
                r[^1] = new Tok(K.Op, "integer");
                r.Add(new Tok(K.Word, "PRIMARY")); r.Add(new Tok(K.Word, "KEY")); r.Add(new Tok(K.Word, "AUTOINCREMENT"));
                continue;
            }
            // When the table has an IDENTITY column, a separate PRIMARY KEY and its column list
            // are dropped. A key on other columns, which SQL Server would enforce, is therefore
            // not enforced here.
            if (ident && x.Is("PRIMARY") && i + 1 < t.Count && t[i + 1].Is("KEY"))
            {
                if (r.Count >= 2 && r[^2].Is("CONSTRAINT")) r.RemoveRange(r.Count - 2, 2);
                i++; while (i + 1 < t.Count && t[i + 1].IsAny("CLUSTERED", "NONCLUSTERED")) i++;
                if (i + 1 < t.Count && t[i + 1].Op("(")) { i = Match(t, i + 1); if (r.Count > 0 && r[^1].Op(",")) r.RemoveAt(r.Count - 1); }
                continue;
            }
            if (x.IsAny("GETDATE", "GETUTCDATE", "SYSDATETIME") && i + 2 < t.Count && t[i + 1].Op("("))
            {
                // The default becomes SQLite local-time text with whole seconds, while GETDATE
                // gives a datetime with milliseconds. GETUTCDATE also gets local time here, though
                // SQL Server returns UTC.
                r.AddRange(Lex("datetime('now','localtime')")); i += 2; continue;
            }
            if (x.Name && IsType(x.S) && r.Count >= 2 && r[^1].Name && (r[^2].Op("(") || r[^2].Op(",")))
            {
                int p = i; string ty = ReadType(t, ref p); i = p - 1;
                string b = ty.Split('(')[0];
                if (ty.EndsWith("(max)")) ty = b;
                if (b is "decimal" or "numeric") ty = ty.Contains('(') ? b + "_" + ty.Split('(')[1].TrimEnd(')').Replace(",", "_") : b + "_18_0";
                else if (b == "money") ty = "decimal_19_4"; else if (b == "smallmoney") ty = "decimal_10_4";
                else if (b is "datetime" or "smalldatetime" or "date" or "datetime2" or "time") ty = b + "_text"; // text affinity: '20160210' stays a date
                // Decimal and money columns are thus held as doubles, losing the exactness SQL
                // Server keeps beyond about 15 significant digits.
                if (ty.StartsWith("decimal") || ty.StartsWith("numeric")) ty += "_real"; // real affinity: 3.00 stays 3.0, so SUM(x)/2 keeps its fraction
                // SQLite does not enforce the length in a type name, so a value longer than
                // varchar(50) is stored whole instead of raising SQL Server's truncation error.
                r.Add(new Tok(K.Op, ty));
                bool text = b.Contains("char") || b.Contains("text") || b == "sysname" || b == "uniqueidentifier";
                if (text && !(i + 1 < t.Count && t[i + 1].Is("COLLATE"))) { r.Add(new Tok(K.Word, "COLLATE")); r.Add(new Tok(K.Word, "TSQL")); }
                continue;
            }
            r.Add(x);
        }
        return r;
    }

    static readonly HashSet<string> Types = new(StringComparer.OrdinalIgnoreCase) {
        "int","bigint","smallint","tinyint","bit","decimal","numeric","money","smallmoney","float","real","datetime","smalldatetime","date","datetime2",
        "time","datetimeoffset","char","varchar","nchar","nvarchar","text","ntext","binary","varbinary","image","uniqueidentifier","sysname","xml","timestamp","rowversion" };
    public static bool IsType(string s) => Types.Contains(s);
}
