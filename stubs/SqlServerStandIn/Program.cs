// SQL Server stand-in (not Microsoft SQL Server): a small TDS 7.4 server on loopback for the
// project's System.Data.SqlClient callers. It answers PRELOGIN (no encryption), checks LOGIN7's
// user and password, and hands every SQL batch and sp_executesql call to SQLite in one database
// file, rewriting only the T-SQL that the project sends and SQLite does not take.
// Usage: dotnet SqlServerStandIn.dll <port> <username> <password> <database file>
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Microsoft.Data.Sqlite;

static class Program
{
    static string User, Password, DatabaseFile;

    static void Main(string[] args)
    {
        if (args.Length != 4)
        {
            Console.Error.WriteLine("usage: SqlServerStandIn <port> <username> <password> <database file>");
            Environment.Exit(2);
        }
        (User, Password, DatabaseFile) = (args[1], args[2], Path.GetFullPath(args[3]));
        var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1,{args[0]}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            Task.Run(() =>
            {
                try { using (client) new Session(client.GetStream()).Run(); }
                catch (Exception ex) when (ex is IOException || ex is EndOfStreamException) { }
            });
        }
    }

    /// <summary>One client connection: its own SQLite connection and TDS packet size.</summary>
    sealed class Session
    {
        const byte Batch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, Login7 = 0x10, PreLogin = 0x12;
        readonly Stream Net;
        SqliteConnection Db;
        int PacketSize = 4096;

        public Session(Stream net) => Net = net;

        public void Run()
        {
            while (true)
            {
                var (type, body) = ReadMessage();
                if (type == PreLogin) Send(PreLoginReply());
                else if (type == Login7) { if (!Login(body)) return; }
                else if (Db == null) return;
                else if (type == Batch) Send(Execute(Unicode(body, SkipHeaders(body), body.Length - SkipHeaders(body)), new List<SqliteParameter>(), false));
                else if (type == Rpc) Send(ExecuteRpc(body));
                else if (type == Attention) Send(Done(0xFD, 0x20, 0, 0));
            }
        }

        (byte, byte[]) ReadMessage()
        {
            var message = new MemoryStream();
            byte type, status;
            do
            {
                var header = ReadExactly(8);
                type = header[0];
                status = header[1];
                message.Write(ReadExactly(((header[2] << 8) | header[3]) - 8));
            } while ((status & 0x01) == 0);
            return (type, message.ToArray());
        }

        byte[] ReadExactly(int count)
        {
            var buffer = new byte[count];
            Net.ReadExactly(buffer, 0, count);
            return buffer;
        }

        void Send(byte[] message)
        {
            int chunk = PacketSize - 8, packet = 1;
            for (int at = 0; at < message.Length || at == 0; at += chunk)
            {
                int length = Math.Min(chunk, message.Length - at);
                bool last = at + chunk >= message.Length;
                Net.Write(new byte[] { Reply, (byte)(last ? 1 : 0), (byte)((length + 8) >> 8), (byte)(length + 8), 0, 0, (byte)packet++, 0 });
                Net.Write(message, at, length);
                if (last) break;
            }
        }

        static byte[] PreLoginReply()
        {
            // VERSION, ENCRYPTION (2: not supported), INSTOPT (0: valid), MARS (0: off); each
            // option: token, offset and length (big-endian), then 0xFF and the data.
            var options = new (byte Token, byte[] Data)[] { (0, new byte[] { 11, 0, 0, 0, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (4, new byte[] { 0 }) };
            var reply = new MemoryStream();
            int offset = options.Length * 5 + 1;
            foreach (var (token, data) in options)
            {
                reply.Write(new byte[] { token, (byte)(offset >> 8), (byte)offset, (byte)(data.Length >> 8), (byte)data.Length });
                offset += data.Length;
            }
            reply.WriteByte(0xFF);
            foreach (var (_, data) in options) reply.Write(data);
            return reply.ToArray();
        }

        bool Login(byte[] body)
        {
            string Field(int at) => Unicode(body, BitConverter.ToUInt16(body, at), BitConverter.ToUInt16(body, at + 2) * 2);
            // The database name from LOGIN7 is echoed back in the ENVCHANGE without being checked;
            // SQL Server fails the login for a database that does not exist or cannot be opened,
            // while this stub serves every name from the one SQLite file.
            string user = Field(40), database = Field(68);
            // The client swaps each password byte's nibbles and XORs it with 0xA5.
            var secret = body.Skip(BitConverter.ToUInt16(body, 44)).Take(BitConverter.ToUInt16(body, 46) * 2)
                             .Select(b => (byte)((((b ^ 0xA5) << 4) | ((b ^ 0xA5) >> 4)) & 0xFF)).ToArray();
            PacketSize = Math.Clamp((int)BitConverter.ToUInt32(body, 8), 512, 32767);
            var reply = new MemoryStream();
            if (user != User || Encoding.Unicode.GetString(secret) != Password)
            {
                reply.Write(Error(18456, 14, $"Login failed for user '{user}'."));
                reply.Write(Done(0xFD, 0x02, 0, 0));
                Send(reply.ToArray());
                return false;
            }
            Db = new SqliteConnection("Data Source=" + DatabaseFile);
            Db.Open();
            reply.Write(EnvChange(1, Text(database)));
            reply.Write(EnvChange(2, Text("us_english")));
            reply.Write(EnvChange(7, new byte[] { 5, 0x09, 0x04, 0xD0, 0x00, 0x34 }));
            reply.Write(EnvChange(4, Text(PacketSize.ToString())));
            var ack = new MemoryStream();
            ack.Write(new byte[] { 1, 0x74, 0x00, 0x00, 0x04 });
            ack.Write(Text("SQL Server stand-in"));
            ack.Write(new byte[] { 11, 0, 0, 0 });
            reply.Write(Token(0xAD, ack.ToArray()));
            reply.Write(Done(0xFD, 0, 0, 0));
            Send(reply.ToArray());
            return true;
        }

        /// <summary>sp_executesql: the statement, its declaration, then NVARCHAR parameters.</summary>
        byte[] ExecuteRpc(byte[] body)
        {
            int at = SkipHeaders(body);
            int nameLength = BitConverter.ToUInt16(body, at);
            // The procedure name or id is skipped, so every RPC is run as sp_executesql with the
            // first parameter as the statement, unlike SQL Server, which runs the procedure named.
            at += nameLength == 0xFFFF ? 4 : 2 + nameLength * 2;
            at += 2; // option flags
            var values = new List<(string Name, string Value)>();
            while (at < body.Length)
            {
                string name = Unicode(body, at + 1, body[at] * 2);
                at += 1 + body[at] * 2 + 1;
                // Only NVARCHAR (0xE7) parameters are read; any other type ends the call with an
                // error, whereas SQL Server takes typed parameters such as int.
                if (body[at] != 0xE7) return Failure($"Parameter type 0x{body[at]:X2} is not supported by the stand-in.", 0xFE);
                bool plp = BitConverter.ToUInt16(body, at + 1) == 0xFFFF;
                at += 1 + 2 + 5;
                values.Add((name, plp ? ReadPlp(body, ref at) : ReadShort(body, ref at)));
            }
            var parameters = values.Skip(2).Select(v => new SqliteParameter(v.Name, (object)v.Value ?? DBNull.Value)).ToList();
            return Execute(values[0].Value, parameters, true);
        }

        static string ReadShort(byte[] body, ref int at)
        {
            int length = BitConverter.ToUInt16(body, at);
            at += 2;
            if (length == 0xFFFF) return null;
            at += length;
            return Unicode(body, at - length, length);
        }

        static string ReadPlp(byte[] body, ref int at)
        {
            ulong total = BitConverter.ToUInt64(body, at);
            at += 8;
            if (total == ulong.MaxValue) return null;
            var text = new MemoryStream();
            for (int chunk; (chunk = BitConverter.ToInt32(body, at)) != 0; at += chunk)
            {
                at += 4;
                text.Write(body, at, chunk);
            }
            at += 4;
            return Encoding.Unicode.GetString(text.ToArray());
        }

        byte[] Execute(string sql, List<SqliteParameter> parameters, bool rpc)
        {
            byte done = rpc ? (byte)0xFF : (byte)0xFD;
            var reply = new MemoryStream();
            try
            {
                using var command = Db.CreateCommand();
                command.CommandText = ToSqlite(sql);
                command.Parameters.AddRange(parameters);
                using var reader = command.ExecuteReader();
                if (reader.FieldCount == 0)
                    reply.Write(Done(done, 0x10, 0xC3, reader.RecordsAffected < 0 ? 0 : reader.RecordsAffected));
                else
                {
                    var rows = new List<object[]>();
                    while (reader.Read())
                    {
                        var row = new object[reader.FieldCount];
                        reader.GetValues(row);
                        rows.Add(row);
                    }
                    WriteResult(reply, Enumerable.Range(0, reader.FieldCount).Select(reader.GetName).ToArray(), rows);
                    reply.Write(Done(done, 0x10, 0xC1, rows.Count));
                }
            }
            catch (Exception ex)
            {
                // Every failure is reported as error 50000, severity 16, with the SQLite message,
                // not with the error numbers SQL Server gives.
                return Failure(ex.Message, rpc ? (byte)0xFE : (byte)0xFD);
            }
            if (rpc)
            {
                reply.Write(Token(0x79, BitConverter.GetBytes(0), false));
                reply.Write(Done(0xFE, 0, 0xE0, 0));
            }
            return reply.ToArray();
        }

        static byte[] Failure(string message, byte done)
        {
            var reply = new MemoryStream();
            reply.Write(Error(50000, 16, message));
            reply.Write(Done(done, 0x02, 0, 0));
            return reply.ToArray();
        }

        /// <summary>Column types: int where every value fits Int32, bigint, float, else nvarchar.</summary>
        static void WriteResult(MemoryStream reply, string[] names, List<object[]> rows)
        {
            // Column types come from the returned values, not from the table: a column of only
            // NULLs, or an empty result, is sent as nvarchar, and an integer column holding a
            // value beyond Int32 as bigint, where SQL Server reports the declared type.
            var kinds = new char[names.Length];
            for (int c = 0; c < names.Length; c++)
            {
                var values = rows.Select(r => r[c]).Where(v => v is not DBNull).ToList();
                kinds[c] = values.Count == 0 || values.Any(v => v is string || v is byte[]) ? 'S'
                         : values.Any(v => v is double) ? 'F'
                         : values.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? 'I' : 'L';
            }
            var meta = new MemoryStream();
            meta.Write(BitConverter.GetBytes((ushort)names.Length));
            for (int c = 0; c < names.Length; c++)
            {
                meta.Write(new byte[] { 0, 0, 0, 0, 0x01, 0x00 }); // user type, flags: nullable
                meta.Write(kinds[c] switch
                {
                    'I' => new byte[] { 0x26, 4 },
                    'L' => new byte[] { 0x26, 8 },
                    'F' => new byte[] { 0x6D, 8 },
                    _ => new byte[] { 0xE7, 0x40, 0x1F, 0x09, 0x04, 0xD0, 0x00, 0x34 },
                });
                meta.Write(Text(names[c]));
            }
            reply.Write(Token(0x81, meta.ToArray(), false));
            foreach (var row in rows)
            {
                reply.WriteByte(0xD1);
                for (int c = 0; c < names.Length; c++)
                {
                    var value = row[c];
                    if (kinds[c] == 'S')
                    {
                        if (value is DBNull) { reply.Write(new byte[] { 0xFF, 0xFF }); continue; }
                        var text = Encoding.Unicode.GetBytes(Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture));
                        reply.Write(BitConverter.GetBytes((ushort)text.Length));
                        reply.Write(text);
                    }
                    else if (value is DBNull) reply.WriteByte(0);
                    else
                    {
                        var bytes = kinds[c] == 'I' ? BitConverter.GetBytes((int)(long)value)
                                  : kinds[c] == 'L' ? BitConverter.GetBytes((long)value)
                                  : BitConverter.GetBytes(Convert.ToDouble(value));
                        reply.WriteByte((byte)bytes.Length);
                        reply.Write(bytes);
                    }
                }
            }
        }

        /// <summary>The T-SQL that the project sends and SQLite does not take.</summary>
        static string ToSqlite(string sql)
        {
            sql = Regex.Replace(sql, @"\s+with\s*\(\s*nolock\s*\)", "", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\blen\(", "length(", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\bsubstring\(", "substr(", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\bsysobjects\b", "sqlite_master", RegexOptions.IgnoreCase);
            // TOP n is turned into LIMIT n only at the start of the statement; a TOP elsewhere, as
            // in a subquery, reaches SQLite unchanged, though SQL Server would accept it.
            var top = Regex.Match(sql, @"^(\s*select\s+(?:distinct\s+)?)top\s+(\d+)\s+", RegexOptions.IgnoreCase);
            if (top.Success) sql = top.Groups[1].Value + sql.Substring(top.Length) + " limit " + top.Groups[2].Value;
            return sql;
        }

        static int SkipHeaders(byte[] body) => (int)BitConverter.ToUInt32(body, 0);

        static string Unicode(byte[] data, int at, int length) => Encoding.Unicode.GetString(data, at, length);

        /// <summary>B_VARCHAR: a length in characters, then UTF-16LE.</summary>
        static byte[] Text(string value) => new[] { (byte)value.Length }.Concat(Encoding.Unicode.GetBytes(value)).ToArray();

        static byte[] Token(byte token, byte[] data, bool sized = true) =>
            new[] { token }.Concat(sized ? BitConverter.GetBytes((ushort)data.Length) : Array.Empty<byte>()).Concat(data).ToArray();

        static byte[] EnvChange(byte type, byte[] value) => Token(0xE3, new[] { type }.Concat(value).Concat(new byte[] { 0 }).ToArray());

        static byte[] Done(byte token, ushort status, ushort command, long count) =>
            new[] { token }.Concat(BitConverter.GetBytes(status)).Concat(BitConverter.GetBytes(command)).Concat(BitConverter.GetBytes(count)).ToArray();

        static byte[] Error(int number, byte severity, string message)
        {
            var data = new MemoryStream();
            data.Write(BitConverter.GetBytes(number));
            data.Write(new byte[] { 1, severity });
            data.Write(BitConverter.GetBytes((ushort)message.Length));
            data.Write(Encoding.Unicode.GetBytes(message));
            data.Write(Text("SQL Server stand-in"));
            data.Write(Text(""));
            data.Write(BitConverter.GetBytes(1));
            return Token(0xAA, data.ToArray());
        }
    }
}
