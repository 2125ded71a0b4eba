// Does what the RADIUS host does for one prepaid call: reads the caller's credit, asks how many
// seconds that credit buys for the called number, and what a call of the given seconds costs.
using System;
using System.Data.SqlClient;
using System.Data.SQLite;

static class Program
{
    static int Main(string[] args)
    {
        // Needs exactly seven arguments with lt or sql first; anything else prints the usage and
        // returns 2.
        if (args.Length != 7 || (args[0] != "lt" && args[0] != "sql"))
        {
            Console.Error.WriteLine("usage: HostCall lt <SQLite file> | sql <connection string>, then <users table> <user> <called number> <rate table> <seconds>");
            return 2;
        }
        string users = args[2], user = args[3], called = args[4], rates = args[5];
        // int.Parse throws on a seconds argument that is not a whole number.
        int seconds = int.Parse(args[6]);
        decimal credit, charged;
        int authorized;
        if (args[0] == "lt")
        {
            // For lt, args[1] is a file path put into the SQLite connection string.
            using (var conn = new SQLiteConnection("Data Source=" + args[1] + ";"))
            {
                conn.Open();
                var services = new TRServicesLT.Services();
                // The credit read here is passed on to AuthorizedAmount; ChargedAmount uses only
                // the seconds given, not the credit. The user name fills both of the first two
                // arguments.
                credit = services.CreditAmount(user, user, called, users, 0, conn);
                authorized = services.AuthorizedAmount(user, user, called, rates, credit, 0, conn);
                charged = services.ChargedAmount(user, user, called, rates, seconds, 0, conn);
            }
        }
        else
        {
            // For sql, args[1] is used as the whole SqlClient connection string.
            using (var conn = new SqlConnection(args[1]))
            {
                conn.Open();
                var services = new TRServices.Services();
                credit = services.CreditAmount(user, user, called, users, 0, conn);
                authorized = services.AuthorizedAmount(user, user, called, rates, credit, 0, conn);
                charged = services.ChargedAmount(user, user, called, rates, seconds, 0, conn);
            }
        }
        Console.WriteLine("Credit: " + credit);
        Console.WriteLine("Authorized seconds: " + authorized);
        Console.WriteLine("Charged amount for " + seconds + " seconds: " + charged);
        return 0;
    }
}
