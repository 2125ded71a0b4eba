/*
 * Prices prepaid VoIP calls by looking up a rate row in a Rates table and reading a user's credit
 * balance. Both rate methods use the same query, which picks the longest prefix in a named rate
 * table that starts the called number, and read its Resolution (seconds per billing unit) and
 * Price (cost per unit). AuthorizedAmount turns a credit balance into allowed seconds, and
 * ChargedAmount turns a call duration into a cost. CreditAmount reads the balance from a table
 * whose name the caller passes in. Every method uses the caller's open connection and logs any
 * exception to the Windows Application event log instead of throwing.
 */
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using Microsoft.VisualBasic;

namespace TRServices
{
    public class Services
    {
        /// <summary>
        /// Returns allowed seconds, or -1 when no rate row matches or an error occurs.
        /// </summary>
        public int AuthorizedAmount(string Username, string CallingStationId, string CalledStationId, string ServiceTable, decimal Credit, int Direction, SqlConnection myConn)
        {
            int functionReturnValue = -1;
            try
            {
                using (SqlCommand Cmd = myConn.CreateCommand())
                {
                    // With prefixes "44" and "441" and the called number "4412...", both match but
                    // "441" wins because the longer prefix sorts first. Column 0 is Resolution and
                    // column 1 is Price.
                    Cmd.CommandText = @"Select top 1 Resolution, Price from Rates with (NOLOCK) where [Name] = @ServiceTable and Prefix = Substring(@CalledStationId, 1, len(Prefix)) order by len(Prefix) desc";
                    // Null arguments are sent as empty strings so each parameter always has a
                    // value.
                    Cmd.Parameters.AddWithValue("@ServiceTable", ServiceTable ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@CalledStationId", CalledStationId ?? string.Empty);
                    using (SqlDataReader TimeReader = Cmd.ExecuteReader())
                    {
                        if (TimeReader.HasRows)
                        {
                            TimeReader.Read();
                            // A zero price grants a flat 3600 seconds instead of dividing by zero.
                            if (Convert.ToDecimal(TimeReader[1]) == 0)
                            {
                                functionReturnValue = 3600;
                            }
                            else
                            {
                                // Credit 10, Price 0.5 and Resolution 60 give 20 units times 60,
                                // which is 1200 seconds. Fix truncates any fraction toward zero.
                                functionReturnValue = Convert.ToInt32(Conversion.Fix((Credit / Convert.ToDecimal(TimeReader[1])) * Convert.ToDecimal(TimeReader[0])));
                            }
                        }
                        else
                        {
                            functionReturnValue = -1;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // CRLF pairs become spaces so each log entry stays on one line.
                WritetoEventLog("VoIP authorization cannot be performed. " + ex.Message.Replace(ControlChars.CrLf, " "), EventLogEntryType.Error);
                functionReturnValue = -1;
            }
            return functionReturnValue;
        }

        /// <summary>
        /// Charges Price for every started Resolution unit, with at least one unit, and returns -1
        /// when no rate matches or an error occurs. A zero Resolution fails in the modulo below and
        /// so yields -1.
        /// </summary>
        public decimal ChargedAmount(string Username, string CallingStationId, string CalledStationId, string ServiceTable, int Duration, int Direction, SqlConnection myConn)
        {
            decimal functionReturnValue = default(decimal);
            try
            {
                using (SqlCommand Cmd = myConn.CreateCommand())
                {
                    Cmd.CommandText = @"Select top 1 Resolution, Price from Rates with (NOLOCK) where [Name] = @ServiceTable and Prefix = Substring(@CalledStationId, 1, len(Prefix)) order by len(Prefix) desc";
                    Cmd.Parameters.AddWithValue("@ServiceTable", ServiceTable ?? string.Empty);
                    Cmd.Parameters.AddWithValue("@CalledStationId", CalledStationId ?? string.Empty);
                    using (SqlDataReader TimeReader = Cmd.ExecuteReader())
                    {
                        if (TimeReader.HasRows)
                        {
                            TimeReader.Read();
                            uint Resolution = Convert.ToUInt32(TimeReader[0]);
                            decimal Price = Convert.ToDecimal(TimeReader[1]);
                            // Any duration shorter than one unit, including 0, costs one full
                            // unit.
                            if (Duration < Resolution)
                            {
                                functionReturnValue = Price;
                            }
                            else
                            {
                                uint d = checked((uint)(Duration % Resolution));
                                // Duration 130 with Resolution 60 and Price 0.5 gives d = 10 and
                                // (120 / 60) * 0.5 = 1.0. The leftover 10 seconds then add 0.5,
                                // for a total of 1.5.
                                functionReturnValue = decimal.Multiply(decimal.Divide(checked(Duration - d), Resolution), Price);
                                if (d > 0)
                                    functionReturnValue = decimal.Add(functionReturnValue, Price);
                            }
                        }
                        else
                        {
                            functionReturnValue = -1;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                WritetoEventLog("VoIP charged amount cannot be calculated. " + ex.Message.Replace(ControlChars.CrLf, " "), EventLogEntryType.Error);
                functionReturnValue = -1;
            }
            return functionReturnValue;
        }

        /// <summary>
        /// Returns the user's credit, or 0 when no row is found, the value is null, or an error
        /// occurs. Errors are logged.
        /// </summary>
        public decimal CreditAmount(string Username, string CallingStationId, string CalledStationId, string Authentication, int Direction, SqlConnection myConn)
        {
            decimal Credits = 0;
            try
            {
                using (SqlCommand Command = myConn.CreateCommand())
                {
                    // The table name from Authentication becomes part of the SQL text, while the
                    // user name is sent as a parameter.
                    Command.CommandText = "SELECT Val from " + Authentication + " with (nolock) WHERE UserName = @UserName and Attribute = 'soltelin|3' and AttrType=0";
                    Command.Parameters.AddWithValue("@UserName", Username ?? string.Empty);
                    object retVal = Command.ExecuteScalar();
                    if (retVal != DBNull.Value && retVal != null)
                    {
                        // The invariant culture makes "." the decimal separator whatever the
                        // server's locale, and NumberStyles.Float also accepts a sign and an
                        // exponent.
                        Credits = decimal.Parse(retVal.ToString().Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);
                    }
                }
            }
            catch (Exception ex)
            {
                WritetoEventLog("VoIP credit amount cannot be calculated. " + ex.Message.Replace(ControlChars.CrLf, " "), EventLogEntryType.Error);
            }
            return Credits;
        }

        /// <summary>
        /// Registers the event source on the local machine if it is not there yet, then writes the
        /// entry. All failures are swallowed, so logging never throws into the callers.
        /// </summary>
        private static void WritetoEventLog(string sEvent, EventLogEntryType MessType)
        {
            string sSource = "TekRADIUS";
            try
            {
                if (!EventLog.SourceExists(sSource, "."))
                    EventLog.CreateEventSource(sSource, "Application");
                using (EventLog appLog = new EventLog("Application", ".", sSource))
                {
                    appLog.WriteEntry(sEvent, MessType, 0);
                }
            }
            catch
            {
            }
        }
    }
}
