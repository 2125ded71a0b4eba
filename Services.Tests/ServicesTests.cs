/*
 * Runs the same checks against both Services implementations, TRServicesLT over a SQLite
 * connection and TRServices over SqlClient, each in a fresh database. Each test builds a Database,
 * fills its Users or Rates table through Execute or AddRate, then calls Credit, Authorized or
 * Charged, which pick the implementation from the connection's runtime type. For the SQL backend,
 * the Database starts the server process from the stubs folder on a free loopback port and kills
 * it in Dispose. The assembly attribute makes the tests run one after another.
 */
using System;
using System.Data.Common;
using System.Data.SqlClient;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// A database for one test, on SQLite ("LT", TRServicesLT) or on the SQL Server stand-in of stubs/
/// ("SQL", TRServices), with the Rates table as the Rate Editor makes it and a Users table.
/// </summary>
sealed class Database : IDisposable
{
    /// <summary>
    /// Either a SQLiteConnection or a SqlConnection; the Credit, Authorized and Charged helpers
    /// test its type to choose TRServicesLT or TRServices.
    /// </summary>
    readonly DbConnection conn;
    readonly Process standIn;

    public Database(string backend)
    {
        string file = Path.Combine(Path.GetTempPath(), "services-" + Guid.NewGuid().ToString("N") + ".db");
        if (backend == "LT")
            conn = new SQLiteConnection("Data Source=" + file + ";");
        else
        {
            // Binding to port 0 lets the OS pick a free port; the listener is stopped at once so
            // the server process can bind that port itself.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            var root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(root.FullName, "stubs"))) root = root.Parent;
            string dll = Directory.GetFiles(Path.Combine(root.FullName, "stubs", "SqlServerStandIn", "bin"), "SqlServerStandIn.dll", SearchOption.AllDirectories).First();
            standIn = Process.Start(new ProcessStartInfo("dotnet", $"\"{dll}\" {port} host secret \"{file}\"") { UseShellExecute = false, RedirectStandardOutput = true });
            // Waits for the server's first output line, its listening message, so the connection
            // below is not tried before the server accepts connections.
            standIn.StandardOutput.ReadLine();
            conn = new SqlConnection($"Data Source=127.0.0.1,{port};User ID=host;Password=secret");
        }
        conn.Open();
        Execute("CREATE TABLE Rates ([Name] nvarchar(50), [Prefix] varchar(128), [Destination] nvarchar(50), [Resolution] int, [Price] float, [Type] nvarchar(50))");
        Execute("CREATE TABLE Users ([UserName] nvarchar(50), [Attribute] nvarchar(50), [Val] nvarchar(50), [AttrType] int)");
    }

    public void Execute(string sql, params object[] values)
    {
        using (var command = conn.CreateCommand())
        {
            command.CommandText = sql;
            for (int i = 0; i < values.Length; i++)
            {
                var parameter = command.CreateParameter();
                parameter.ParameterName = "@p" + i;
                parameter.Value = values[i];
                command.Parameters.Add(parameter);
            }
            command.ExecuteNonQuery();
        }
    }

    public void AddRate(string table, string prefix, int resolution, string price) =>
        Execute("INSERT into Rates values(@p0, @p1, '', @p2, @p3, 'VoIP')", table, prefix, resolution.ToString(), price);

    public decimal Credit(string user) => conn is SqlConnection sql
        ? new TRServices.Services().CreditAmount(user, user, "", "Users", 0, sql)
        : new TRServicesLT.Services().CreditAmount(user, user, "", "Users", 0, (SQLiteConnection)conn);

    public int Authorized(string number, string table, decimal credit) => conn is SqlConnection sql
        ? new TRServices.Services().AuthorizedAmount("u", "u", number, table, credit, 0, sql)
        : new TRServicesLT.Services().AuthorizedAmount("u", "u", number, table, credit, 0, (SQLiteConnection)conn);

    public decimal Charged(string number, string table, int seconds) => conn is SqlConnection sql
        ? new TRServices.Services().ChargedAmount("u", "u", number, table, seconds, 0, sql)
        : new TRServicesLT.Services().ChargedAmount("u", "u", number, table, seconds, 0, (SQLiteConnection)conn);

    public void Dispose()
    {
        conn.Dispose();
        standIn?.Kill();
    }
}

public class ServicesTests
{
    [Theory]
    [InlineData("LT")]
    [InlineData("SQL")]
    public void CreditAmountReadsTheCreditRowOrZero(string backend)
    {
        using (var db = new Database(backend))
        {
            // Alice has a soltelin|3 row with a padded value and a soltelin|4 row, and bob's row
            // has AttrType 1; the asserts expect 12.5 for alice and 0 for both bob and carol, who
            // has no row.
            db.Execute("INSERT into Users values(@p0, @p1, @p2, @p3)", "alice", "soltelin|3", " 12.5 ", "0");
            db.Execute("INSERT into Users values(@p0, @p1, @p2, @p3)", "alice", "soltelin|4", "99", "0");
            db.Execute("INSERT into Users values(@p0, @p1, @p2, @p3)", "bob", "soltelin|3", "7", "1");
            Assert.Equal(12.5m, db.Credit("alice"));
            Assert.Equal(0m, db.Credit("bob"));
            Assert.Equal(0m, db.Credit("carol"));
        }
    }

    [Theory]
    [InlineData("LT", "90123", 300)]
    [InlineData("SQL", "90123", 300)]
    [InlineData("LT", "9055", 600)]
    [InlineData("SQL", "9055", 600)]
    [InlineData("LT", "4420", 3600)]
    [InlineData("SQL", "4420", 3600)]
    [InlineData("LT", "1555", -1)]
    [InlineData("SQL", "1555", -1)]
    public void AuthorizedAmountUsesLongestPrefixZeroPriceOrNoMatch(string backend, string number, int seconds)
    {
        using (var db = new Database(backend))
        {
            // With credit 10: 90123 matches both 90 and 901, and the longer prefix wins at price 2
            // per 60 s, so 5 units give 300 s; 9055 matches only 90, so 10 units give 600; 44
            // costs 0, giving 3600; 1555 matches only a rate in table Other, giving -1.
            db.AddRate("Retail", "90", 60, "1");
            db.AddRate("Retail", "901", 60, "2");
            db.AddRate("Retail", "44", 60, "0");
            db.AddRate("Other", "1", 60, "1");
            Assert.Equal(seconds, db.Authorized(number, "Retail", 10m));
        }
    }

    [Theory]
    [InlineData("LT", "90123", 61, 4)]
    [InlineData("SQL", "90123", 61, 4)]
    [InlineData("LT", "90123", 30, 2)]
    [InlineData("SQL", "90123", 30, 2)]
    [InlineData("LT", "90123", 120, 4)]
    [InlineData("SQL", "90123", 120, 4)]
    [InlineData("LT", "1555", 60, -1)]
    [InlineData("SQL", "1555", 60, -1)]
    public void ChargedAmountCountsStartedUnits(string backend, string number, int seconds, int amount)
    {
        using (var db = new Database(backend))
        {
            // Units of 60 s are charged once started: 61 s at price 2 is 2 units, 4; 30 s is 1
            // unit, 2; 120 s is exactly 2 units, 4; 1555 matches no prefix, -1.
            db.AddRate("Retail", "90", 60, "1");
            db.AddRate("Retail", "901", 60, "2");
            Assert.Equal(amount, db.Charged(number, "Retail", seconds));
        }
    }
}
