// Stand-in for Microsoft SQL Server: one client connection. Reads TDS messages (PRELOGIN, LOGIN7,
// SQL batch, RPC, Transaction Manager request, attention), runs their statements on a PostgreSQL
// connection of its own and answers with TDS tokens.
using System.Data;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn;

class Session
{
    readonly TcpClient client;
    readonly NetworkStream ns;
    NpgsqlConnection pg;
    string database = "master";
    int packetSize = 4096;
    byte packetId;
    bool inTx;
    long txId;

    public Session(TcpClient c) { client = c; ns = c.GetStream(); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = ReadMessage();
                if (data == null) break;
                if ((status & 0x18) != 0) ResetConnection((status & 0x08) != 0);
                switch (type)
                {
                    case 0x12: PreLogin(); break;
                    // Unlike SQL Server, this login accepts any user name and password. Only the
                    // database named in the login is checked, and a missing one fails with error
                    // 4060.
                    case 0x10: if (!Login(data)) return; break;
                    case 0x01: Batch(data); break;
                    case 0x03: Rpc(data); break;
                    case 0x0E: TransactionManager(data); break;
                    // Attention is only acknowledged. Each statement here runs to completion
                    // before the next message is read, so nothing is cancelled the way SQL Server
                    // cancels a running request.
                    case 0x06: { var w = new TokenWriter(); w.Done(0xFD, 0x20, 0, 0); Send(w); break; }
                    default: Console.Error.WriteLine($"unknown packet type 0x{type:X2}"); return;
                }
            }
        }
        catch (Exception e) when (e is IOException || e is SocketException) { }
        catch (Exception e) { Console.Error.WriteLine(e); }
        finally
        {
            pg?.Dispose();
            client.Dispose();
        }
    }

    // ---- framing ----
    byte[] ReadExact(int n)
    {
        var b = new byte[n];
        for (int got = 0; got < n;)
        {
            int r = ns.Read(b, got, n - got);
            if (r <= 0) return null;
            got += r;
        }
        return b;
    }

    (byte, byte, byte[]) ReadMessage()
    {
        var ms = new MemoryStream();
        byte type = 0, status = 0;
        bool first = true;
        while (true)
        {
            var h = ReadExact(8);
            if (h == null) return (0, 0, null);
            int len = (h[2] << 8) | h[3];
            var body = ReadExact(len - 8);
            if (body == null) return (0, 0, null);
            if (first) { type = h[0]; status = h[1]; first = false; }
            ms.Write(body);
            if ((h[1] & 0x01) != 0) return (type, status, ms.ToArray());
        }
    }

    void Send(TokenWriter w) => Send(0x04, w.Ms.ToArray());

    void Send(byte type, byte[] payload)
    {
        int chunk = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(chunk, payload.Length - off);
            bool last = off + n >= payload.Length;
            var h = new byte[] { type, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0x34, ++packetId, 0 };
            ns.Write(h);
            ns.Write(payload, off, n);
            off += n;
        } while (off < payload.Length);
        ns.Flush();
    }

    static int U16(byte[] d, int p) => d[p] | (d[p + 1] << 8);
    static string Utf16(byte[] d, int p, int chars) => Encoding.Unicode.GetString(d, p, 2 * chars);

    // ---- login ----
    void PreLogin()
    {
        // VERSION, ENCRYPTION = NOT_SUP (no TLS at all), INSTOPT, MARS off.
        var opts = new (byte Token, byte[] Data)[]
        {
            (0, new byte[] { 16, 0, 0x0F, 0xA0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (4, new byte[] { 0 })
        };
        var ms = new MemoryStream();
        int off = opts.Length * 5 + 1;
        foreach (var o in opts)
        {
            ms.WriteByte(o.Token); ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off);
            ms.WriteByte((byte)(o.Data.Length >> 8)); ms.WriteByte((byte)o.Data.Length);
            off += o.Data.Length;
        }
        ms.WriteByte(0xFF);
        foreach (var o in opts) ms.Write(o.Data);
        Send(0x04, ms.ToArray());
    }

    bool Login(byte[] d)
    {
        int requested = (int)BitConverter.ToUInt32(d, 8);
        string db = Utf16(d, U16(d, 68), U16(d, 70));
        if (db == "") db = "master";
        var w = new TokenWriter();
        try
        {
            pg = new NpgsqlConnection(Program.PgConnString);
            pg.Open();
            using (var cmd = new NpgsqlCommand("SELECT 1 FROM pg_namespace WHERE nspname = @n", pg))
            {
                cmd.Parameters.AddWithValue("n", db.ToLowerInvariant());
                if (cmd.ExecuteScalar() == null)
                {
                    w.Error(4060, 11, $"Cannot open database \"{db}\" requested by the login. The login failed.");
                    w.Done(0xFD, 0x02, 0, 0);
                    Send(w);
                    return false;
                }
            }
            database = db;
            SetSearchPath();
        }
        catch (Exception e)
        {
            w.Error(18456, 14, "Login failed: " + e.Message);
            w.Done(0xFD, 0x02, 0, 0);
            Send(w);
            return false;
        }
        w.EnvChange(1, db, "master");
        w.EnvChangeBytes(7, new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }, Array.Empty<byte>());
        w.EnvChange(2, "us_english", "");
        w.LoginAck();
        int size = requested >= 512 && requested <= 32767 ? requested : 4096;
        w.EnvChange(4, size.ToString(), "4096");
        w.Done(0xFD, 0, 0, 0);
        Send(w);
        packetSize = size;
        return true;
    }

    void SetSearchPath()
    {
        using var cmd = new NpgsqlCommand($"SET search_path TO \"{database.ToLowerInvariant().Replace("\"", "\"\"")}\", public", pg);
        cmd.ExecuteNonQuery();
    }

    void ResetConnection(bool endTransaction)
    {
        // A reset here only rolls back an open transaction when asked and sets the search path
        // again. Other session state that SQL Server clears on reset, such as SET options and
        // temporary tables, is left as it is.
        if (inTx && endTransaction) { Exec("ROLLBACK"); inTx = false; }
        SetSearchPath();
    }

    void Exec(string sql)
    {
        using var cmd = new NpgsqlCommand(sql, pg);
        cmd.ExecuteNonQuery();
    }

    // ---- requests ----
    void Batch(byte[] d)
    {
        int headers = (int)BitConverter.ToUInt32(d, 0);
        Execute(Encoding.Unicode.GetString(d, headers, d.Length - headers), new(), false);
    }

    void Rpc(byte[] d)
    {
        int p = (int)BitConverter.ToUInt32(d, 0);
        int nameLen = U16(d, p); p += 2;
        string proc;
        if (nameLen == 0xFFFF) { proc = U16(d, p) == 10 ? "sp_executesql" : "proc#" + U16(d, p); p += 2; }
        else { proc = Utf16(d, p, nameLen); p += 2 * nameLen; }
        p += 2; // option flags
        var r = new ParamReader(d, p);
        var ps = new List<(string Name, object Value, NpgsqlDbType Type)>();
        try
        {
            while (r.More) ps.Add(r.Read());
        }
        catch (Exception e)
        {
            var w = new TokenWriter();
            w.Error(8000, 16, e.Message);
            w.Done(0xFE, 0x02, 0, 0);
            Send(w);
            return;
        }
        // Only sp_executesql is run. Any other procedure called by RPC gets error 2812, where SQL
        // Server would run it.
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || ps.Count == 0)
        {
            var w = new TokenWriter();
            w.Error(2812, 16, $"Could not find stored procedure '{proc}'.");
            w.Done(0xFE, 0x02, 0, 0);
            Send(w);
            return;
        }
        // The parameter declaration string is skipped. Each parameter's type comes from its TDS
        // type, not from the declaration as in SQL Server.
        Execute(ps[0].Value.ToString(), ps.Skip(2).ToList(), true);
    }

    void TransactionManager(byte[] d)
    {
        int p = (int)BitConverter.ToUInt32(d, 0);
        int req = U16(d, p);
        var w = new TokenWriter();
        var desc = BitConverter.GetBytes(txId);
        try
        {
            switch (req)
            {
                case 5: // begin
                    Exec("BEGIN");
                    inTx = true;
                    desc = BitConverter.GetBytes(++txId);
                    w.EnvChangeBytes(8, desc, Array.Empty<byte>());
                    break;
                case 7: // commit
                    Exec("COMMIT");
                    inTx = false;
                    w.EnvChangeBytes(9, Array.Empty<byte>(), desc);
                    break;
                case 8: // rollback
                    Exec("ROLLBACK");
                    inTx = false;
                    w.EnvChangeBytes(10, Array.Empty<byte>(), desc);
                    break;
                default:
                    // Only begin, commit and rollback are handled. Any other Transaction Manager
                    // request gets error 8001 instead of being carried out.
                    w.Error(8001, 16, $"transaction request {req} is not supported");
                    w.Done(0xFD, 0x02, 0, 0);
                    Send(w);
                    return;
            }
            w.Done(0xFD, 0, 0, 0);
        }
        catch (PostgresException e)
        {
            w = new TokenWriter();
            w.Error(ErrorNumber(e), 16, e.MessageText);
            w.Done(0xFD, 0x02, 0, 0);
        }
        Send(w);
    }

    // ---- statements ----
    static readonly Regex SetOption = new(@"\bSET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\s*;?", RegexOptions.IgnoreCase);
    static readonly Regex AlterDb = new(@"^\s*ALTER\s+DATABASE\s+.*\bSET\s+(SINGLE_USER|MULTI_USER)\b", RegexOptions.IgnoreCase | RegexOptions.Singleline);
    static readonly Regex AddLinked = new(@"^\s*EXEC(UTE)?\s+sp_addlinkedserver\s+@server\s*=\s*(@\w+|N?'[^']*')", RegexOptions.IgnoreCase);
    static readonly Regex AddLinkedLogin = new(@"^\s*EXEC(UTE)?\s+sp_addlinkedsrvlogin\b", RegexOptions.IgnoreCase);

    /// <summary>
    /// PostgreSQL errors with any other SQLSTATE all become number 50000 rather than the number SQL
    /// Server would give.
    /// </summary>
    static int ErrorNumber(PostgresException e) => e.SqlState switch
    {
        "23505" => 2627, // unique key
        "23503" => 547,  // foreign key
        "23502" => 515,  // NULL into NOT NULL
        "42P01" => 208,  // invalid object name
        "42703" => 207,  // invalid column name
        "42601" => 102,  // syntax
        _ => 50000
    };

    void Execute(string sql, List<(string Name, object Value, NpgsqlDbType Type)> ps, bool rpc)
    {
        var w = new TokenWriter();
        bool failed = false;
        bool savepoint = false;
        try
        {
            // ALTER DATABASE SET SINGLE_USER or MULTI_USER and sp_addlinkedsrvlogin are accepted
            // and do nothing.
            if (AlterDb.IsMatch(sql) || AddLinkedLogin.IsMatch(sql) || BackupRestore.TryRun(sql)) sql = "";
            var link = AddLinked.Match(sql);
            if (link.Success)
            {
                string srv = $"CAST({link.Groups[2].Value} AS varchar(128))";
                sql = $"INSERT INTO sys.servers (name, data_source) SELECT {srv}, {srv} " +
                      $"WHERE NOT EXISTS (SELECT 1 FROM sys.servers WHERE name = {srv})";
            }
            bool schemaOnly = Regex.IsMatch(sql, @"\bSET\s+FMTONLY\s+ON\b", RegexOptions.IgnoreCase);
            bool keyInfo = schemaOnly || Regex.IsMatch(sql, @"\bSET\s+NO_BROWSETABLE\s+ON\b", RegexOptions.IgnoreCase);
            sql = SetOption.Replace(sql, "");
            var names = new Dictionary<string, string>();
            string pgSql = Translator.Translate(sql, names);
            long affected = -1;
            if (pgSql.Trim().Trim(';').Trim() != "")
            {
                if (inTx) { Exec("SAVEPOINT tds_stmt"); savepoint = true; }
                using var cmd = new NpgsqlCommand(pgSql, pg);
                foreach (var (name, value, type) in ps)
                    cmd.Parameters.Add(new NpgsqlParameter(name.TrimStart('@'), type) { Value = value });
                var behavior = schemaOnly ? CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo
                    : keyInfo ? CommandBehavior.KeyInfo : CommandBehavior.Default;
                using (var reader = cmd.ExecuteReader(behavior))
                {
                    do
                    {
                        if (reader.FieldCount > 0) ResultSet(w, reader, names, keyInfo, rpc);
                    } while (reader.NextResult());
                    affected = reader.RecordsAffected;
                }
                if (savepoint) Exec("RELEASE SAVEPOINT tds_stmt");
            }
            if (rpc)
            {
                if (affected >= 0) w.Done(0xFF, 0x11, 0xC5, affected);
            }
            else w.Done(0xFD, affected >= 0 ? 0x10 : 0, affected >= 0 ? 0xC5 : 0, Math.Max(affected, 0));
        }
        catch (Exception e)
        {
            failed = true;
            if (savepoint) { try { Exec("ROLLBACK TO SAVEPOINT tds_stmt"); } catch { } }
            w = new TokenWriter();
            if (e is PostgresException pe) w.Error(ErrorNumber(pe), 16, pe.MessageText);
            else w.Error(50000, 16, e.Message);
            if (!rpc) w.Done(0xFD, 0x02, 0, 0);
        }
        if (rpc)
        {
            w.ReturnStatus(failed ? -6 : 0);
            w.Done(0xFE, failed ? 0x02 : 0, 0, 0);
        }
        Send(w);
    }

    string Spell(string pgName, Dictionary<string, string> names)
    {
        if (pgName == null) return null;
        if (names.TryGetValue(pgName, out var s)) return s;
        if (Program.SchemaNames.TryGetValue(pgName, out s)) return s;
        return pgName;
    }

    void ResultSet(TokenWriter w, NpgsqlDataReader reader, Dictionary<string, string> names, bool browse, bool rpc)
    {
        var schema = reader.GetColumnSchema();
        var rows = new List<object[]>();
        while (reader.Read())
        {
            var vals = new object[reader.FieldCount];
            for (int i = 0; i < vals.Length; i++)
            {
                try { vals[i] = reader.IsDBNull(i) ? DBNull.Value : reader.GetValue(i); }
                catch (InvalidCastException) { vals[i] = reader.GetString(i); }
            }
            rows.Add(vals);
        }
        var cols = new List<WireCol>();
        for (int i = 0; i < schema.Count; i++)
        {
            var c = schema[i];
            var wc = new WireCol
            {
                Name = Spell(c.ColumnName, names) ?? "",
                Nullable = c.AllowDBNull != false,
                BaseTable = Spell(c.BaseTableName, names),
                BaseColumn = Spell(c.BaseColumnName, names),
                IsKey = c.IsKey == true,
            };
            wc.IsExpression = string.IsNullOrEmpty(c.BaseColumnName);
            var t = c.DataType;
            // Date, DateOnly and DateTimeOffset values all go out as datetime, and types not
            // listed here go out as nvarchar. SQL Server instead sends each column's own type.
            if (t == typeof(int)) { wc.Type = 0x26; wc.MaxLen = 4; }
            else if (t == typeof(short)) { wc.Type = 0x26; wc.MaxLen = 2; }
            else if (t == typeof(long)) { wc.Type = 0x26; wc.MaxLen = 8; }
            else if (t == typeof(bool)) { wc.Type = 0x68; wc.MaxLen = 1; }
            else if (t == typeof(double) || t == typeof(float)) { wc.Type = 0x6D; wc.MaxLen = 8; }
            else if (t == typeof(decimal))
            {
                wc.Type = 0x6A;
                int prec = c.NumericPrecision is int np && np > 0 ? Math.Min(np, 38) : 38;
                int scale = c.NumericScale is int sc && c.NumericPrecision is int np2 && np2 > 0 ? sc
                    : rows.Select(r => r[i] is decimal m ? TokenWriter.ScaleOf(m) : 0).DefaultIfEmpty(0).Max();
                wc.Precision = (byte)prec;
                wc.Scale = (byte)Math.Min(scale, prec);
            }
            else if (t == typeof(DateTime) || t == typeof(DateOnly) || t == typeof(DateTimeOffset)) { wc.Type = 0x6F; wc.MaxLen = 8; }
            else if (t == typeof(byte[])) { wc.Type = 0xA5; wc.MaxLen = 0xFFFF; }
            else
            {
                wc.Type = 0xE7;
                wc.MaxLen = c.ColumnSize is int size && size > 0 && size <= 4000 ? 2 * size : 0xFFFF;
            }
            cols.Add(wc);
        }
        w.ColMetadata(cols);
        if (browse) w.BrowseInfo(cols);
        foreach (var r in rows) w.Row(cols, r);
        w.Done(rpc ? (byte)0xFF : (byte)0xFD, 0x11, 0xC1, rows.Count);
    }
}
