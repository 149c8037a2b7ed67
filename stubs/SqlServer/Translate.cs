// Stand-in for Microsoft SQL Server / Sybase ASE: running translated statements on SQLite, typing the
// result columns, and the T-SQL functions (GETDATE, DATEADD, CONVERT, ...) registered in SQLite.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

partial class Session
{
    string Translate(List<Tok> src, out Dictionary<int, string> hints, out HashSet<string> vars, HashSet<string> cats)
    {
        var t = new List<Tok>(src);
        for (int i = 1; i < t.Count; i++)
            if (t[i - 1].IsAny("FROM", "JOIN") && t[i].Name && eng.FindView(Db, t[i].S) is List<Tok> v)
            { t.RemoveAt(i); t.InsertRange(i, v.Prepend(new Tok(K.Op, "(")).Append(new Tok(K.Op, ")"))); }
        for (int i = 0; i < t.Count; i++)
        {
            if (t[i].Name && t[i].S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < t.Count && t[i + 1].Op(".")) { t.RemoveRange(i, 2); i--; }
            else if (t[i].Op(".") && i + 1 < t.Count && t[i + 1].Op(".")) { t.RemoveAt(i); i--; }
        }
        for (int i = 0; i + 2 < t.Count; i++)
            if (t[i].Name && t[i + 1].Op(".") && t[i + 2].Name && (i == 0 || !t[i - 1].Op(".")) && eng.Has(t[i].S))
            {
                if (t[i].S.Equals(Db, StringComparison.OrdinalIgnoreCase)) { t.RemoveRange(i, 2); i--; }
                else { cats.Add(t[i].S); t[i] = new Tok(K.Quoted, t[i].S); }
            }
        if (t.Any(x => x.Op("*=") || x.Op("=*"))) TSql.OuterJoins(t);
        for (int i = 0; i < t.Count; i++)
        {
            if (!(t[i].IsAny("CAST", "TRY_CAST", "CONVERT", "TRY_CONVERT") && i + 1 < t.Count && t[i + 1].Op("("))) continue;
            int m = TSql.Match(t, i + 1);
            if (t[i].S.EndsWith("CAST", StringComparison.OrdinalIgnoreCase))
            {
                int a = -1, d = 0;
                for (int j = i + 1; j < m; j++) { if (t[j].Op("(")) d++; else if (t[j].Op(")")) d--; else if (d == 1 && t[j].Is("AS")) a = j; }
                int p = a + 1; string ty = TSql.ReadType(t, ref p);
                var r = new List<Tok> { new(K.Word, "T_CONVERT"), new(K.Op, "("), new(K.Str, ty), new(K.Op, ",") };
                r.AddRange(t.GetRange(i + 2, a - i - 2)); r.Add(new Tok(K.Op, ")"));
                t.RemoveRange(i, m - i + 1); t.InsertRange(i, r);
            }
            else
            {
                int p = i + 2; string ty = TSql.ReadType(t, ref p);
                t.RemoveRange(i, p - i); t.InsertRange(i, new List<Tok> { new(K.Word, "T_CONVERT"), new(K.Op, "("), new(K.Str, ty) });
            }
        }
        hints = Hints(t);
        var vs = vars = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        var sb = new StringBuilder(); var limits = new List<(int depth, string lim)>(); int depth = 0;
        void Emit(string s) => sb.Append(s).Append(' ');
        void Flush(int d) { foreach (var l in limits.Where(l => l.depth == d).ToList()) { Emit("LIMIT " + l.lim); limits.Remove(l); } }
        string Piece(int from, int to) { var p = t.GetRange(from, to - from); foreach (var v in p.Where(v => v.K == K.Var)) vs.Add(v.S); return TSql.Text(p); }
        bool IsStr(Tok x) => x != null && (x.K == K.Str || x.K == K.Var && sc.Vars.TryGetValue(x.S, out var v) && (v.Value is string || Col.Of(v.Type).Kind == 's')
            || x.Name && TextColumns().Contains(x.S));
        for (int i = 0; i < t.Count; i++)
        {
            var x = t[i]; var nx = i + 1 < t.Count ? t[i + 1] : null; var pv = i > 0 ? t[i - 1] : null;
            if (x.Op("(")) { depth++; Emit("("); continue; }
            if (x.Op(")")) { Flush(depth); depth--; Emit(")"); continue; }
            if (x.Is("SELECT"))
            {
                Emit("SELECT"); int j = i + 1;
                if (j < t.Count && t[j].IsAny("DISTINCT", "ALL")) Emit(t[j++].S);
                if (j < t.Count && t[j].Is("TOP"))
                {
                    int k; string lim;
                    if (t[j + 1].Op("(")) { k = TSql.Match(t, j + 1); lim = Piece(j + 2, k); } else { k = j + 1; lim = Piece(k, k + 1); }
                    limits.Add((depth, lim));
                    j = k + 1;
                }
                i = j - 1; continue;
            }
            if (x.Is("OFFSET") && t.FindIndex(i, y => y.IsAny("ROWS", "ROW")) is int rw && rw > i)
            {
                string off = Piece(i + 1, rw), lim = "-1"; i = rw;
                if (i + 2 < t.Count && t[i + 1].Is("FETCH")) { int e = t.FindIndex(i + 3, y => y.IsAny("ROWS", "ROW")); lim = Piece(i + 3, e); i = e + (e + 1 < t.Count && t[e + 1].Is("ONLY") ? 1 : 0); }
                Emit($"LIMIT {lim} OFFSET {off}"); continue;
            }
            if (x.K == K.Word && nx != null && nx.Op("("))
            {
                switch (x.S.ToUpperInvariant())
                {
                    case "ISNULL": Emit("IFNULL"); continue;
                    case "LEFT": Emit("T_LEFT"); continue;
                    case "RIGHT": Emit("T_RIGHT"); continue;
                    case "COUNT_BIG": Emit("COUNT"); continue;
                    case "SCOPE_IDENTITY": case "IDENT_CURRENT":
                        Emit(identity == null ? "NULL" : Convert.ToString(identity, CultureInfo.InvariantCulture)); i = TSql.Match(t, i + 1); continue;
                    case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                        Emit(x.S); Emit("("); Emit(new Tok(K.Str, t[i + 2].S).ToString()); i += 2; continue;
                }
            }
            if (x.Is("CURRENT_TIMESTAMP")) { Emit("GETDATE()"); continue; }
            if (x.K == K.Var && x.S.StartsWith("@@"))
            {
                // @@ERROR always gives 0 and @@SPID always gives 51 here. In SQL Server, @@ERROR
                // is the error number of the last statement (0 only after success), and @@SPID is
                // the id of the current session.
                Emit(x.S.ToUpperInvariant() switch
                {
                    "@@ROWCOUNT" => rowCount.ToString(), "@@TRANCOUNT" => TranCount.ToString(), "@@ERROR" => "0", "@@SPID" => "51",
                    "@@IDENTITY" => identity == null ? "NULL" : Convert.ToString(identity, CultureInfo.InvariantCulture),
                    "@@VERSION" => "'Microsoft SQL Server 2012 - 11.0.3100 (SQLite stand-in)'", "@@SERVERNAME" => "'SQLSTANDIN'",
                    _ => "NULL"
                });
                continue;
            }
            if ((x.K == K.Str || x.K == K.Var && sc.Vars.TryGetValue(x.S, out var xv) && xv.Value is string) && DateCompared(t, i))
            {
                if (x.K == K.Var) vars.Add(x.S);
                Emit("T_CONVERT('datetime',"); Emit(x.ToString()); Emit(")"); continue;
            }
            if (x.K == K.Var) vars.Add(x.S);
            if (x.Op("+") && pv?.K != K.Num && nx?.K != K.Num && (StrAt(t, i - 1, true, IsStr) || StrAt(t, i + 1, false, IsStr))) { Emit("||"); continue; }
            if (x.Is("INSERT") && nx != null && !nx.Is("INTO")) { Emit("INSERT INTO"); continue; }
            if (x.Is("DELETE") && nx != null && !nx.Is("FROM")) { Emit("DELETE FROM"); continue; }
            Emit(x.ToString());
        }
        Flush(0);
        return sb.ToString();
    }

