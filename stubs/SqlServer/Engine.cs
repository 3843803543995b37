// SQL Server stand-in (see Program.cs): carries out T-SQL on SQLite files, one per database.
// Server catalog in master: syslogins (name, sid, password hash, isntname, sysadmin) and sysdatabases.
// Each database holds its principals and grants: sysusers (uid, name, sid, issqlrole), sysmembers, sysprotects.
// Queries and data changes are rewritten token by token into SQLite's dialect; the rest is done here.
using System.Collections.Concurrent;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using SQLitePCL;

/// <summary>State of one logged-in session.</summary>
sealed class Ctx
{
    public string Login, Db, LoginDb; public byte[] Sid; public int PacketSize, TranCount; public long TranId;
    public bool NoCount, Sysadmin; public SqliteConnection Conn; public Action Kill;
    public HashSet<string> Perm; public (string Priv, string Table)? Denied; public delegate_authorizer Auth;
}

static class Conv
{
    public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    static SqlErr Bad(object v, Col c) => new(245, $"Conversion failed when converting the value '{v}' to data type {c.Decl}.");
    /// <summary>
    /// A float is rounded to the nearest whole number with Math.Round, ties to even, so 2.7 gives 3
    /// and 2.5 gives 2. SQL Server's conversion of float to an integer type drops the fraction
    /// instead, so 2.7 gives 2.
    /// </summary>
    public static long Long(object v, Col c) => v switch
    {
        long l => l, double d => (long)Math.Round(d), bool b => b ? 1 : 0,
        string s when long.TryParse(s.Trim(), Inv, out var l) => l,
        string s when bool.TryParse(s.Trim(), out var b) => b ? 1 : 0,
        string s when double.TryParse(s, Inv, out var d) => (long)Math.Round(d),
        _ => throw Bad(v, c),
    };
    public static double Double(object v, Col c) => v switch
    {
        long l => l, double d => d, string s when double.TryParse(s, NumberStyles.Float, Inv, out var d) => d, _ => throw Bad(v, c),
    };
    public static decimal Decimal(object v, Col c) => v switch
    {
        long l => l, double d => (decimal)d, string s when decimal.TryParse(s, NumberStyles.Float, Inv, out var m) => m, _ => throw Bad(v, c),
    };
    public static DateTime Date(object v, Col c) => v switch
    {
        string s when DateTime.TryParse(s, Inv, DateTimeStyles.None, out var d) => d,
        double d => DateTime.FromOADate(d - 2), long l => new DateTime(1900, 1, 1).AddDays(l), _ => throw Bad(v, c),
    };
    public static Guid Guid(object v, Col c) => v switch
    {
        string s when System.Guid.TryParse(s, out var g) => g, byte[] b when b.Length == 16 => new Guid(b), _ => throw Bad(v, c),
    };
    public static byte[] Bytes(Col c, object v)
    {
        if (c.Ty is 0xA5 or 0xAD or 0x22) return v as byte[] ?? Encoding.UTF8.GetBytes(Text(v));
        string s = v is byte[] b ? Encoding.UTF8.GetString(b) : Text(v);
        if (c.Ty is 0xEF or 0xAF && s.Length < c.Len / (c.Ty == 0xEF ? 2 : 1)) s = s.PadRight(c.Len / (c.Ty == 0xEF ? 2 : 1));
        return c.Ty is 0xE7 or 0xEF or 0x63 ? Encoding.Unicode.GetBytes(s) : Encoding.GetEncoding(1252).GetBytes(s);
    }
    static string Text(object v) => v is double d ? d.ToString("R", Inv) : Convert.ToString(v, Inv);

    /// <summary>Value of a parameter as stored in SQLite.</summary>
    public static object Store(object v) => v switch
    {
        bool b => b ? 1L : 0L, DateTime d => d.ToString(DateFormat, Inv), Guid g => g.ToString(), decimal m => (double)m, _ => v,
    };

    /// <summary>TDS column for a declared SQL Server type, or for the values when there is none.</summary>
    public static Col Column(string name, string decl, List<object[]> rows, int i)
    {
        var c = new Col { Name = name, Decl = decl };
        string d = (decl ?? "").ToLowerInvariant().Replace(" ", "");
        int p = d.IndexOf('(');
        string bas = p < 0 ? d : d[..p];
        var args = p < 0 ? [] : d[(p + 1)..].TrimEnd(')').Split(',').Select(a => int.TryParse(a, out var x) ? x : -1).ToArray();
        int n = args.Length > 0 ? args[0] : 1;
        void Set(byte ty, int len) { c.Ty = ty; c.Len = len; }
        switch (bas)
        {
            case "int": case "integer": Set(0x26, 4); break;
            case "bigint": Set(0x26, 8); break;
            case "smallint": Set(0x26, 2); break;
            case "tinyint": Set(0x26, 1); break;
            case "bit": Set(0x68, 1); break;
            case "float": case "double": case "doubleprecision": Set(0x6D, 8); break;
            case "real": Set(0x6D, 4); break;
            // smallmoney goes out with length 8, the same as money; SQL Server sends smallmoney as
            // a 4-byte money value.
            case "money": case "smallmoney": Set(0x6E, 8); break;
            case "decimal": case "numeric": Set(0x6A, 17); c.Prec = (byte)(args.Length > 0 ? n : 18); c.Scale = (byte)(args.Length > 1 ? args[1] : 0); break;
            // date, datetime2 and smalldatetime all go out as 8-byte datetime, so a client reads
            // each of them as datetime. SQL Server sends date and datetime2 as their own TDS types
            // and smalldatetime as a 4-byte datetime.
            case "datetime": case "smalldatetime": case "date": case "datetime2": Set(0x6F, 8); break;
            case "uniqueidentifier": Set(0x24, 16); break;
            // n is -1 when the declaration says max, because ColumnDef rewrites max to -1 and any
            // unparsable length also gives -1. Such a column, or one longer than 4000, goes out as
            // the legacy ntext type, where SQL Server sends nvarchar(max) as nvarchar with length
            // 0xFFFF. varchar(max) and varbinary(max) likewise go out as text and image below.
            case "nvarchar": if (n < 0 || n > 4000) Set(0x63, 0); else Set(0xE7, 2 * n); break;
            case "sysname": Set(0xE7, 256); break;
            case "nchar": Set(0xEF, 2 * n); break;
            case "varchar": if (n < 0 || n > 8000) Set(0x23, 0); else Set(0xA7, n); break;
            case "char": Set(0xAF, n); break;
            case "ntext": Set(0x63, 0); break;
            case "text": Set(0x23, 0); break;
            case "image": Set(0x22, 0); break;
            case "varbinary": if (n < 0 || n > 8000) Set(0x22, 0); else Set(0xA5, n); break;
            case "binary": Set(0xAD, n); break;
            default:
                var vals = rows.Select(r => r[i]).Where(v => v != null).ToList();
                object v0 = vals.FirstOrDefault();
                if (v0 is double) { Set(0x6D, 8); c.Decl = "float"; }
                else if (v0 is string && vals.All(v => v is string s && s.Length == DateFormat.Length && DateTime.TryParseExact(s, DateFormat, Inv, DateTimeStyles.None, out _)))
                { Set(0x6F, 8); c.Decl = "datetime"; } // e.g. MAX() of a datetime column: stored as text
                else if (v0 is string) { if (vals.Any(v => ((string)v).Length > 4000)) Set(0x63, 0); else Set(0xE7, 8000); c.Decl = "nvarchar"; }
                else if (v0 is byte[]) { if (vals.Any(v => ((byte[])v).Length > 8000)) Set(0x22, 0); else Set(0xA5, 8000); c.Decl = "varbinary"; }
                else if (vals.Any(v => v is long l && (l > int.MaxValue || l < int.MinValue))) { Set(0x26, 8); c.Decl = "bigint"; }
                else { Set(0x26, 4); c.Decl = "int"; }
                break;
        }
        return c;
    }
}

