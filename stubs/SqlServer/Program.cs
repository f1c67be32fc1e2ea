// Stand-in for SQL Server, which can't be had on these machines. It listens on localhost:1433 and
// speaks as much TDS 7.4 as System.Data.SqlClient needs: prelogin (no encryption), login7, SQL
// batches, sp_executesql calls, transaction-manager requests, result sets, row counts and errors.
// Each catalog is an SQLite database made fresh at start from <folder>/<catalog>.sql (folder: the
// first argument, else sql); every statement is handed to SQLite as given, its parameters bound by
// name.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Microsoft.Data.Sqlite;

// Builds one SQLite database per script in a fresh temporary folder, keyed by the script's file
// name, then listens on loopback port 1433. Each accepted connection gets its own background
// thread running Session. Session reads one TDS message at a time, writes the whole reply into a
// buffer, and sends it after each message.
var catalogs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
var folder = Directory.CreateTempSubdirectory("SqlServerStandIn").FullName;
foreach (var script in Directory.GetFiles(args.Length > 0 ? args[0] : "sql", "*.sql"))
{
    var name = Path.GetFileNameWithoutExtension(script);
    var connString = "Data Source=" + Path.Combine(folder, name + ".db");
    using var conn = new SqliteConnection(connString);
    conn.Open();
    using var cmd = new SqliteCommand(File.ReadAllText(script), conn);
    cmd.ExecuteNonQuery();
    catalogs[name] = connString;
}
var listener = new TcpListener(IPAddress.Loopback, 1433);
listener.Start();
Console.WriteLine("Listening on localhost:1433 for " + string.Join(", ", catalogs.Keys));
while (true)
{
    var client = listener.AcceptTcpClient();
    new Thread(() => new Session(client.GetStream(), catalogs).Run()) { IsBackground = true }.Start();
}

