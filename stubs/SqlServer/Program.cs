// Replaces Microsoft SQL Server: entry point of the stand-in (TDS on 127.0.0.1, storage in PostgreSQL).
// usage: SqlServerStandIn --port 1433 --pg "<Npgsql connection string>" [--schema file.sql]
using Npgsql;
using SqlServerStandIn;

int port = 1433; string pgConn = null, schema = null;
for (int i = 0; i + 1 < args.Length; i += 2)
    switch (args[i]) { case "--port": port = int.Parse(args[i + 1]); break; case "--pg": pgConn = args[i + 1]; break; case "--schema": schema = args[i + 1]; break; }
if (pgConn == null) { Console.Error.WriteLine("--pg <connection string> is required"); return 2; }
pgConn += ";Include Error Detail=true";

using (var c = new NpgsqlConnection(pgConn))
{
    c.Open();
    Engine.Setup(c);
    Engine.LoadSchema(c, true);
    bool empty = Convert.ToInt64(new NpgsqlCommand("SELECT count(*) FROM information_schema.tables WHERE table_schema = 'public'", c).ExecuteScalar()) == 0;
    if (schema != null && empty)
    {
        Console.WriteLine($"loading {schema}");
        using var e = new Engine(pgConn);
        bool failed = false;
        // Splitting the script on lines holding only GO copies what client tools such as sqlcmd
        // do; SQL Server itself does not accept GO as a statement.
        foreach (var batch in System.Text.RegularExpressions.Regex.Split(File.ReadAllText(schema), @"^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase))
            if (batch.Trim() != "") failed |= e.Execute(batch, null, new TokenWriter(), false);
        Console.WriteLine(failed ? "schema loaded with errors" : "schema loaded");
    }
}
Server.Listen(port, pgConn);
return 0;
