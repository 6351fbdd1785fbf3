// Stand-in for Microsoft SQL Server: a TDS 7.4 listener on 127.0.0.1 that answers the program's
// System.Data.SqlClient (Mono's managed client) and hands each statement to PostgreSQL through Npgsql.
// Each SQL Server database is one PostgreSQL schema of one PostgreSQL database; the login's
// Initial Catalog sets search_path (`master` for server work). Covered: PRELOGIN without encryption,
// LOGIN7 with SQL authentication (any user and password), SQL batches, RPC sp_executesql with typed
// parameters, FillSchema / SqlCommandBuilder browse information, Transaction Manager requests,
// attention, and PostgreSQL errors as ERROR tokens.
// Usage: sqlserver --port 14330 --pg "Host=127.0.0.1;Port=55432;..." [--names file.sql ...]
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

static class Program
{
    public static string PgConnString;
    public static readonly Dictionary<string, string> SchemaNames = new();

    static int Main(string[] args)
    {
        int port = 14330;
        for (int i = 0; i < args.Length; i++)
        {
            switch (args[i])
            {
                case "--port": port = int.Parse(args[++i]); break;
                case "--pg": PgConnString = args[++i]; break;
                case "--names":
                    while (i + 1 < args.Length && !args[i + 1].StartsWith("--"))
                        Translator.CollectNames(File.ReadAllText(args[++i]), SchemaNames);
                    break;
            }
        }
        if (PgConnString == null) { Console.Error.WriteLine("--pg is required"); return 2; }
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"listening on 127.0.0.1:{port}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
        }
    }
}
