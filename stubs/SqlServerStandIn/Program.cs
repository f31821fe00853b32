// Stand-in for SQL Server (a TDS server over SQLite for the library desk program).
// This file: the command line, the listener on 127.0.0.1, the SQL login, the databases (one SQLite file each,
// chosen by the database name of the login) and the optional log of every batch and RPC.
//   dotnet SqlServerStandIn.dll --port <n> --data <folder> --schema <SchoolLibrary.sql> [--user u --password p] [--log <file>]
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

sealed class Server
{
    public string User = "library", Password = "library", DataDir, SchemaPath;
    StreamWriter log;
    readonly Dictionary<string, Database> dbs = new();

    static int Main(string[] args)
    {
        var s = new Server();
        int port = 1433;
        string logPath = null;
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--port": port = int.Parse(args[i + 1]); break;
                case "--data": s.DataDir = args[i + 1]; break;
                case "--schema": s.SchemaPath = args[i + 1]; break;
                case "--user": s.User = args[i + 1]; break;
                case "--password": s.Password = args[i + 1]; break;
                case "--log": logPath = args[i + 1]; break;
                default: return Usage($"unknown option {args[i]}");
            }
        }
        if (args.Length % 2 != 0) return Usage($"option {args[^1]} needs a value");
        if (s.DataDir == null || s.SchemaPath == null) return Usage("--data and --schema are required");
        if (!File.Exists(s.SchemaPath)) return Usage($"schema file not found: {s.SchemaPath}");
        Directory.CreateDirectory(s.DataDir);
        if (logPath != null) s.log = new StreamWriter(logPath, true, new UTF8Encoding(false)) { AutoFlush = true };

        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.Out.WriteLine($"listening on 127.0.0.1:{((IPEndPoint)listener.LocalEndpoint).Port}");
        Console.Out.Flush();
        for (int id = 1; ; id++)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            var session = new TdsSession(client, s, id);
            new Thread(session.Run) { IsBackground = true }.Start();
        }
    }

    static int Usage(string message)
    {
        Console.Error.WriteLine(message);
        Console.Error.WriteLine("usage: SqlServerStandIn --port <n> --data <folder> --schema <SchoolLibrary.sql> [--user u --password p] [--log <file>]");
        return 2;
    }

    // The database of a login; a new one is created from the schema file.
    public Database Open(string name)
    {
        lock (dbs)
        {
            if (dbs.TryGetValue(Values.Fold(name), out var db)) return db;
            var file = new string(name.ToLowerInvariant().Select(c => char.IsLetterOrDigit(c) || c is '_' or '-' ? c : '_').ToArray()) + ".sqlite";
            try { db = new Database(name, Path.Combine(DataDir, file), SchemaPath); }
            catch (TSqlError e) { throw new TSqlError(4060, 11, $"Cannot open database \"{name}\" requested by the login. The login failed. ({e.Message})"); }
            return dbs[Values.Fold(name)] = db;
        }
    }

    public void Log(string line)
    {
        if (log == null) return;
        lock (log) log.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss.fff} {line}");
    }
}
