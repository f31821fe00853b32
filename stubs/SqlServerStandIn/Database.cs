// Stand-in for SQL Server (a TDS server over SQLite for the library desk program).
// This file: one database = one SQLite file. It creates the file from the T-SQL schema when it is new, keeps the
// catalog (tables and views with their SQL Server types), and runs T-SQL batches statement by statement
// (autocommit, one at a time) through the translator, returning typed result sets, row counts or an error.
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

// What one statement gives back: a result set (Cols/Rows) or a row count, and the TDS command code.
sealed class Result
{
    public List<Col> Cols;
    public List<object[]> Rows;
    public long Count;
    public bool HasCount;
    public byte CurCmd;
}

sealed class Database
{
    public readonly string Name;
    readonly SqliteConnection conn;
    readonly Catalog cat = new();
    readonly object gate = new();
    [ThreadStatic] static TSqlError pending; // an error raised inside a SQLite function call

    public Database(string name, string path, string schemaPath)
    {
        Name = name;
        bool isNew = !File.Exists(path);
        conn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Pooling = false }.ToString());
        conn.Open();
        conn.CreateCollation("JCI", Values.CompareText);
        conn.CreateFunction("tconv", (object v, long src, long dst, long len, long style, long scale) =>
            Guard(() => Values.Convert(v, new SqlType((K)src, 0, 0, (int)scale), new SqlType((K)dst, (int)len), (int)style)));
        conn.CreateFunction("t_like", (string v, string p, string esc, long unicode) =>
            v == null || p == null ? null : (long?)(Values.Like(v, p, esc, unicode != 0) ? 1 : 0));
        conn.CreateFunction("t_replace", (string s, string a, string b) => s == null || a == null || b == null ? null : Values.Replace(s, a, b));
        if (!isNew) { LoadCatalog(); return; }
        try
        {
            Sqlite("BEGIN");
            Sqlite("CREATE TABLE _standin_views (name TEXT, definition TEXT)");
            var script = File.ReadAllText(schemaPath);
            foreach (var batch in Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
            {
                Run(batch, new Dictionary<string, Param>(), out var err);
                if (err != null) throw new TSqlError(err.Number, err.Class, $"{schemaPath}: {err.Message}");
            }
            Sqlite("COMMIT");
        }
        catch
        {
            conn.Close();
            SqliteConnection.ClearAllPools();
            File.Delete(path);
            throw;
        }
    }

    static T Guard<T>(Func<T> f)
    {
        try { return f(); }
        catch (TSqlError e) { pending = e; throw; }
    }

    void Sqlite(string sql)
    {
        using var cmd = conn.CreateCommand();
        cmd.CommandText = sql;
        cmd.ExecuteNonQuery();
    }

    List<object[]> SqliteRows(string sql)
    {
        using var cmd = conn.CreateCommand();
        cmd.CommandText = sql;
        using var r = cmd.ExecuteReader();
        var rows = new List<object[]>();
        while (r.Read())
        {
            var row = new object[r.FieldCount];
            r.GetValues(row);
            rows.Add(row);
        }
        return rows;
    }

    // Tables come from SQLite (their declared types are the T-SQL ones); views are typed again from their T-SQL.
    void LoadCatalog()
    {
        foreach (var t in SqliteRows("SELECT name FROM sqlite_master WHERE type = 'table' AND name <> '_standin_views' AND name NOT LIKE 'sqlite%' ORDER BY rowid"))
        {
            var name = (string)t[0];
            var cols = SqliteRows($"PRAGMA table_info(\"{name.Replace("\"", "\"\"")}\")")
                .Select(c => new Col((string)c[1], (string)c[1], SqlType.FromDecl((string)c[2]))).ToList();
            cat.Add(new Rel(name, false, cols));
        }
        foreach (var v in SqliteRows("SELECT definition FROM _standin_views ORDER BY rowid"))
        {
            var text = (string)v[0];
            var script = (TSqlScript)new TSql160Parser(true).Parse(new StringReader(text), out _);
            cat.Add(new Translator(cat, new Dictionary<string, Param>()).Translate(script.Batches[0].Statements[0], text).NewRel);
        }
    }

    // Runs a batch: statements in order until the first error, which is returned beside the results so far.
    public List<Result> Run(string text, IReadOnlyDictionary<string, Param> prms, out TSqlError error)
    {
        var results = new List<Result>();
        error = null;
        // One batch runs at a time per database here, so a long batch holds up every other
        // connection to it, whereas SQL Server runs sessions concurrently.
        lock (gate)
        {
            try
            {
                var script = (TSqlScript)new TSql160Parser(true).Parse(new StringReader(text), out var errs);
                // Every parse error becomes error 102 with the parser's own message here, whereas
                // SQL Server words its syntax errors itself and also uses other numbers for them.
                if (errs.Count > 0) throw new TSqlError(102, 15, errs[0].Message);
                // The first failing statement stops the rest of the batch here, whereas SQL Server
                // goes on after a statement-level error such as a duplicate key.
                foreach (var st in script.Batches.SelectMany(b => b.Statements))
                    results.Add(Execute(new Translator(cat, prms).Translate(st, text.Substring(st.StartOffset, st.FragmentLength)), prms));
            }
            catch (TSqlError e) { error = e; }
            catch (Exception e) { error = new TSqlError(50000, 16, "SQL Server stand-in: " + e.Message); }
        }
        return results;
    }

    Result Execute(Plan p, IReadOnlyDictionary<string, Param> prms)
    {
        if (p.Kind == PlanKind.Set) return new Result();
        using var cmd = conn.CreateCommand();
        cmd.CommandText = p.Sql;
        foreach (var prm in prms.Values) cmd.Parameters.AddWithValue(prm.Sql, prm.Value ?? DBNull.Value);
        try
        {
            switch (p.Kind)
            {
                case PlanKind.Select:
                    var rows = new List<object[]>();
                    using (var r = cmd.ExecuteReader())
                        while (r.Read())
                            rows.Add(p.Cols.Select((c, i) => Values.ToClr(r.IsDBNull(i) ? null : r.GetValue(i), c.Type)).ToArray());
                    return new Result { Cols = p.Cols, Rows = rows, Count = rows.Count, HasCount = true, CurCmd = p.CurCmd };
                case PlanKind.Dml:
                    return new Result { Count = cmd.ExecuteNonQuery(), HasCount = true, CurCmd = p.CurCmd };
                default:
                    cmd.ExecuteNonQuery();
                    if (p.ViewText != null)
                    {
                        cmd.CommandText = "INSERT INTO _standin_views VALUES ($n, $d)";
                        cmd.Parameters.AddWithValue("$n", p.NewRel.Name);
                        cmd.Parameters.AddWithValue("$d", p.ViewText);
                        cmd.ExecuteNonQuery();
                    }
                    cat.Add(p.NewRel);
                    return new Result();
            }
        }
        catch (SqliteException e)
        {
            throw pending ?? Map(e);
        }
        finally { pending = null; }
    }

    TSqlError Map(SqliteException e)
    {
        var m = Regex.Match(e.Message, @"(NOT NULL|UNIQUE) constraint failed: ([^.]+)\.([^'\s]+)");
        if (m.Success && m.Groups[1].Value == "NOT NULL")
            return new(515, 16, $"Cannot insert the value NULL into column '{m.Groups[3].Value}', table '{Name}.dbo.{m.Groups[2].Value}'; column does not allow nulls. INSERT fails.", 2);
        if (m.Success)
            return new(2627, 14, $"Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo.{m.Groups[2].Value}'.");
        return new(50000, 16, "SQL Server stand-in: SQLite: " + e.Message);
    }
}