class Session(Stream stream, Dictionary<string, string> catalogs)
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    readonly MemoryStream reply = new();
    BinaryWriter w;
    SqliteConnection db;
    long transactionId;

    public void Run()
    {
        w = new BinaryWriter(reply);
        try
        {
            while (true)
            {
                var (type, message) = ReadMessage();
                try
                {
                    Handle(type, message);
                }
                catch (Exception e) when (e is not IOException)
                {
                    // Every failure, SQLite's own included, comes back as error 50000 with
                    // SQLite's message text. A real server reports its own error numbers and
                    // messages instead.
                    reply.SetLength(0);
                    Error(50000, e.Message);
                }
                Send();
                if (db == null && type == 0x10)
                    return;
            }
        }
        catch (IOException)
        {
            // The client closed the connection.
        }
        finally
        {
            db?.Dispose();
            stream.Dispose();
        }
    }

    (byte, byte[]) ReadMessage()
    {
        var body = new MemoryStream();
        byte[] header = new byte[8];
        do
        {
            stream.ReadExactly(header);
            var data = new byte[(header[2] << 8 | header[3]) - 8];
            stream.ReadExactly(data);
            body.Write(data);
        } while ((header[1] & 1) == 0);
        return (header[0], body.ToArray());
    }

    void Send()
    {
        var data = reply.ToArray();
        reply.SetLength(0);
        for (int at = 0; at < data.Length; at += 4088)
        {
            int n = Math.Min(4088, data.Length - at);
            stream.Write(new byte[] { 4, (byte)(at + n == data.Length ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, 1, 0 });
            stream.Write(data, at, n);
        }
    }

    void Handle(byte type, byte[] message)
    {
        var headers = type == 0x12 || type == 0x10 ? 0 : BitConverter.ToInt32(message, 0);
        var r = new BinaryReader(new MemoryStream(message, headers, message.Length - headers));
        switch (type)
        {
            case 0x12: // prelogin: version 14.0, encryption not supported, no instance, no MARS
                w.Write(new byte[] { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF, 14, 0, 0, 0, 0, 0, 2, 0, 0 });
                break;
            case 0x10:
                Login(message);
                break;
            case 0x01:
                Execute(Encoding.Unicode.GetString(message, headers, message.Length - headers), []);
                break;
            case 0x03:
                Rpc(r);
                break;
            case 0x0E:
                TransactionRequest(r.ReadUInt16());
                break;
            default:
                throw new NotSupportedException("Unsupported TDS message type " + type + ".");
        }
    }

    /// <summary>
    /// The login's user name and password are never read, so any credentials open a known catalog,
    /// unlike a real server, which checks them.
    /// </summary>
    void Login(byte[] message)
    {
        var catalog = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), BitConverter.ToUInt16(message, 70) * 2);
        if (!catalogs.TryGetValue(catalog, out var connString))
        {
            Error(4060, "Cannot open database \"" + catalog + "\" requested by the login. The login failed.");
            return;
        }
        db = new SqliteConnection(connString);
        db.Open();
        Token(0xE3, b => { b.Write((byte)1); BVarChar(b, catalog); BVarChar(b, "master"); });
        Token(0xE3, b => { b.Write((byte)7); b.Write((byte)5); b.Write(Collation); b.Write((byte)0); });
        Token(0xAD, b => { b.Write((byte)1); b.Write(new byte[] { 0x74, 0, 0, 4 }); BVarChar(b, "SQL Server stand-in"); b.Write(new byte[] { 14, 0, 0, 0 }); });
        Done(0, 0, 0);
    }

    void Rpc(BinaryReader r)
    {
        if (r.ReadUInt16() != 0xFFFF || r.ReadUInt16() != 10)
            throw new NotSupportedException("Only sp_executesql is served.");
        r.ReadUInt16(); // option flags
        var values = new List<(string Name, object Value)>();
        while (r.BaseStream.Position < r.BaseStream.Length)
        {
            var name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2));
            r.ReadByte(); // status flags
            values.Add((name, ReadValue(r)));
        }
        // The statement, the parameters' declarations, then the parameters.
        Execute((string)values[0].Value, values.Skip(2).Select(v => new SqliteParameter(v.Name, v.Value ?? DBNull.Value)));
    }

    static object ReadValue(BinaryReader r)
    {
        switch (r.ReadByte())
        {
            case 0x26: // INTN
                r.ReadByte();
                return r.ReadByte() switch { 0 => (object)null, 1 => r.ReadByte(), 2 => r.ReadInt16(), 4 => r.ReadInt32(), _ => r.ReadInt64() };
            case 0xE7: // NVARCHAR: maximum length and collation, then the value
                r.ReadBytes(7);
                var length = r.ReadUInt16();
                return length == 0xFFFF ? null : Encoding.Unicode.GetString(r.ReadBytes(length));
            default:
                throw new NotSupportedException("Unsupported parameter type.");
        }
    }

    void Execute(string sql, IEnumerable<SqliteParameter> parameters)
    {
        using var cmd = new SqliteCommand(sql, db);
        cmd.Parameters.AddRange(parameters);
        using var reader = cmd.ExecuteReader();
        if (reader.FieldCount == 0)
        {
            Done(0x10, 0, reader.RecordsAffected);
            return;
        }
        // Only columns that SQLite reports as long go out as 8-byte integers. Every other column
        // is described as NVARCHAR and sent through GetString, where a real server keeps each
        // column's declared type.
        var integer = new bool[reader.FieldCount];
        w.Write((byte)0x81);
        w.Write((ushort)reader.FieldCount);
        for (int i = 0; i < reader.FieldCount; i++)
        {
            integer[i] = reader.GetFieldType(i) == typeof(long);
            w.Write(0); // user type
            w.Write((ushort)1); // nullable
            if (integer[i])
                w.Write(new byte[] { 0x26, 8 });
            else
            {
                w.Write((byte)0xE7);
                w.Write((ushort)8000);
                w.Write(Collation);
            }
            BVarChar(w, reader.GetName(i));
        }
        long rows = 0;
        for (; reader.Read(); rows++)
        {
            w.Write((byte)0xD1);
            for (int i = 0; i < reader.FieldCount; i++)
            {
                if (reader.IsDBNull(i))
                    w.Write(integer[i] ? new byte[] { 0 } : new byte[] { 0xFF, 0xFF });
                else if (integer[i])
                {
                    w.Write((byte)8);
                    w.Write(reader.GetInt64(i));
                }
                else
                {
                    var text = Encoding.Unicode.GetBytes(reader.GetString(i));
                    w.Write((ushort)text.Length);
                    w.Write(text);
                }
            }
        }
        Done(0x10, 0xC1, rows);
    }

    void TransactionRequest(ushort request)
    {
        // Only begin, commit and rollback requests are served. Each becomes the matching SQLite
        // statement, with no isolation level or transaction name read from the request.
        var (sql, change) = request switch
        {
            5 => ("BEGIN", (byte)8),
            7 => ("COMMIT", (byte)9),
            8 => ("ROLLBACK", (byte)10),
            _ => throw new NotSupportedException("Unsupported transaction request " + request + "."),
        };
        using (var cmd = new SqliteCommand(sql, db))
            cmd.ExecuteNonQuery();
        if (request == 5)
            transactionId++;
        // Begin gives the new descriptor; commit and rollback give back the old one.
        var descriptor = new byte[] { 8 }.Concat(BitConverter.GetBytes(transactionId)).ToArray();
        Token(0xE3, b =>
        {
            b.Write(change);
            b.Write(request == 5 ? descriptor : new byte[] { 0 });
            b.Write(request == 5 ? new byte[] { 0 } : descriptor);
        });
        Done(0, 0, 0);
    }

    void Error(int number, string message)
    {
        Token(0xAA, b =>
        {
            b.Write(number);
            b.Write((byte)1); // state
            b.Write((byte)16); // class
            b.Write((ushort)message.Length);
            b.Write(Encoding.Unicode.GetBytes(message));
            BVarChar(b, "localhost");
            BVarChar(b, "");
            b.Write(1); // line
        });
        Done(2, 0, 0);
    }

    void Token(byte token, Action<BinaryWriter> write)
    {
        var body = new MemoryStream();
        write(new BinaryWriter(body));
        w.Write(token);
        w.Write((ushort)body.Length);
        w.Write(body.ToArray());
    }

    void Done(ushort status, ushort command, long count)
    {
        w.Write((byte)0xFD);
        w.Write(status);
        w.Write(command);
        w.Write(count);
    }

    static void BVarChar(BinaryWriter b, string text)
    {
        b.Write((byte)text.Length);
        b.Write(Encoding.Unicode.GetBytes(text));
    }
}