    // Whether the operand of + ending (back) or starting at t[j] is a string: a literal, string variable or text
    // column, a string function, CONVERT to a character type, or a CASE with a string branch.
    static readonly HashSet<string> StrFuncs = new(StringComparer.OrdinalIgnoreCase) {
        "SUBSTRING","SUBSTR","LTRIM","RTRIM","TRIM","UPPER","LOWER","REPLACE","LEFT","RIGHT","T_LEFT","T_RIGHT","SPACE","REPLICATE","DATENAME","STR","CHAR","NCHAR" };
    static bool StrAt(List<Tok> t, int j, bool back, Func<Tok, bool> isStr)
    {
        if (j < 0 || j >= t.Count) return false;
        var x = t[j];
        if (isStr(x)) return true;
        bool Fn(int f)
        {
            if (f < 0 || t[f].K != K.Word) return false;
            if (StrFuncs.Contains(t[f].S)) return true;
            if (t[f].Is("T_CONVERT")) return t[f + 2].K == K.Str && Col.Of(t[f + 2].S).Kind == 's';
            if (t[f].IsAny("ISNULL", "IFNULL", "COALESCE")) return StrAt(t, f + 2, false, isStr);
            return false;
        }
        bool Case(int from, int to) { for (int k = from; k < to; k++) if (t[k].IsAny("THEN", "ELSE") && StrAt(t, k + 1, false, isStr)) return true; return false; }
        if (back && x.Op(")")) { int d = 0, k = j; for (; k >= 0; k--) { if (t[k].Op(")")) d++; else if (t[k].Op("(") && --d == 0) break; } return k > 0 && (Fn(k - 1) || StrAt(t, k + 1, false, isStr)); }
        if (back && x.Is("END")) { int d = 0, k = j; for (; k >= 0; k--) { if (t[k].Is("END")) d++; else if (t[k].Is("CASE") && --d == 0) break; } return k >= 0 && Case(k, j); }
        if (!back && x.Op("(")) return StrAt(t, j + 1, false, isStr);
        if (!back && x.K == K.Word && j + 1 < t.Count && t[j + 1].Op("(")) return Fn(j);
        if (!back && x.Is("CASE")) { int d = 0, k = j; for (; k < t.Count; k++) { if (t[k].Is("CASE")) d++; else if (t[k].Is("END") && --d == 0) break; } return Case(j, k); }
        if (!back && x.Name && j + 2 < t.Count && t[j + 1].Op(".")) return StrAt(t, j + 2, false, isStr);
        return false;
    }