/// <summary>A T-SQL token: word, quoted identifier, string, number, parameter or operator.</summary>
readonly record struct T(char K, string V)
{
    public bool Is(string w) => K == 'W' && V.Equals(w, StringComparison.OrdinalIgnoreCase);
    public bool Id => K is 'W' or 'Q';
    public string Sql => K switch
    {
        'S' => "'" + V.Replace("'", "''") + "'",
        'Q' => V.Contains(']') ? "\"" + V.Replace("\"", "\"\"") + "\"" : "[" + V + "]",
        _ => V,
    };
    public static T Q(string name) => new('Q', name);
}

sealed class Engine
{
    readonly string dir;
    readonly ConcurrentDictionary<Ctx, bool> sessions = new();
    long tranIds;

    public Engine(string dataDir, string sa, string password)
    {
        dir = Path.GetFullPath(dataDir);
        Directory.CreateDirectory(dir);
        bool fresh = !File.Exists(DbFile("master"));
        using var m = Open("master", null);
        if (fresh)
        {
            Exec(m, "PRAGMA journal_mode=WAL");
            Exec(m, "CREATE TABLE syslogins (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, sid varbinary(85), password nvarchar(128), isntname bit, sysadmin bit)");
            Exec(m, "CREATE TABLE sysdatabases (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, dbid smallint, sid varbinary(85), crdate datetime, filename nvarchar(260), cmptlevel tinyint)");
        }
        if (Scalar(m, "SELECT count(*) FROM syslogins WHERE name = @p0", sa) is 0L)
            Exec(m, "INSERT INTO syslogins VALUES (@p0, @p1, @p2, 0, 1)", sa, System.Guid.NewGuid().ToByteArray(), Hash(password));
        else Exec(m, "UPDATE syslogins SET password = @p1, isntname = 0, sysadmin = 1 WHERE name = @p0", sa, Hash(password));
        if (fresh) InitDb(m, "master", (byte[])Scalar(m, "SELECT sid FROM syslogins WHERE name = @p0", sa), DbFile("master"));
    }

    string DbFile(string db) => Path.Combine(dir, db + ".sqlite");
    static string Hash(string pw) => Convert.ToHexString(SHA256.HashData(Encoding.Unicode.GetBytes(pw)));

