// Stand-in for SQL Server's BACKUP DATABASE and RESTORE DATABASE: a backup file is PostgreSQL's own
// plain dump (pg_dump) of the database's schema; RESTORE loads such a dump under the name it is given
// (the dumped schema is renamed), or loads a plain SQL script (the program's template database) into a
// new schema, refused over an existing database of another name unless WITH REPLACE; the files that
// MOVE names are written. Paths are the server's own: backslashes are taken as folder separators.
using System.Diagnostics;
using System.Text.RegularExpressions;
using Npgsql;

namespace SqlServerStandIn;

static class BackupRestore
{
    static readonly Regex Backup = new(@"^\s*BACKUP\s+DATABASE\s+\[?((?:[^\]]|\]\])+?)\]?\s+TO\s+DISK\s*=\s*N?'((?:[^']|'')*)'",
        RegexOptions.IgnoreCase | RegexOptions.Singleline);
    static readonly Regex Restore = new(@"^\s*RESTORE\s+DATABASE\s+\[?((?:[^\]]|\]\])+?)\]?\s+FROM\s+DISK\s*=\s*N?'((?:[^']|'')*)'",
        RegexOptions.IgnoreCase | RegexOptions.Singleline);
    static readonly Regex DumpedSchema = new(@"^CREATE SCHEMA (\w+);", RegexOptions.Multiline);
    static readonly Regex Move = new(@"\bMOVE\s+N?'(?:[^']|'')*'\s+TO\s+N?'((?:[^']|'')*)'", RegexOptions.IgnoreCase);
    static readonly Regex WithReplace = new(@"\bWITH\b.*\bREPLACE\b", RegexOptions.IgnoreCase | RegexOptions.Singleline);

    /// <summary>Runs a BACKUP or RESTORE statement; false when the statement is neither.</summary>
    public static bool TryRun(string sql)
    {
        var m = Backup.Match(sql);
        if (m.Success)
        {
            string schema = Name(m.Groups[1].Value), file = FilePath(m.Groups[2].Value);
            if (!Exists(schema)) throw new Exception($"Database '{m.Groups[1].Value}' does not exist.");
            Run("pg_dump", $"--schema={Quote(schema)} --no-owner --no-privileges --file={Quote(file)}", null);
            return true;
        }
        m = Restore.Match(sql);
        if (!m.Success) return false;
        string target = Name(m.Groups[1].Value), path = FilePath(m.Groups[2].Value);
        if (!File.Exists(path)) throw new Exception($"Cannot open backup device '{m.Groups[2].Value}'. Operating system error 2.");
        string text = File.ReadAllText(path);
        var dumped = DumpedSchema.Match(text);
        // As SQL Server: a backup of another database (the template is one) is not restored over an
        // existing database unless WITH REPLACE.
        if (Exists(target) && !(dumped.Success && dumped.Groups[1].Value == target) && !WithReplace.IsMatch(sql))
            throw new Exception($"The backup set holds a backup of a database other than the existing '{m.Groups[1].Value}' database.\n" +
                                "RESTORE DATABASE is terminating abnormally.");
        string script;
        if (!dumped.Success)
            script = $"DROP SCHEMA IF EXISTS \"{target}\" CASCADE;\nCREATE SCHEMA \"{target}\";\n" +
                     $"SET search_path = \"{target}\", public;\n\\i {PsqlQuote(path)}\n";
        else if (dumped.Groups[1].Value == target)
            script = $"DROP SCHEMA IF EXISTS \"{target}\" CASCADE;\n\\i {PsqlQuote(path)}\n";
        else
        {
            string source = dumped.Groups[1].Value, keep = "tds_restore_" + source;
            script = $"DROP SCHEMA IF EXISTS \"{target}\" CASCADE;\n" +
                     (Exists(source) ? $"ALTER SCHEMA \"{source}\" RENAME TO \"{keep}\";\n" : "") +
                     $"\\i {PsqlQuote(path)}\nALTER SCHEMA \"{source}\" RENAME TO \"{target}\";\n" +
                     (Exists(source) ? $"ALTER SCHEMA \"{keep}\" RENAME TO \"{source}\";\n" : "");
        }
        Run("psql", "--quiet --no-psqlrc --single-transaction -v ON_ERROR_STOP=1", script);
        // The data and log files that MOVE names are made, as SQL Server makes them (here they hold
        // only the database's name: the data stays in PostgreSQL).
        foreach (Match f in Move.Matches(sql))
        {
            string file = FilePath(f.Groups[1].Value);
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllText(file, target + "\n");
        }
        return true;
    }

    // A database name is the schema's name, in lower case as the stand-in keeps it.
    static string Name(string s) => s.Replace("]]", "]").ToLowerInvariant();
    static string FilePath(string s) => s.Replace("''", "'").Replace('\\', '/');
    static string Quote(string s) => "'" + s.Replace("'", "'\\''") + "'";
    static string PsqlQuote(string s) => "'" + s.Replace("'", "''") + "'";

    static bool Exists(string schema)
    {
        using var pg = new NpgsqlConnection(Program.PgConnString);
        pg.Open();
        using var cmd = new NpgsqlCommand("SELECT 1 FROM pg_namespace WHERE nspname = @n", pg);
        cmd.Parameters.AddWithValue("n", schema);
        return cmd.ExecuteScalar() != null;
    }

    static void Run(string tool, string args, string stdin)
    {
        var cs = new NpgsqlConnectionStringBuilder(Program.PgConnString);
        string bin = Directory.GetDirectories("/usr/lib/postgresql").OrderBy(d => int.TryParse(Path.GetFileName(d), out var v) ? v : 0)
            .Select(d => Path.Combine(d, "bin", tool)).Last(File.Exists);
        string cmdLine = $"{Quote(bin)} -h {cs.Host} -p {cs.Port} -U {Quote(cs.Username)} -d {Quote(cs.Database)} {args}";
        var psi = new ProcessStartInfo("/bin/sh", new[] { "-c", cmdLine })
        {
            RedirectStandardInput = true, RedirectStandardError = true, RedirectStandardOutput = true
        };
        psi.Environment["PGOPTIONS"] = "-c client_min_messages=warning";
        using var p = Process.Start(psi);
        var err = p.StandardError.ReadToEndAsync();
        var outp = p.StandardOutput.ReadToEndAsync();
        if (stdin != null) p.StandardInput.Write(stdin);
        p.StandardInput.Close();
        p.WaitForExit();
        if (p.ExitCode != 0) throw new Exception($"{tool}: {err.Result.Trim()}");
    }
}