    // Types of the first SELECT's items written as CAST/CONVERT (T_CONVERT('type', ...)), also through a CASE whose
    // THEN gives one, or through an alias of such an item in a derived table (EF's [Project1].[C1]).
    static Dictionary<int, string> Hints(List<Tok> t)
    {
        var h = new Dictionary<int, string>(); var byAlias = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        List<List<Tok>> first = null;
        for (int s = 0; s < t.Count; s++)
        {
            if (!t[s].Is("SELECT")) continue;
            int i = s + 1; if (i < t.Count && t[i].IsAny("DISTINCT", "ALL")) i++;
            if (i < t.Count && t[i].Is("TOP")) i = t[i + 1].Op("(") ? TSql.Match(t, i + 1) + 1 : i + 2;
            int e = i, d = 0;
            while (e < t.Count && !(d == 0 && (t[e].IsAny("FROM", "WHERE", "UNION", "ORDER", "GROUP", "INTO") || t[e].Op(")")))) { if (t[e].Op("(")) d++; else if (t[e].Op(")")) d--; e++; }
            var items = TSql.Commas(t, i, e);
            first ??= items;
            foreach (var it in items) if (it.Count > 2 && it[^2].Is("AS") && ItemType(it) is string ty) byAlias[it[^1].S] = ty;
        }
        for (int k = 0; first != null && k < first.Count; k++)
        {
            var it = first[k]; var ty = ItemType(it);
            var src = it.Count > 2 && it[^2].Is("AS") ? it[^3] : it.Count > 0 ? it[^1] : null;
            if (ty == null && src != null && src.Name && byAlias.TryGetValue(src.S, out var at)) ty = at;
            if (ty != null) h[k] = ty;
        }
        return h;
    }