    SqliteConnection Open(string db, Ctx c)
    {
        var cn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = DbFile(db), Pooling = false }.ToString());
        cn.Open();
        raw.sqlite3_busy_timeout(cn.Handle, 20000); // below the client's command timeout
        cn.CreateFunction("getdate", () => DateTime.Now.ToString(Conv.DateFormat, CultureInfo.InvariantCulture));
        cn.CreateFunction("newid", () => System.Guid.NewGuid().ToString());
        // Case-insensitive text as with SQL Server's default collation, for non-ASCII letters too; LIKE with [..] classes.
        cn.CreateCollation("NOCASE", (a, b) => string.Compare(a, b, CultureInfo.InvariantCulture, CompareOptions.IgnoreCase));
        cn.CreateFunction("like", (string pattern, string value) => Like(pattern, value));
        cn.CreateFunction("suser_sname", () => c?.Login);
        cn.CreateFunction("is_srvrolemember", (string role) => c != null && "sysadmin".Equals(role, StringComparison.OrdinalIgnoreCase) ? (c.Sysadmin ? 1 : 0) : SrvRole(role, c?.Login));
        cn.CreateFunction("is_srvrolemember", (string role, string login) => SrvRole(role, login));
        if (c != null)
        {
            c.Auth = (_, action, p0, _, dbName, _) => Authorize(c, action, p0.utf8_to_string(), dbName.utf8_to_string());
            raw.sqlite3_set_authorizer(cn.Handle, c.Auth, null);
        }
        return cn;
    }

    static bool? Like(string pattern, string value)
    {
        if (pattern == null || value == null) return null;
        var re = new StringBuilder("^");
        for (int i = 0; i < pattern.Length; i++)
        {
            char ch = pattern[i]; int e;
            if (ch == '%') re.Append(".*");
            else if (ch == '_') re.Append('.');
            else if (ch == '[' && (e = pattern.IndexOf(']', i + 2)) > 0) { re.Append('[').Append(pattern[i + 1] == '^' ? "^" + Regex.Escape(pattern[(i + 2)..e]) : Regex.Escape(pattern[(i + 1)..e])).Append(']'); i = e; }
            else re.Append(Regex.Escape(ch.ToString()));
        }
        return Regex.IsMatch(value, re.Append('$').ToString(), RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant);
    }

    static void Exec(SqliteConnection cn, string sql, params object[] a) { using var cmd = Cmd(cn, sql, a); cmd.ExecuteNonQuery(); }
    static object Scalar(SqliteConnection cn, string sql, params object[] a) { using var cmd = Cmd(cn, sql, a); return cmd.ExecuteScalar(); }
    static SqliteCommand Cmd(SqliteConnection cn, string sql, object[] a)
    {
        var cmd = cn.CreateCommand(); cmd.CommandText = sql;
        for (int i = 0; i < a.Length; i++) cmd.Parameters.AddWithValue("@p" + i, a[i] ?? DBNull.Value);
        return cmd;
    }
    SqliteConnection Master() => Open("master", null);

    void InitDb(SqliteConnection cn, string name, byte[] ownerSid, string filename)
    {
        Exec(cn, "CREATE TABLE sysusers (uid int, name nvarchar(128) COLLATE NOCASE, sid varbinary(85), issqlrole bit)");
        Exec(cn, "CREATE TABLE sysmembers (memberuid int, groupuid int)");
        Exec(cn, "CREATE TABLE sysprotects (name nvarchar(128) COLLATE NOCASE, uid int, action nvarchar(16))");
        Exec(cn, "INSERT INTO sysusers VALUES (1, 'dbo', @p0, 0)", ownerSid);
        using var m = name == "master" ? null : Master();
        Exec(m ?? cn, "INSERT INTO sysdatabases VALUES (@p0, (SELECT ifnull(max(dbid), 0) + 1 FROM sysdatabases), @p1, @p2, @p3, 110)",
            name, ownerSid, DateTime.Now.ToString(Conv.DateFormat), filename);
    }

    long? SrvRole(string role, string login)
    {
        // Fixed server roles other than sysadmin always give 0 and any other name gives NULL,
        // because syslogins keeps only the sysadmin flag. SQL Server reports the login's real
        // membership in every fixed role and also knows user-defined server roles.
        if (!"sysadmin".Equals(role, StringComparison.OrdinalIgnoreCase)) return role is "serveradmin" or "securityadmin" or "processadmin" or "setupadmin" or "bulkadmin" or "diskadmin" or "dbcreator" ? 0 : null;
        using var m = Master();
        return Scalar(m, "SELECT sysadmin FROM syslogins WHERE name = @p0", login) is long l ? l : null;
    }

    // Server role membership is taken at login, as SQL Server does.
    static bool IsSysadmin(Ctx c) => c.Sysadmin;
    string DbName(string db) { using var m = Master(); return Scalar(m, "SELECT name FROM sysdatabases WHERE name = @p0", db) as string; }
    object UserOf(Ctx c) => Scalar(c.Conn, "SELECT name FROM sysusers WHERE sid = @p0 AND issqlrole = 0", c.Sid);
    bool Privileged(Ctx c) => IsSysadmin(c) || "dbo".Equals(UserOf(c));
    void NeedSysadmin(Ctx c) { if (!IsSysadmin(c)) throw new SqlErr(15247, "User does not have permission to perform this action."); }
    void NeedOwner(Ctx c) { if (!Privileged(c)) throw new SqlErr(15247, "User does not have permission to perform this action."); }

    bool CanOpen(Ctx c, string db)
    {
        if (db.Equals("master", StringComparison.OrdinalIgnoreCase) || IsSysadmin(c)) return true;
        using var cn = Open(db, null);
        return Scalar(cn, "SELECT count(*) FROM sysusers WHERE sid = @p0 AND issqlrole = 0", c.Sid) is not 0L;
    }

    public Ctx Login(string user, string password, string db, Action kill)
    {
        using (var m = Master())
        {
            using var cmd = Cmd(m, "SELECT sid, password, isntname FROM syslogins WHERE name = @p0", [user]);
            using var r = cmd.ExecuteReader();
            if (!r.Read() || r.GetInt64(2) != 0 || r.GetString(1) != Hash(password)) throw new SqlErr(18456, $"Login failed for user '{user}'.", 14);
            var c = new Ctx { Login = user, Sid = (byte[])r[0], Kill = kill, Sysadmin = SrvRole("sysadmin", user) == 1 };
            string name = DbName(string.IsNullOrEmpty(db) ? "master" : db);
            if (name == null || !CanOpen(c, name)) throw new SqlErr(4060, $"Cannot open database \"{db}\" requested by the login. The login failed.", 11);
            c.Db = c.LoginDb = name; c.Conn = Open(name, c);
            sessions[c] = true;
            return c;
        }
    }

    public void Leave(Ctx c)
    {
        if (c == null) return;
        sessions.TryRemove(c, out _);
        c.Conn?.Dispose();
    }

    /// <summary>Connection reset of a pooled connection: roll back, back to the login's database.</summary>
    public void Reset(Ctx c, Tok t, bool keepTran)
    {
        if (!keepTran && c.TranCount > 0) { Exec(c.Conn, "ROLLBACK"); c.TranCount = 0; }
        if (c.Db != c.LoginDb && c.TranCount == 0) { c.Conn.Dispose(); c.Db = c.LoginDb; c.Conn = Open(c.Db, c); }
        c.NoCount = false;
        t.Env(18, [], []);
    }

    int Authorize(Ctx c, int action, string table, string db)
    {
        if (c.Perm == null) return 0;
        string priv = action switch { 20 => "SELECT", 18 => "INSERT", 23 => "UPDATE", 9 => "DELETE", _ => null };
        // SQLite names the current file 'main', so SELECT is not checked on an attached database,
        // nor on anything while the session is in master. Only the four data actions are checked
        // at all. SQL Server checks SELECT on each object in every database.
        if (priv == null || table.StartsWith("sqlite_") || priv == "SELECT" && (db != "main" || c.Db.Equals("master", StringComparison.OrdinalIgnoreCase))) return 0;
        if (c.Perm.Contains(table.ToLowerInvariant() + "|" + priv) || c.Perm.Contains(table.ToLowerInvariant() + "|ALL")) return 0;
        c.Denied ??= (priv, table);
        return 1;
    }

    // ---------------------------------------------------------------- requests

    public void Batch(Ctx c, string sql, Tok t)
    {
        var stmts = Split(Lex(sql));
        for (int i = 0; i < stmts.Count; i++)
            if (!Statement(c, stmts[i], null, t, i == stmts.Count - 1 ? 0 : 1, 0xFD)) return;
        if (stmts.Count == 0) t.Done(0xFD, 0, 0, 0);
    }

    public void Rpc(Ctx c, string proc, List<(string Name, object Value)> ps, Tok t)
    {
        if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) && ps.Count > 0)
        {
            var args = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            // The second sp_executesql parameter, the declaration list, is skipped, so each value
            // keeps the type the client sent it with. SQL Server converts each value to the type
            // declared for it.
            foreach (var (name, value) in ps.Skip(2)) args[name.StartsWith('@') ? name : "@" + name] = value;
            foreach (var s in Split(Lex(ps[0].Value as string ?? "")))
                if (!Statement(c, s, args, t, 1, 0xFF)) return;
        }
        else
        {
            var call = new List<T> { new('W', proc) };
            // Parameter names are dropped and values are passed by position as literals, and
            // output parameters are not returned. SQL Server also binds RPC parameters by name.
            foreach (var (_, value) in ps) { if (call.Count > 1) call.Add(new('O', ",")); call.Add(Lit(value)); }
            if (!Statement(c, call, null, t, 1, 0xFF)) return;
        }
        t.B(0x79); t.I32(0);
        t.Done(0xFE, 0, 0, 0);
    }

    static T Lit(object v) => v == null ? new('W', "NULL") : v is string s ? new('S', s) : new('N', Convert.ToString(v, CultureInfo.InvariantCulture));

    /// <summary>Runs one statement; writes its results and DONE token, or the error and a DONE with the error bit.</summary>
    bool Statement(Ctx c, List<T> ts, Dictionary<string, object> ps, Tok t, int more, int done)
    {
        var o = new Tok();
        try
        {
            var (cmd, count) = Run(c, ts, ps ?? new(), o);
            t.Append(o);
            t.Done(done, more | (count >= 0 && !c.NoCount ? 0x10 : 0), cmd, Math.Max(count, 0));
            return true;
        }
        catch (Exception e)
        {
            string m = e.Message; int a = m.IndexOf('\''), b = m.LastIndexOf('\'');
            if (e is SqliteException && b > a) m = m[(a + 1)..b];
            t.Error(e as SqlErr ?? (e is SqliteException x ? Map(c, x.SqliteErrorCode, m) : new SqlErr(50000, "Not understood here: " + m)));
            t.Done(done == 0xFF ? 0xFF : 0xFD, 2, 0, 0);
            if (done == 0xFF) { t.B(0x79); t.I32(-6); t.Done(0xFE, 2, 0, 0); }
            return false;
        }
    }

    // ---------------------------------------------------------------- T-SQL text

    static List<T> Lex(string s)
    {
        var ts = new List<T>();
        for (int i = 0; i < s.Length;)
        {
            char ch = s[i];
            if (char.IsWhiteSpace(ch)) { i++; continue; }
            if (ch == '-' && At(s, i + 1) == '-') { while (i < s.Length && s[i] != '\n') i++; continue; }
            if (ch == '/' && At(s, i + 1) == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? s.Length : e + 2; continue; }
            if ((ch == 'N' || ch == 'n') && At(s, i + 1) == '\'') { i++; ch = '\''; }
            if (ch == '\'' || ch == '[' || ch == '"')
            {
                char close = ch == '[' ? ']' : ch; var sb = new StringBuilder(); i++;
                while (i < s.Length)
                {
                    if (s[i] == close) { if (At(s, i + 1) == close) { sb.Append(close); i += 2; continue; } i++; break; }
                    sb.Append(s[i++]);
                }
                ts.Add(new(ch == '\'' ? 'S' : 'Q', sb.ToString()));
                continue;
            }
            int j = i;
            if (ch == '0' && (At(s, i + 1) == 'x' || At(s, i + 1) == 'X'))
            {
                j += 2; while (j < s.Length && Uri.IsHexDigit(s[j])) j++;
                ts.Add(new('N', "X'" + s[(i + 2)..j] + "'")); i = j; continue;
            }
            if (char.IsDigit(ch) || ch == '.' && char.IsDigit(At(s, i + 1)))
            {
                while (j < s.Length && (char.IsDigit(s[j]) || s[j] == '.' || (s[j] is 'e' or 'E' && j > i))) j++;
                ts.Add(new('N', s[i..j])); i = j; continue;
            }
            if (char.IsLetter(ch) || ch is '_' or '@' or '#')
            {
                while (j < s.Length && (char.IsLetterOrDigit(s[j]) || s[j] is '_' or '@' or '#' or '$')) j++;
                ts.Add(new(ch == '@' && At(s, i + 1) != '@' ? 'P' : 'W', s[i..j])); i = j; continue;
            }
            string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
            if (two is "<>" or "!=" or ">=" or "<=" or "!<" or "!>" or "||") { ts.Add(new('O', two)); i += 2; continue; }
            ts.Add(new('O', ch.ToString())); i++;
        }
        return ts;
    }

    static char At(string s, int i) => i < s.Length ? s[i] : '\0';

    static List<List<T>> Split(List<T> ts)
    {
        var r = new List<List<T>> { new() };
        foreach (var t in ts) if (t.V == ";" && t.K == 'O') r.Add(new()); else r[^1].Add(t);
        return r.Where(s => s.Count > 0).ToList();
    }

    static string Render(IEnumerable<T> ts) => string.Join(" ", ts.Select(t => t.Sql));

    /// <summary>Items of a parenthesised list at depth one, from the token after '(' to the matching ')'.</summary>
    static List<List<T>> Items(List<T> ts, int from, out int end)
    {
        var r = new List<List<T>> { new() }; int depth = 0;
        for (end = from; end < ts.Count; end++)
        {
            var t = ts[end];
            if (t.V == "(" && t.K == 'O') depth++;
            else if (t.V == ")" && t.K == 'O' && depth-- == 0) break;
            if (depth == 0 && t.V == "," && t.K == 'O') r.Add(new()); else r[^1].Add(t);
        }
        return r;
    }

    /// <summary>Last part of a possibly schema-qualified name starting at ts[i]; i is moved past it.</summary>
    static string Name(List<T> ts, ref int i)
    {
        string n = ts[i].V;
        while (i + 2 < ts.Count && ts[i + 1].V == "." && ts[i + 2].Id) { i += 2; n = ts[i].V; }
        i++;
        return n;
    }

    /// <summary>Rewrites a query or data change into SQLite's dialect.</summary>
    List<T> Translate(Ctx c, List<T> ts)
    {
        var o = new List<T>(); string limit = null;
        for (int i = 0; i < ts.Count; i++)
        {
            var t = ts[i];
            T Next(int k) => i + k < ts.Count ? ts[i + k] : default;
            if (t.Id && Next(1).V == "." && Next(3).V == "." && Next(2).Id && Next(4).Id || t.Id && Next(1).V == "." && Next(2).V == "." && Next(3).Id)
            {
                // db.dbo.table or db..table: another database is attached under its own name
                int k = Next(2).V == "." ? 3 : 4; string db = DbName(t.V) ?? throw new SqlErr(208, $"Invalid object name '{t.V}.dbo.{Next(k).V}'.");
                if (!db.Equals(c.Db, StringComparison.OrdinalIgnoreCase))
                {
                    if (Scalar(c.Conn, "SELECT count(*) FROM pragma_database_list WHERE name = @p0", db) is 0L)
                        Exec(c.Conn, $"ATTACH DATABASE @p0 AS {T.Q(db).Sql}", DbFile(db));
                    o.Add(T.Q(db)); o.Add(new('O', "."));
                }
                o.Add(Next(k)); i += k; continue;
            }
            if (t.Is("dbo") && Next(1).V == "." && Next(2).Id) { i++; continue; }
            if (t.Is("TOP") && i > 0 && (ts[i - 1].Is("SELECT") || ts[i - 1].Is("DISTINCT")))
            {
                if (Next(1).V == "(") { limit = Next(2).Sql; i += 3; } else { limit = Next(1).Sql; i++; }
                continue;
            }
            // LEN becomes SQLite's length, which counts trailing spaces: for 'ab  ' SQL Server's
            // LEN gives 2 and length gives 4.
            if (t.Is("ISNULL") && Next(1).V == "(") t = new('W', "ifnull");
            else if (t.Is("LEN") && Next(1).V == "(") t = new('W', "length");
            else if (t.Is("SCOPE_IDENTITY") || t.Is("@@IDENTITY")) { o.Add(new('W', "last_insert_rowid")); o.Add(new('O', "(")); o.Add(new('O', ")")); if (Next(1).V == "(") i += 2; continue; }
            o.Add(t);
            if (t.Is("DELETE") && o.Count == 1 && !Next(1).Is("FROM")) o.Add(new('W', "FROM"));
            if (t.Is("INSERT") && o.Count == 1 && !Next(1).Is("INTO")) o.Add(new('W', "INTO"));
        }
        if (limit != null) { o.Add(new('W', "LIMIT")); o.Add(new('N', limit)); }
        return o;
    }

    /// <summary>"col type PRIMARY KEY (a, b)": SQL Server takes a table constraint after a column without a comma.</summary>
    static IEnumerable<List<T>> SplitConstraint(List<T> it)
    {
        for (int k = 2; k < it.Count; k++)
        {
            if (!it[k].Is("PRIMARY") && !it[k].Is("UNIQUE")) continue;
            int n = k + (it[k].Is("PRIMARY") ? 2 : 1);
            while (n < it.Count && (it[n].Is("CLUSTERED") || it[n].Is("NONCLUSTERED"))) n++;
            if (n >= it.Count || it[n].V != "(" || k == 2 && it[0].Is("CONSTRAINT")) continue;
            int at = it[k - 2].Is("CONSTRAINT") ? k - 2 : k;
            return [it[..at], it[at..]];
        }
        return [it];
    }

    /// <summary>One column or table constraint of CREATE TABLE / ALTER TABLE ADD in SQLite's dialect.</summary>
    static string ColumnDef(List<T> it)
    {
        var ts = it.Where(t => !t.Is("CLUSTERED") && !t.Is("NONCLUSTERED") && !t.Is("ROWGUIDCOL")).ToList();
        if (ts.Count == 0 || ts[0].Is("CONSTRAINT") || ts[0].Is("PRIMARY") || ts[0].Is("UNIQUE") || ts[0].Is("FOREIGN") || ts[0].Is("CHECK")) return Render(ts);
        var o = new List<T> { ts[0] }; int i = 1;
        var type = new List<T>();
        if (i < ts.Count) type.Add(ts[i++]);
        if (i < ts.Count && ts[i].V == "(") while (i < ts.Count) { var t = ts[i++]; type.Add(t.Is("max") ? new('N', "-1") : t); if (t.V == ")") break; }
        var rest = ts.Skip(i).ToList();
        // The seed and increment in IDENTITY(seed, step) are removed along with the keyword, so
        // IDENTITY(100, 5) still numbers rows 1, 2, 3 through AUTOINCREMENT. SQL Server starts at
        // the seed and adds the step.
        int id = rest.FindIndex(t => t.Is("IDENTITY"));
        if (id >= 0)
        {
            int n = id + 1 < rest.Count && rest[id + 1].V == "(" ? rest.FindIndex(id, t => t.V == ")") - id + 1 : 1;
            rest.RemoveRange(id, n);
            int pk = rest.FindIndex(t => t.Is("KEY"));
            if (pk < 0) rest.InsertRange(0, [new('W', "PRIMARY"), new('W', "KEY")]);
            rest.Insert(rest.FindIndex(t => t.Is("KEY")) + 1, new('W', "AUTOINCREMENT"));
            type = [new('W', "INTEGER")];
        }
        o.AddRange(type);
        string bas = type.Count > 0 ? type[0].V.ToLowerInvariant() : "";
        if (bas.Contains("char") || bas.Contains("text") || bas is "sysname" or "uniqueidentifier") o.AddRange([new('W', "COLLATE"), new('W', "NOCASE")]);
        for (int k = 0; k < rest.Count; k++)
        {
            o.Add(rest[k]);
            if (rest[k].Is("DEFAULT") && k + 2 < rest.Count && rest[k + 1].K == 'W' && rest[k + 2].V == "(")
            {
                int e = rest.FindIndex(k + 2, t => t.V == ")");
                o.Add(new('O', "(")); o.AddRange(rest.Skip(k + 1).Take(e - k)); o.Add(new('O', ")")); k = e;
            }
        }
        return Render(o);
    }

    // ---------------------------------------------------------------- statements

    /// <summary>Runs one statement; returns the DONE command code and the row count (-1: none).</summary>
    (int, long) Run(Ctx c, List<T> ts, Dictionary<string, object> ps, Tok o)
    {
        string W(int i) => i < ts.Count && ts[i].K == 'W' ? ts[i].V.ToUpperInvariant() : "";
        string w0 = W(0), w1 = W(1);
        switch (w0)
        {
            case "USE": Use(c, ts[1].V, o); return (0, -1);
            // Only NOCOUNT is kept. Any other SET, such as XACT_ABORT or ANSI_NULLS, is accepted
            // and has no effect, while SQL Server applies it to the session.
            case "SET":
                if (w1 == "NOCOUNT") c.NoCount = W(2) == "ON";
                return (0, -1);
            case "BEGIN" when w1 is "TRAN" or "TRANSACTION": Begin(c, o); return (0, -1);
            case "COMMIT": End(c, true, o); return (0, -1);
            case "ROLLBACK": End(c, false, o); return (0, -1);
            case "EXEC": case "EXECUTE": return Proc(c, ts.Skip(1).ToList(), ps);
            case "GRANT": Grant(c, ts); return (0, -1);
            case "TRUNCATE":
                NeedOwner(c);
                int ti = 2; string tt = Name(ts, ref ti);
                // DELETE keeps the table's AUTOINCREMENT counter in sqlite_sequence, so after
                // TRUNCATE the next identity value follows the old highest one. SQL Server's
                // TRUNCATE TABLE restarts identity at the seed.
                Exec(c.Conn, "DELETE FROM " + T.Q(tt).Sql); return (0, -1);
            case "CREATE" or "DROP" or "ALTER":
                return Ddl(c, ts, w0, w1);
        }
        if (w0.StartsWith("SP_")) return Proc(c, ts, ps);
        return Dml(c, ts, ps, o);
    }

    (int, long) Dml(Ctx c, List<T> ts, Dictionary<string, object> ps, Tok o)
    {
        string sql = Render(Translate(c, ts));
        if (!Privileged(c))
        {
            var uids = new List<long>();
            // Only roles the user belongs to directly count. A role that is itself a member of
            // another role passes that role's grants on to nobody here, whereas SQL Server follows
            // role membership through nested roles.
            using (var cmd = Cmd(c.Conn, "SELECT uid FROM sysusers WHERE sid = @p0 UNION SELECT groupuid FROM sysmembers JOIN sysusers ON memberuid = uid WHERE sid = @p0", [c.Sid]))
            using (var r = cmd.ExecuteReader()) while (r.Read()) uids.Add(r.GetInt64(0));
            var perm = new HashSet<string>();
            using (var cmd = Cmd(c.Conn, $"SELECT lower(name) || '|' || action FROM sysprotects WHERE uid IN ({string.Join(",", uids.DefaultIfEmpty(-1))})", []))
            using (var r = cmd.ExecuteReader()) while (r.Read()) perm.Add(r.GetString(0));
            c.Perm = perm;
        }
        c.Denied = null;
        var db = c.Conn.Handle;
        try
        {
            if (raw.sqlite3_prepare_v2(db, sql, out sqlite3_stmt st) != 0) throw Map(c, raw.sqlite3_extended_errcode(db), raw.sqlite3_errmsg(db).utf8_to_string());
            using (st)
            {
                for (int i = 1; i <= raw.sqlite3_bind_parameter_count(st); i++)
                {
                    string n = raw.sqlite3_bind_parameter_name(st, i).utf8_to_string();
                    if (n == null || !ps.TryGetValue(n, out var v)) throw new SqlErr(137, $"Must declare the scalar variable \"{n ?? "?"}\".", 15);
                    switch (Conv.Store(v))
                    {
                        case null: raw.sqlite3_bind_null(st, i); break;
                        case long l: raw.sqlite3_bind_int64(st, i, l); break;
                        case double d: raw.sqlite3_bind_double(st, i, d); break;
                        case byte[] b: raw.sqlite3_bind_blob(st, i, b); break;
                        case var x: raw.sqlite3_bind_text(st, i, Convert.ToString(x, CultureInfo.InvariantCulture)); break;
                    }
                }
                int nc = raw.sqlite3_column_count(st); var rows = new List<object[]>(); int rc;
                while ((rc = raw.sqlite3_step(st)) == 100)
                {
                    var row = new object[nc];
                    for (int i = 0; i < nc; i++)
                        row[i] = raw.sqlite3_column_type(st, i) switch
                        {
                            1 => raw.sqlite3_column_int64(st, i),
                            2 => raw.sqlite3_column_double(st, i),
                            3 => raw.sqlite3_column_text(st, i).utf8_to_string(),
                            4 => raw.sqlite3_column_blob(st, i).ToArray(),
                            _ => null,
                        };
                    rows.Add(row);
                }
                if (rc != 101) throw Map(c, raw.sqlite3_extended_errcode(db), raw.sqlite3_errmsg(db).utf8_to_string());
                if (nc == 0)
                {
                    string k = ts[0].V.ToUpperInvariant();
                    return (k == "INSERT" ? 0xC3 : k == "DELETE" ? 0xC4 : k == "UPDATE" ? 0xC5 : 0, raw.sqlite3_changes(db));
                }
                var cols = Enumerable.Range(0, nc).Select(i =>
                {
                    // An expression without alias has no name in SQL Server.
                    string name = raw.sqlite3_column_name(st, i).utf8_to_string();
                    if (raw.sqlite3_column_origin_name(st, i).utf8_to_string() == null && !Regex.IsMatch(name, @"^[\p{L}_@#][\w@#$]*$")) name = "";
                    var col = Conv.Column(name, raw.sqlite3_column_decltype(st, i).utf8_to_string(), rows, i);
                    col.Table = raw.sqlite3_column_table_name(st, i).utf8_to_string();
                    return col;
                }).ToList();
                o.Result(cols, rows);
                return (0xC1, rows.Count);
            }
        }
        finally { c.Perm = null; c.Denied = null; }
    }

    /// <summary>SQL Server's error for a SQLite error.</summary>
    SqlErr Map(Ctx c, int code, string msg)
    {
        string After(string p) => msg[(msg.IndexOf(p) + p.Length)..].Trim();
        if (c.Denied is (string priv, string obj))
            return new(229, $"The {priv} permission was denied on the object '{obj}', database '{c.Db}', schema 'dbo'.", 14);
        if (msg.Contains("UNIQUE constraint failed:") || msg.Contains("PRIMARY KEY"))
        {
            var cols = After("failed:").Split(',').Select(s => s.Trim()).ToList();
            string table = cols[0].Split('.')[0];
            var colNames = cols.Select(s => s.Split('.').Last().ToLowerInvariant()).OrderBy(s => s).ToList();
            string index = null, origin = "pk";
            using (var cmd = Cmd(c.Conn, "SELECT il.name, il.origin, (SELECT group_concat(lower(name), ',') FROM (SELECT name FROM pragma_index_info(il.name) ORDER BY lower(name))) FROM pragma_index_list(@p0) il WHERE il.[unique] = 1", [table]))
            using (var r = cmd.ExecuteReader())
                while (r.Read()) if (r.IsDBNull(2) ? false : r.GetString(2) == string.Join(",", colNames)) { index = r.GetString(0); origin = r.GetString(1); break; }
            if (origin == "c")
                return new(2601, $"Cannot insert duplicate key row in object 'dbo.{table}' with unique index '{index?[(index.IndexOf('$') + 1)..]}'.", 14);
            return new(2627, $"Violation of {(origin == "pk" ? "PRIMARY KEY" : "UNIQUE KEY")} constraint '{(origin == "pk" ? "PK_" + table : index)}'. Cannot insert duplicate key in object 'dbo.{table}'.", 14);
        }
        if (msg.Contains("NOT NULL constraint failed:"))
        {
            var p = After("failed:").Split('.');
            return new(515, $"Cannot insert the value NULL into column '{p.Last()}', table '{c.Db}.dbo.{p[0]}'; column does not allow nulls. INSERT fails.");
        }
        if (msg.Contains("no such table:")) return new(208, $"Invalid object name '{After("no such table:").Replace("main.", "")}'.");
        if (msg.Contains("no such column:")) return new(207, $"Invalid column name '{After("no such column:").Split('.').Last()}'.");
        if (msg.Contains("duplicate column name:")) return new(2705, $"Column names in each table must be unique. Column name '{After("duplicate column name:")}' is specified more than once.");
        if (msg.Contains("already exists") && msg.StartsWith("table")) return new(2714, $"There is already an object named '{msg.Split(' ')[1]}' in the database.");
        if (msg.Contains("syntax error")) return new(102, $"Incorrect syntax near '{(msg.Contains('"') ? msg.Split('"')[1] : msg)}'.", 15);
        if (code == 5 || code == 6) return new(1222, "Lock request time out period exceeded.");
        return new(50000, msg);
    }

    (int, long) Ddl(Ctx c, List<T> ts, string w0, string w1)
    {
        bool unique = w1 == "UNIQUE";
        int at = 2;
        if (w0 == "CREATE" && ts.Skip(1).Take(3).Any(t => t.Is("INDEX")))
        {
            NeedOwner(c);
            at = ts.FindIndex(t => t.Is("INDEX")) + 1;
            string index = ts[at].V; at += 2; string table = Name(ts, ref at);
            try { Exec(c.Conn, $"CREATE {(unique ? "UNIQUE " : "")}INDEX {T.Q(table + "$" + index).Sql} ON {T.Q(table).Sql} {Render(ts.Skip(at))}"); }
            catch (SqliteException e) when (e.Message.Contains("already exists"))
            {
                throw new SqlErr(1913, $"The operation failed because an index or statistics with name '{index}' already exists on table '{table}'.");
            }
            return (0, -1);
        }
        string name = at < ts.Count ? Name(ts, ref at) : "";
        switch (w0 + " " + w1)
        {
            case "CREATE DATABASE": CreateDatabase(c, name, ts); break;
            case "ALTER DATABASE": AlterDatabase(c, name, ts); break;
            case "DROP DATABASE": DropDatabase(c, name); break;
            case "CREATE LOGIN": CreateLogin(c, name, ts); break;
            case "DROP LOGIN": DropLogin(c, name); break;
            case "CREATE USER": CreateUser(c, name, ts); break;
            case "DROP USER": DropUser(c, name); break;
            case "CREATE ROLE":
                NeedOwner(c);
                if (Scalar(c.Conn, "SELECT count(*) FROM sysusers WHERE name = @p0", name) is not 0L)
                    throw new SqlErr(15023, $"User, group, or role '{name}' already exists in the current database.");
                Exec(c.Conn, "INSERT INTO sysusers VALUES ((SELECT max(uid) + 1 FROM sysusers), @p0, NULL, 1)", name);
                break;
            case "CREATE TABLE":
                NeedOwner(c);
                var items = Items(ts, at + 1, out _).SelectMany(SplitConstraint).ToList();
                // An IDENTITY column becomes SQLite's INTEGER PRIMARY KEY AUTOINCREMENT; a separate key on it goes.
                var idCol = items.FirstOrDefault(it => it.Any(t => t.Is("IDENTITY")))?[0].V;
                if (idCol != null) items.RemoveAll(it => it.Count > 0 && (it[0].Is("CONSTRAINT") || it[0].Is("PRIMARY")) && it.Any(t => t.Is("PRIMARY"))
                    && it.SkipWhile(t => t.V != "(").Where(t => t.Id && !t.Is("ASC")).Select(t => t.V.ToLowerInvariant()).SequenceEqual([idCol.ToLowerInvariant()]));
                // Key columns take no NULL in SQL Server.
                var keys = items.Where(it => it.Count > 0 && (it[0].Is("CONSTRAINT") || it[0].Is("PRIMARY")) && it.Any(t => t.Is("PRIMARY")))
                    .SelectMany(it => it.SkipWhile(t => t.V != "(").Where(t => t.Id && !t.Is("ASC") && !t.Is("DESC")).Select(t => t.V.ToLowerInvariant())).ToHashSet();
                foreach (var it in items.Where(it => it.Count > 1 && !it[0].Is("CONSTRAINT") && !it[0].Is("PRIMARY") && (keys.Contains(it[0].V.ToLowerInvariant()) || it.Any(t => t.Is("PRIMARY"))) && !it.Any(t => t.Is("NOT"))))
                    it.AddRange([new('W', "NOT"), new('W', "NULL")]);
                Exec(c.Conn, $"CREATE TABLE {T.Q(name).Sql} ({string.Join(", ", items.Select(ColumnDef))})");
                break;
            case "ALTER TABLE":
                NeedOwner(c);
                if (!ts[at].Is("ADD")) throw new SqlErr(50000, "Only ALTER TABLE ... ADD is supported here.");
                var adds = Items([.. ts.Skip(at + 1), new('O', ")")], 0, out _);
                foreach (var a in adds) Exec(c.Conn, $"ALTER TABLE {T.Q(name).Sql} ADD COLUMN {ColumnDef(a)}");
                break;
            case "DROP TABLE":
                NeedOwner(c);
                if (Scalar(c.Conn, "SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = @p0", name) is 0L)
                    throw new SqlErr(3701, $"Cannot drop the table '{name}', because it does not exist or you do not have permission.", 11);
                Exec(c.Conn, "DROP TABLE " + T.Q(name).Sql);
                Exec(c.Conn, "DELETE FROM sysprotects WHERE name = @p0", name);
                break;
            default: throw new SqlErr(50000, $"{w0} {w1} is not supported here.");
        }
        return (0, -1);
    }

    // ---------------------------------------------------------------- databases

    void Use(Ctx c, string db, Tok o)
    {
        string name = DbName(db) ?? throw new SqlErr(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
        if (!CanOpen(c, name)) throw new SqlErr(916, $"The server principal \"{c.Login}\" is not able to access the database \"{name}\" under the current security context.", 14);
        if (c.TranCount > 0) throw new SqlErr(50000, "USE inside a transaction is not supported here.");
        c.Conn.Dispose();
        string old = c.Db; c.Db = name; c.Conn = Open(name, c);
        o.EnvStr(1, name, old);
    }

    void CreateDatabase(Ctx c, string name, List<T> ts)
    {
        if (!IsSysadmin(c)) throw new SqlErr(262, "CREATE DATABASE permission denied in database 'master'.", 14);
        lock (this)
        {
            if (DbName(name) != null) throw new SqlErr(1801, $"Database '{name}' already exists. Choose a different database name.");
            int f = ts.FindIndex(t => t.Is("FILENAME"));
            foreach (var x in new[] { "", "-wal", "-shm" }) System.IO.File.Delete(DbFile(name) + x);
            using var cn = Open(name, null);
            Exec(cn, "PRAGMA journal_mode=WAL");
            // The FILENAME given is only recorded in sysdatabases. The data always goes to the
            // file DbFile names in the data folder, while SQL Server creates the file at the given
            // path.
            InitDb(cn, name, c.Sid, f >= 0 && f + 2 < ts.Count && ts[f + 2].K == 'S' ? ts[f + 2].V : DbFile(name));
        }
    }

    IEnumerable<Ctx> Others(Ctx c, string db) => sessions.Keys.Where(s => s != c && db.Equals(s.Db, StringComparison.OrdinalIgnoreCase));

    void AlterDatabase(Ctx c, string name, List<T> ts)
    {
        // Only SET SINGLE_USER WITH ROLLBACK IMMEDIATE does anything, and even then it only ends
        // the other sessions now in the database. The database is not put in single-user mode, so
        // later sessions can still log into it or USE it, and every other option is accepted and
        // ignored. SQL Server applies the option itself.
        NeedSysadmin(c);
        name = DbName(name) ?? throw new SqlErr(5011, $"User does not have permission to alter database '{name}', the database does not exist, or the database is not in a state that allows access checks.", 14);
        // SET SINGLE_USER WITH ROLLBACK IMMEDIATE ends the other sessions in the database.
        if (ts.Any(t => t.Is("SINGLE_USER")) && ts.Any(t => t.Is("IMMEDIATE")))
            foreach (var s in Others(c, name).ToList()) { sessions.TryRemove(s, out _); s.Kill(); }
    }

    void DropDatabase(Ctx c, string name)
    {
        NeedSysadmin(c);
        lock (this)
        {
            name = DbName(name) ?? throw new SqlErr(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.", 11);
            if (name.Equals("master", StringComparison.OrdinalIgnoreCase) || name.Equals(c.Db, StringComparison.OrdinalIgnoreCase) || Others(c, name).Any())
                throw new SqlErr(3702, $"Cannot drop database \"{name}\" because it is currently in use.");
            using (var m = Master()) Exec(m, "DELETE FROM sysdatabases WHERE name = @p0", name);
            foreach (var x in new[] { "", "-wal", "-shm" }) System.IO.File.Delete(DbFile(name) + x);
        }
    }

    // ---------------------------------------------------------------- logins, users, roles, grants

    void CreateLogin(Ctx c, string name, List<T> ts)
    {
        NeedSysadmin(c);
        using var m = Master();
        if (Scalar(m, "SELECT count(*) FROM syslogins WHERE name = @p0", name) is not 0L)
            throw new SqlErr(15025, $"The server principal '{name}' already exists.");
        int p = ts.FindIndex(t => t.Is("PASSWORD"));
        bool windows = ts.Any(t => t.Is("WINDOWS"));
        if (!windows && (p < 0 || p + 2 >= ts.Count)) throw new SqlErr(102, "Incorrect syntax near 'LOGIN'.", 15);
        Exec(m, "INSERT INTO syslogins VALUES (@p0, @p1, @p2, @p3, 0)", name, System.Guid.NewGuid().ToByteArray(), windows ? null : Hash(ts[p + 2].V), windows ? 1 : 0);
    }

    void DropLogin(Ctx c, string name)
    {
        NeedSysadmin(c);
        using var m = Master();
        if (Scalar(m, "SELECT count(*) FROM syslogins WHERE name = @p0", name) is 0L)
            throw new SqlErr(15151, $"Cannot drop the login '{name}', because it does not exist or you do not have permission.");
        if (sessions.Keys.Any(s => s.Login.Equals(name, StringComparison.OrdinalIgnoreCase)))
            throw new SqlErr(15434, $"Could not drop login '{name}' as the user is currently logged in.");
        Exec(m, "DELETE FROM syslogins WHERE name = @p0", name);
    }

    void CreateUser(Ctx c, string name, List<T> ts)
    {
        NeedOwner(c);
        int l = ts.FindIndex(t => t.Is("LOGIN"));
        string login = l >= 0 && l + 1 < ts.Count ? ts[l + 1].V : name;
        if (Scalar(c.Conn, "SELECT count(*) FROM sysusers WHERE name = @p0", name) is not 0L)
            throw new SqlErr(15023, $"User, group, or role '{name}' already exists in the current database.");
        byte[] sid = null;
        if (!ts.Any(t => t.Is("WITHOUT")))
        {
            using var m = Master();
            sid = Scalar(m, "SELECT sid FROM syslogins WHERE name = @p0", login) as byte[] ?? throw new SqlErr(15007, $"'{login}' is not a valid login or you do not have permission.");
            if (Scalar(c.Conn, "SELECT count(*) FROM sysusers WHERE sid = @p0", sid) is not 0L)
                throw new SqlErr(15063, "The login already has an account under a different user name.");
        }
        Exec(c.Conn, "INSERT INTO sysusers VALUES ((SELECT max(uid) + 1 FROM sysusers), @p0, @p1, 0)", name, sid);
    }

    void DropUser(Ctx c, string name)
    {
        NeedOwner(c);
        if (name.Equals("dbo", StringComparison.OrdinalIgnoreCase)) throw new SqlErr(15150, "Cannot drop the user 'dbo'.");
        var uid = Scalar(c.Conn, "SELECT uid FROM sysusers WHERE name = @p0 AND issqlrole = 0", name)
            ?? throw new SqlErr(15151, $"Cannot drop the user '{name}', because it does not exist or you do not have permission.");
        Exec(c.Conn, "DELETE FROM sysusers WHERE uid = @p0", uid);
        Exec(c.Conn, "DELETE FROM sysmembers WHERE memberuid = @p0", uid);
        Exec(c.Conn, "DELETE FROM sysprotects WHERE uid = @p0", uid);
    }

    void Grant(Ctx c, List<T> ts)
    {
        NeedOwner(c);
        int on = ts.FindIndex(t => t.Is("ON")), to = ts.FindIndex(t => t.Is("TO"));
        if (on < 0 || to < on) throw new SqlErr(102, "Incorrect syntax near 'GRANT'.", 15);
        var privs = ts.Skip(1).Take(on - 1).Where(t => t.K == 'W' && !t.Is("PRIVILEGES")).Select(t => t.V.ToUpperInvariant()).ToList();
        int at = on + 1; if (ts[at].Is("OBJECT")) at += 3;
        string table = Name(ts, ref at);
        // Only a name that sqlite_master lists with type 'table' can be granted on, so GRANT on a
        // view fails with 15151. SQL Server grants on views and other objects too.
        if (Scalar(c.Conn, "SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = @p0", table) is 0L)
            throw new SqlErr(15151, $"Cannot find the object '{table}', because it does not exist or you do not have permission.");
        // Tokens from WITH on are dropped, so WITH GRANT OPTION records no right to pass the
        // privilege on, which SQL Server would keep.
        foreach (var p in ts.Skip(to + 1).TakeWhile(t => !t.Is("WITH")).Where(t => t.Id))
        {
            var uid = Scalar(c.Conn, "SELECT uid FROM sysusers WHERE name = @p0", p.V)
                ?? throw new SqlErr(15151, $"Cannot find the user '{p.V}', because it does not exist or you do not have permission.");
            foreach (var priv in privs)
                Exec(c.Conn, "INSERT INTO sysprotects SELECT @p0, @p1, @p2 WHERE NOT EXISTS (SELECT 1 FROM sysprotects WHERE name = @p0 AND uid = @p1 AND action = @p2)", table, uid, priv);
        }
    }

    (int, long) Proc(Ctx c, List<T> ts, Dictionary<string, object> ps)
    {
        string proc = ts[0].V.ToLowerInvariant();
        var args = ts.Skip(1).Where(t => t.K != 'O').Select(t => t.K == 'P' ? Convert.ToString(ps.GetValueOrDefault(t.V)) : t.V).ToList();
        string A(int i) => i < args.Count ? args[i] : "";
        switch (proc)
        {
            case "sp_addsrvrolemember": case "sp_dropsrvrolemember":
                {
                    NeedSysadmin(c);
                    // Only sysadmin is accepted, and any other role name gives error 15412. SQL
                    // Server's sp_addsrvrolemember and sp_dropsrvrolemember take every fixed
                    // server role.
                    if (!A(1).Equals("sysadmin", StringComparison.OrdinalIgnoreCase)) throw new SqlErr(15412, $"'{A(1)}' is not a known fixed role.", 11);
                    using var m = Master();
                    if (Scalar(m, "SELECT count(*) FROM syslogins WHERE name = @p0", A(0)) is 0L)
                        throw new SqlErr(15007, $"'{A(0)}' is not a valid login or you do not have permission.");
                    Exec(m, "UPDATE syslogins SET sysadmin = @p1 WHERE name = @p0", A(0), proc == "sp_addsrvrolemember" ? 1 : 0);
                    break;
                }
            case "sp_addrolemember": case "sp_droprolemember":
                {
                    NeedOwner(c);
                    var role = Scalar(c.Conn, "SELECT uid FROM sysusers WHERE name = @p0 AND issqlrole = 1", A(0))
                        ?? throw new SqlErr(15014, $"The role '{A(0)}' does not exist in the current database.");
                    var member = Scalar(c.Conn, "SELECT uid FROM sysusers WHERE name = @p0", A(1))
                        ?? throw new SqlErr(15410, $"User or role '{A(1)}' does not exist in this database.", 11);
                    if (member is 1L) throw new SqlErr(15405, "Cannot use the special principal 'dbo'.");
                    Exec(c.Conn, "DELETE FROM sysmembers WHERE memberuid = @p0 AND groupuid = @p1", member, role);
                    if (proc == "sp_addrolemember") Exec(c.Conn, "INSERT INTO sysmembers VALUES (@p0, @p1)", member, role);
                    break;
                }
            default: throw new SqlErr(2812, $"Could not find stored procedure '{ts[0].V}'.");
        }
        return (0, -1);
    }

    // ---------------------------------------------------------------- transactions

    public void Begin(Ctx c, Tok o)
    {
        if (c.TranCount++ > 0) return;
        Exec(c.Conn, "BEGIN");
        c.TranId = Interlocked.Increment(ref tranIds);
        o.Env(8, BitConverter.GetBytes(c.TranId), []);
    }

    public void End(Ctx c, bool commit, Tok o)
    {
        if (c.TranCount == 0)
            throw new SqlErr(commit ? 3902 : 3903, commit ? "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION." : "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        if (commit && --c.TranCount > 0) return;
        c.TranCount = 0;
        Exec(c.Conn, commit ? "COMMIT" : "ROLLBACK");
        o.Env(commit ? 9 : 10, [], BitConverter.GetBytes(c.TranId));
    }
}
