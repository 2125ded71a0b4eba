/*
 * Turns SQLite rate and credit rows into call amounts. AuthorizedAmount and ChargedAmount run the
 * same Rates query, picking the row whose Prefix is the longest leading match of the called
 * number. AuthorizedAmount converts a credit into allowed seconds, and ChargedAmount prices a
 * duration in whole Resolution units. CreditAmount reads a user's credit from a table named by the
 * caller. The connection is supplied by the caller and is neither opened nor closed here.
 */
using System;
using System.Linq;
using System.Data.SQLite;
using System.Globalization;
using Microsoft.VisualBasic;

namespace TRServicesLT
{
    public class Services
    {
        public int AuthorizedAmount(string Username, string CallingStationId, string CalledStationId, string ServiceTable, decimal Credit, int Direction, SQLiteConnection myConn)
        {
            int auth_amount = default;
            try
            {
                using (SQLiteCommand myCommand = myConn.CreateCommand())
                {
                    // With prefixes "44" and "4420", a called number "44207…" matches both, and
                    // ordering by prefix length keeps "4420".
                    myCommand.CommandText = "Select Resolution, Price from Rates where [Name] = @ServiceTable and Prefix = Substr(@CalledStationId, 1, length(Prefix)) order by length(Prefix) desc limit 1";
                    myCommand.Parameters.AddWithValue("@ServiceTable", ServiceTable);
                    myCommand.Parameters.AddWithValue("@CalledStationId", CalledStationId);

                    using (SQLiteDataReader reader = myCommand.ExecuteReader())
                        if (reader.HasRows)
                        {
                            reader.Read();
                            // A zero price grants a fixed 3600. Otherwise the result is credit /
                            // price * resolution, truncated toward zero: credit 5, price 0.5 and
                            // resolution 60 give 600.
                            if (Convert.ToDecimal(reader[1]) == 0)
                                auth_amount = 3600;
                            else
                                auth_amount = Convert.ToInt32(Conversion.Fix(Credit / Convert.ToDecimal(reader[1]) * Convert.ToDecimal(reader[0])));
                        }
                        else
                            auth_amount = -1;
                }
            }
            catch (Exception)
            {
                // Any failure, such as a conversion overflow, gives -1, the same as having no
                // matching rate.
                auth_amount = -1;
            }

            return auth_amount;
        }
        public decimal ChargedAmount(string Username, string CallingStationId, string CalledStationId, string ServiceTable, int Duration, int Direction, SQLiteConnection myConn)
        {
            decimal charged_amount = default;
            try
            {
                using (SQLiteCommand myCommand = myConn.CreateCommand())
                {
                    myCommand.CommandText = "Select Resolution, Price from Rates where [Name] = @ServiceTable and Prefix = Substr(@CalledStationId, 1, length(Prefix)) order by length(Prefix) desc limit 1";
                    myCommand.Parameters.AddWithValue("@ServiceTable", ServiceTable);
                    myCommand.Parameters.AddWithValue("@CalledStationId", CalledStationId);

                    using (SQLiteDataReader reader = myCommand.ExecuteReader())
                        if (reader.HasRows)
                        {
                            reader.Read();
                            uint res = Convert.ToUInt32(reader[0]);
                            decimal pr = Convert.ToDecimal(reader[1]);
                            // A call shorter than one unit, including zero duration, is charged
                            // one full unit.
                            if (Duration < res)
                                charged_amount = pr;
                            else
                            {
                                // A zero Resolution reaches here and throws on the modulo, which
                                // the catch turns into -1.
                                uint r = checked((uint)(Duration % res));
                                // Removing the remainder first makes the division exact. For 130
                                // seconds at resolution 60, r is 10, so 2 units are charged here
                                // and one more below: 3 × price.
                                charged_amount = decimal.Multiply((Duration - r) / res, pr);
                                if (r > 0)
                                    charged_amount = decimal.Add(charged_amount, pr); 
                            }
                        }
                        else
                            charged_amount = -1;
                }
            }
            catch (Exception)
            {
                charged_amount = -1;
            }

            return charged_amount;
        }
     
        public decimal CreditAmount(string Username, string CallingStationId, string CalledStationId, string Authentication, int Direction, SQLiteConnection myConn)
        {
            decimal Credit = default;

            try
            {
                using (SQLiteCommand myCommand = myConn.CreateCommand())
                {
                    // The table name cannot be a parameter, so it is quoted into the SQL text.
                    // Only rows with this fixed attribute and AttrType 0 count.
                    myCommand.CommandText = "SELECT Val from " + QuoteIdentifier(Authentication) + " WHERE UserName = @Username and Attribute = 'soltelin|3' and AttrType=0";
                    myCommand.Parameters.AddWithValue("@Username", Username);
                    object objExec = myCommand.ExecuteScalar();
                    // No row gives null and a NULL value gives DBNull, and both leave Credit at 0.
                    // The invariant culture means the decimal point must be '.'.
                    if (objExec != DBNull.Value && objExec != null)
                        Credit = decimal.Parse(objExec.ToString().Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);
                }
            }
            catch (Exception)
            {
            }

            // Errors are swallowed, so a failure returns 0, the same as no credit.
            return Credit;
        }

        private static string QuoteIdentifier(string name)
        {
            // Doubles any embedded double quote and wraps the whole name in quotes, so a"b becomes
            // "a""b".
            return "\"" + name.Replace("\"", "\"\"") + "\"";
        }
    }
}