    static string ItemType(List<Tok> it)
    {
        if (it.Count > 3 && it[0].Is("T_CONVERT") && it[2].K == K.Str) return it[2].S;
        if (it.Count > 0 && it[0].Is("CASE"))
            for (int j = 1; j + 3 < it.Count; j++) if (it[j].Is("THEN") && it[j + 1].Is("T_CONVERT") && it[j + 3].K == K.Str) return it[j + 3].S;
        return null;
    }

    // Whether t[i] (a string) is compared with, or assigned to, a date column, or is ISNULL(dateCol, t[i])'s fallback:
    // SQL Server converts it to datetime there.
    bool DateCompared(List<Tok> t, int i)
    {
        TextColumns();
        bool Cmp(int j) => j >= 0 && j < t.Count && t[j].K == K.Op && t[j].S is "=" or "<" or ">" or "<=" or ">=" or "<>" or "!=";
        bool DateCol(int j) => j >= 0 && j < t.Count && t[j].Name && dateCols.Contains(t[j].S);
        return Cmp(i - 1) && DateCol(i - 2) || Cmp(i + 1) && DateCol(i + 3 < t.Count && t[i + 3].Op(".") ? i + 4 : i + 2)
            || i >= 1 && t[i - 1].Is("BETWEEN") && DateCol(i - 2) || i >= 3 && t[i - 1].Is("AND") && t[i - 3].Is("BETWEEN") && DateCol(i - 4)
            || InsertedInto(t, i) is string c && dateCols.Contains(c)
            || t[i - 1].Op(",") && DateCol(i - 2) && (t[i - 3].Op(".") ? i - 4 : i - 2) is int a && a >= 2 && t[a - 1].Op("(") && t[a - 2].IsAny("ISNULL", "COALESCE");
    }

    // The column that t[i], a whole item of INSERT ... (cols) VALUES (...), (...), goes into.
    static string InsertedInto(List<Tok> t, int i)
    {
        if (!t[0].Is("INSERT") || !(t[i - 1].Op("(") || t[i - 1].Op(",")) || i + 1 >= t.Count || !(t[i + 1].Op(")") || t[i + 1].Op(","))) return null;
        int open = i - 1, k = 0;
        for (int d = 0; open >= 0; open--) { if (t[open].Op(")")) d++; else if (t[open].Op("(") && d-- == 0) break; else if (d == 0 && t[open].Op(",")) k++; }
        if (open < 2 || !(t[open - 1].Is("VALUES") || t[open - 1].Op(",") && t[open - 2].Op(")"))) return null;
        int c0 = t.FindIndex(x => x.Op("("));
        if (c0 >= open) return null;
        var cols = TSql.Commas(t, c0 + 1, TSql.Match(t, c0));
        return k < cols.Count && cols[k].Count > 0 ? cols[k][^1].S : null;
    }

    // Names of the current catalog's text columns, so that col + col is taken as concatenation (and of its date columns).
    HashSet<string> textCols, dateCols;
    HashSet<string> TextColumns()
    {
        if (textCols != null) return textCols;
        textCols = new HashSet<string>(StringComparer.OrdinalIgnoreCase); dateCols = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        using var c = conn.CreateCommand();
        c.CommandText = "SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table','view')";
        using var r = c.ExecuteReader();
        while (r.Read()) if (Col.Of(r.GetString(1)).Kind == 's' && r.GetString(1) != "") textCols.Add(r.GetString(0)); else if (Col.Of(r.GetString(1)).Kind == 't') dateCols.Add(r.GetString(0));
        return textCols;
    }

    SqliteCommand Prepare(List<Tok> t, out Dictionary<int, string> hints)
    {
        var cats = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        string sql = Translate(t, out hints, out var vars, cats);
        foreach (var c in cats.Where(c => !attached.Contains(c)))
        {
            using var a = conn.CreateCommand(); a.CommandText = $"ATTACH DATABASE @f AS \"{c}\""; a.Parameters.AddWithValue("@f", eng.PathOf(c));
            a.ExecuteNonQuery(); attached.Add(c);
        }
        var cmd = conn.CreateCommand(); cmd.CommandText = sql;
        foreach (var v in vars)
        {
            if (!sc.Vars.TryGetValue(v, out var val)) throw new TsqlError(137, $"Must declare the scalar variable \"{v}\".");
            cmd.Parameters.AddWithValue(v.ToLowerInvariant(), ToSqlite(val.Value));
        }
        return cmd;
    }

    int NonQuery(List<Tok> t) { using var cmd = Prepare(t, out _); return cmd.ExecuteNonQuery(); }

    object Scalar(string sql) { using var c = conn.CreateCommand(); c.CommandText = sql; return c.ExecuteScalar(); }

    static readonly Regex DateLike = new(@"^\d{4}-\d\d-\d\d( \d\d:\d\d(:\d\d(\.\d+)?)?)?$");

    (List<Col>, List<object[]>) Query(List<Tok> t, out Dictionary<int, string> hints)
    {
        using var cmd = Prepare(t, out hints);
        using var r = cmd.ExecuteReader();
        int n = r.FieldCount; var decl = new string[n]; var rows = new List<object[]>();
        while (r.Read())
        {
            if (rows.Count == 0) for (int i = 0; i < n; i++) decl[i] = r.GetDataTypeName(i);
            var v = new object[n]; r.GetValues(v); rows.Add(v);
        }
        if (rows.Count == 0) for (int i = 0; i < n; i++) try { decl[i] = r.GetDataTypeName(i); } catch { }
        var cols = new List<Col>();
        for (int i = 0; i < n; i++)
        {
            Col c;
            if (hints.TryGetValue(i, out var h)) c = Col.Of(h);
            else if (decl[i] != null && decl[i] is not ("INTEGER" or "REAL" or "TEXT" or "BLOB")) c = Col.Of(decl[i]);
            else
            {
                var vals = rows.Select(x => x[i]).Where(x => x is not DBNull).ToList();
                c = Col.Of(vals.Count == 0 ? "nvarchar"
                    : vals.All(x => x is long l && l >= int.MinValue && l <= int.MaxValue) ? "int"
                    : vals.All(x => x is long) ? "bigint"
                    : vals.All(x => x is long || x is double) ? "float"
                    : vals.All(x => x is byte[]) ? "varbinary"
                    : vals.All(x => x is string s && DateLike.IsMatch(s)) ? "datetime" : "nvarchar");
            }
            c.Name = r.GetName(i);
            foreach (var row in rows) row[i] = ToCol(c, row[i]);
            if (c.Kind == 's') c.Plp = rows.Any(x => x[i] is string s && s.Length > 4000);
            if (c.Kind == 'x') c.Plp = rows.Any(x => x[i] is byte[] b && b.Length > 8000);
            cols.Add(c);
        }
        return (cols, rows);
    }

    // ---- values ----
    public static string D(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

    public static DateTime? ParseDate(object v)
    {
        if (v == null || v is DBNull) return null;
        if (v is DateTime d) return d;
        if (v is string e && e.Trim() == "") return new DateTime(1900, 1, 1); // as SQL Server converts ''
        if (v is string s && DateTime.TryParse(s.Trim(), CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out var r)) return r;
        if (v is string s2 && DateTime.TryParseExact(s2.Trim(), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out r)) return r;
        if (v is long or double) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v));
        throw new TsqlError(241, "Conversion failed when converting date and/or time from character string.");
    }

    static object ToSqlite(object v) => v switch
    {
        null => DBNull.Value, DateTime d => D(d), bool b => b ? 1L : 0L, decimal m => (double)m,
        int or short or byte or sbyte or ushort or uint => Convert.ToInt64(v), Guid g => g.ToString(), _ => v
    };

    public static object ToCol(Col c, object v)
    {
        if (v == null || v is DBNull) return null;
        var inv = CultureInfo.InvariantCulture;
        try
        {
            switch (c.Kind)
            {
                // A string such as '1.5' becomes 1 here, because it goes through decimal.Parse and
                // is then truncated. SQL Server fails when converting a character string with a
                // decimal point to int.
                case 'i': return v is string s ? (long)decimal.Parse(s.Trim(), NumberStyles.Float, inv) : v is double f ? (long)Math.Truncate(f) : v is bool b ? (b ? 1L : 0L) : Convert.ToInt64(v, inv);
                case 'b': return v is string s2 ? (s2.Trim() is "1" || s2.Trim().Equals("true", StringComparison.OrdinalIgnoreCase)) : v is bool b2 ? b2 : Convert.ToDouble(v, inv) != 0;
                case 'f': return v is string s3 ? double.Parse(s3.Trim(), NumberStyles.Float, inv) : Convert.ToDouble(v, inv);
                case 'd': return v is string s4 ? decimal.Parse(s4.Trim(), NumberStyles.Float, inv) : v is double f2 ? (decimal)f2 : Convert.ToDecimal(v, inv);
                case 't': return ParseDate(v);
                case 'x': return v is byte[] ? v : Encoding.UTF8.GetBytes(Convert.ToString(v, inv));
                default: return v is DateTime d ? D(d) : v is bool b3 ? (b3 ? "1" : "0") : v is double f3 ? f3.ToString("R", inv) : v is byte[] by ? Encoding.UTF8.GetString(by) : Convert.ToString(v, inv);
            }
        }
        catch (FormatException) { throw new TsqlError(245, $"Conversion failed when converting the value '{v}' to data type {c.Kind}."); }
    }

    public static object Coerce(string type, object v)
    {
        if (type == null) return v is DBNull ? null : v;
        var c = Col.Of(type); var r = ToCol(c, v);
        if (r is string s && type.Contains('(') && int.TryParse(type.Split('(')[1].TrimEnd(')'), out int n) && s.Length > n) r = s.Substring(0, n);
        return r;
    }
}

static class Funcs
{
    static DateTime? Dt(object o) => Session.ParseDate(o);
    static string S(object o) => o == null || o is DBNull ? null : Convert.ToString(o, CultureInfo.InvariantCulture);

    static string Part(object p) => (S(p) ?? "").ToLowerInvariant() switch
    {
        "year" or "yy" or "yyyy" => "y", "quarter" or "qq" or "q" => "q", "month" or "mm" or "m" => "m", "dayofyear" or "dy" or "y" => "dy",
        "day" or "dd" or "d" => "d", "week" or "wk" or "ww" => "wk", "weekday" or "dw" => "dw", "hour" or "hh" => "h", "minute" or "mi" or "n" => "mi",
        "second" or "ss" or "s" => "s", "millisecond" or "ms" => "ms", var x => x
    };

    static object DateAdd(object p, object n, object d)
    {
        var t = Dt(d); if (t == null || n is DBNull) return null; var k = Convert.ToDouble(n); var x = t.Value; int i = (int)k;
        return Session.D(Part(p) switch
        {
            "y" => x.AddYears(i), "q" => x.AddMonths(3 * i), "m" => x.AddMonths(i), "d" or "dy" or "dw" => x.AddDays(i), "wk" => x.AddDays(7 * i),
            "h" => x.AddHours(i), "mi" => x.AddMinutes(i), "s" => x.AddSeconds(i), "ms" => x.AddMilliseconds(k), _ => throw new TsqlError(155, "Invalid DATEADD part")
        });
    }

    static object DateDiff(object p, object a, object b)
    {
        var s = Dt(a); var e = Dt(b); if (s == null || e == null) return null; var x = s.Value; var y = e.Value;
        return Part(p) switch
        {
            "y" => y.Year - x.Year, "q" => (y.Year - x.Year) * 4 + (y.Month - 1) / 3 - (x.Month - 1) / 3, "m" => (y.Year - x.Year) * 12 + y.Month - x.Month,
            "d" or "dy" or "dw" => (long)(y.Date - x.Date).TotalDays, "wk" => (long)((y.Date.AddDays(-(int)y.DayOfWeek) - x.Date.AddDays(-(int)x.DayOfWeek)).TotalDays / 7),
            "h" => (long)(Trunc(y, TimeSpan.TicksPerHour) - Trunc(x, TimeSpan.TicksPerHour)).TotalHours,
            "mi" => (long)(Trunc(y, TimeSpan.TicksPerMinute) - Trunc(x, TimeSpan.TicksPerMinute)).TotalMinutes,
            "s" => (long)(Trunc(y, TimeSpan.TicksPerSecond) - Trunc(x, TimeSpan.TicksPerSecond)).TotalSeconds,
            "ms" => (long)(y - x).TotalMilliseconds, _ => throw new TsqlError(155, "Invalid DATEDIFF part")
        };
    }
    static DateTime Trunc(DateTime d, long unit) => new DateTime(d.Ticks / unit * unit);

    static object DatePart(object p, object d)
    {
        var t = Dt(d); if (t == null) return null; var x = t.Value;
        // An unrecognised date part gives 0 here, while SQL Server rejects it with an error.
        // DATEADD and DATEDIFF in this stub do throw for it.
        return Part(p) switch
        {
            "y" => x.Year, "q" => (x.Month - 1) / 3 + 1, "m" => x.Month, "dy" => x.DayOfYear, "d" => x.Day, "dw" => (int)x.DayOfWeek + 1,
            "wk" => CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(x, CalendarWeekRule.FirstDay, DayOfWeek.Sunday), "h" => x.Hour, "mi" => x.Minute,
            "s" => x.Second, "ms" => x.Millisecond, _ => 0
        };
    }

    // CONVERT(type, value[, style]) with the date styles the code uses.
    static object Convert3(object type, object v, object style)
    {
        if (v == null || v is DBNull) return null;
        string ty = S(type).ToLowerInvariant(); var c = Col.Of(ty);
        if (c.Kind == 's' && style is long st && Session.ParseDate(v is string sv && !Regex.IsMatch(sv, "[-/: ]") ? null : v) is DateTime d)
        {
            // A style missing from this table, such as 104, falls back to the mon d yyyy h:mmAM
            // form. SQL Server gives each valid style its own format, so 104 there yields
            // dd.mm.yyyy.
            string f = st switch
            {
                1 => "MM/dd/yy", 101 => "MM/dd/yyyy", 3 => "dd/MM/yy", 103 => "dd/MM/yyyy", 10 => "MM-dd-yy", 110 => "MM-dd-yyyy", 12 => "yyMMdd", 112 => "yyyyMMdd",
                108 => "HH:mm:ss", 120 => "yyyy-MM-dd HH:mm:ss", 121 => "yyyy-MM-dd HH:mm:ss.fff", 23 => "yyyy-MM-dd", 111 => "yyyy/MM/dd", _ => "MMM d yyyy h:mmtt"
            };
            v = d.ToString(f, CultureInfo.InvariantCulture);
        }
        if (c.Kind == 't') { var d2 = Session.ParseDate(v); return d2 == null ? null : Session.D(ty == "date" ? d2.Value.Date : d2.Value); }
        if (c.Kind == 'd') return Math.Round(Convert.ToDouble(Session.ToCol(c, v)), c.Scale);
        var r = Session.Coerce(ty.StartsWith("varchar") || ty.StartsWith("nvarchar") || ty.StartsWith("char") || ty.StartsWith("nchar") ? (ty.Contains('(') ? ty : ty + "(30)") : ty, v);
        return r switch { bool b => b ? 1L : 0L, DateTime dt => Session.D(dt), decimal m => (double)m, _ => r };
    }

    public static void Register(SqliteConnection c)
    {
        c.CreateCollation("TSQL", (a, b) => string.Compare(a.TrimEnd(), b.TrimEnd(), StringComparison.OrdinalIgnoreCase));
        // GETDATE, SYSDATETIME and GETUTCDATE return text with millisecond precision here, not
        // date values. SQL Server returns datetime for GETDATE and GETUTCDATE, and datetime2(7),
        // with finer precision, for SYSDATETIME.
        c.CreateFunction("GETDATE", () => Session.D(DateTime.Now));
        c.CreateFunction("SYSDATETIME", () => Session.D(DateTime.Now));
        c.CreateFunction("GETUTCDATE", () => Session.D(DateTime.UtcNow));
        c.CreateFunction<object, object>("SERVERPROPERTY", n => (S(n) ?? "").ToLowerInvariant() switch
        {
            "engineedition" => 3, "productversion" => "11.0.3100.0", "edition" => "Developer Edition", "servername" or "machinename" => "SQLSTANDIN", _ => null
        });
        c.CreateFunction("NEWID", () => Guid.NewGuid().ToString().ToUpperInvariant());
        c.CreateFunction<object, object, object, object>("DATEADD", DateAdd);
        c.CreateFunction<object, object, object, object>("DATEDIFF", DateDiff);
        c.CreateFunction<object, object, object>("DATEPART", DatePart);
        c.CreateFunction<object, object>("YEAR", d => Dt(d)?.Year);
        c.CreateFunction<object, object>("MONTH", d => Dt(d)?.Month);
        c.CreateFunction<object, object>("DAY", d => Dt(d)?.Day);
        c.CreateFunction<object, object, object>("T_CONVERT", (t, v) => Convert3(t, v, null));
        c.CreateFunction<object, object, object, object>("T_CONVERT", Convert3);
        c.CreateFunction<object, object>("LEN", s => S(s)?.TrimEnd().Length);
        c.CreateFunction<object, object, object>("T_LEFT", (s, n) => S(s) is string x ? x.Substring(0, Math.Min(x.Length, Convert.ToInt32(n))) : null);
        c.CreateFunction<object, object, object>("T_RIGHT", (s, n) => S(s) is string x ? x.Substring(Math.Max(0, x.Length - Convert.ToInt32(n))) : null);
        c.CreateFunction<object, object, object>("CHARINDEX", (f, s) => S(s) is string x && S(f) is string y ? x.IndexOf(y, StringComparison.OrdinalIgnoreCase) + 1 : null);
        c.CreateFunction<object, object, object, object>("CHARINDEX", (f, s, st) => S(s) is string x && S(f) is string y ? x.IndexOf(y, Math.Max(0, Convert.ToInt32(st) - 1), StringComparison.OrdinalIgnoreCase) + 1 : null);
        // A negative count makes SPACE and REPLICATE throw here, from new string and
        // Enumerable.Repeat. SQL Server returns NULL for a negative count in both functions.
        c.CreateFunction<object, object>("SPACE", n => new string(' ', Convert.ToInt32(n)));
        c.CreateFunction<object, object, object>("REPLICATE", (s, n) => S(s) is string x ? string.Concat(Enumerable.Repeat(x, Convert.ToInt32(n))) : null);
        // Uses double.TryParse with the invariant culture, so a string such as '$' gives 0. SQL
        // Server's ISNUMERIC returns 1 for it because it also accepts currency symbols.
        c.CreateFunction<object, object>("ISNUMERIC", s => double.TryParse(S(s), NumberStyles.Float, CultureInfo.InvariantCulture, out _) ? 1 : 0);
        c.CreateFunction<object, object>("CEILING", x => x is DBNull ? null : Math.Ceiling(Convert.ToDouble(x)));
        c.CreateFunction<object, object>("FLOOR", x => x is DBNull ? null : Math.Floor(Convert.ToDouble(x)));
        c.CreateFunction<object, object, object>("POWER", (x, y) => x is DBNull || y is DBNull ? null : Math.Pow(Convert.ToDouble(x), Convert.ToDouble(y)));
    }
}
