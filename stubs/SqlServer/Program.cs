// SQL Server stand-in: SQL Server can't be had here, so this console program listens on a local
// port and speaks the part of TDS 7.4 that System.Data.SqlClient uses (PRELOGIN without
// encryption, LOGIN7, RPC calls of a stored procedure by name). Each call runs as a CALL of the
// MariaDB procedure of the same name through MySqlConnector; its result sets, output values and
// errors go back as TDS tokens. It holds no procedure names and no answers of its own.
// Usage: SqlServer <port> <MySqlConnector connection string>
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using MySqlConnector;

var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
listener.Start();
Console.WriteLine($"SQL Server stand-in on 127.0.0.1:{args[0]}");
while (true)
{
    var client = await listener.AcceptTcpClientAsync();
    _ = Task.Run(() => new TdsSession(client, args[1]).Run());
}

record TypeInfo(byte Type, int MaxLen, byte Scale, byte[] Raw);

class TdsSession(TcpClient client, string mysql)
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    readonly Stream net = client.GetStream();
    byte[] data;
    int pos;

    public void Run()
    {
        try
        {
            using (client)
                while (ReadMessage() is byte type)
                {
                    var o = new MemoryStream();
                    var w = new BinaryWriter(o, Encoding.Unicode);
                    switch (type)
                    {
                        case 0x12: PreLogin(w); break;
                        case 0x10: Login(w); break;
                        case 0x03: Rpc(w); break;
                        case 0x06: Done(w, 0xFD, 0x20, 0); break;
                        // Any other message, such as a SQL batch, is answered with an empty DONE
                        // and is not run, unlike SQL Server, which executes the batch.
                        default: Done(w, 0xFD, 0, 0); break;
                    }
                    Send(o.ToArray());
                }
        }
        catch (IOException) { }
    }

    byte? ReadMessage()
    {
        var body = new MemoryStream();
        var head = new byte[8];
        do
        {
            if (!Fill(head)) return null;
            var part = new byte[(head[2] << 8 | head[3]) - 8];
            if (!Fill(part)) return null;
            body.Write(part);
        } while ((head[1] & 1) == 0);
        data = body.ToArray();
        pos = 0;
        return head[0];
    }

    bool Fill(byte[] buf)
    {
        for (int n = 0, r; n < buf.Length; n += r)
            if ((r = net.Read(buf, n, buf.Length - n)) == 0) return false;
        return true;
    }

    void Send(byte[] payload)
    {
        for (int off = 0, id = 1; off < payload.Length || off == 0; id++)
        {
            int len = Math.Min(4088, payload.Length - off);
            bool last = off + len >= payload.Length;
            net.Write(new byte[] { 4, (byte)(last ? 1 : 0), (byte)((len + 8) >> 8), (byte)(len + 8), 0, 51, (byte)id, 0 });
            net.Write(payload, off, len);
            off += len;
            if (last) break;
        }
    }

    static void PreLogin(BinaryWriter w)
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, MARS, then the terminator.
        byte[][] options = { new byte[] { 11, 0, 0, 0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[] { 0 } };
        byte[] tokens = { 0, 1, 2, 4 };
        int offset = options.Length * 5 + 1;
        for (int i = 0; i < options.Length; i++)
        {
            w.Write(tokens[i]);
            w.Write(new[] { (byte)(offset >> 8), (byte)offset, (byte)0, (byte)options[i].Length });
            offset += options[i].Length;
        }
        w.Write((byte)0xFF);
        foreach (var o in options) w.Write(o);
    }

    static void Login(BinaryWriter w)
    {
        // The LOGIN7 body is never read, so any user and password are accepted and the reply is
        // always the same. SQL Server checks the credentials and uses the database and packet size
        // that the login asks for.
        EnvChange(w, 1, BVar("HICPIT"), BVar("master"));
        EnvChange(w, 7, new byte[] { 5 }.Concat(Collation).ToArray(), new byte[] { 0 });
        EnvChange(w, 4, BVar("4096"), BVar("4096"));
        var ack = new MemoryStream();
        ack.Write(new byte[] { 1, 0x74, 0, 0, 4 });
        ack.Write(BVar("Microsoft SQL Server"));
        ack.Write(new byte[] { 11, 0, 0, 0 });
        w.Write((byte)0xAD);
        w.Write((ushort)ack.Length);
        w.Write(ack.ToArray());
        Done(w, 0xFD, 0, 0);
    }

    static void EnvChange(BinaryWriter w, byte type, byte[] newValue, byte[] oldValue)
    {
        w.Write((byte)0xE3);
        w.Write((ushort)(1 + newValue.Length + oldValue.Length));
        w.Write(type);
        w.Write(newValue);
        w.Write(oldValue);
    }

    static byte[] BVar(string s) => new[] { (byte)s.Length }.Concat(Encoding.Unicode.GetBytes(s)).ToArray();

    static void Done(BinaryWriter w, byte token, ushort status, long rows)
    {
        w.Write(token);
        w.Write(status);
        w.Write((ushort)0);
        w.Write(rows);
    }

    ushort U16() { pos += 2; return BitConverter.ToUInt16(data, pos - 2); }
    string Ucs2(int chars) { pos += chars * 2; return Encoding.Unicode.GetString(data, pos - chars * 2, chars * 2); }
    byte[] Take(int n) { pos += n; return data[(pos - n)..pos]; }

    void Rpc(BinaryWriter w)
    {
        pos = BitConverter.ToInt32(data, 0); // skip ALL_HEADERS
        int nameLen = U16();
        string proc = nameLen == 0xFFFF ? "sp_id_" + U16() : Ucs2(nameLen);
        proc = proc.Split('.').Last().Trim('[', ']');
        U16(); // option flags
        var names = new List<string>();
        var types = new List<TypeInfo>();
        var values = new List<object>();
        var outputs = new List<bool>();
        while (pos < data.Length && data[pos] != 0x80 && data[pos] != 0xFF)
        {
            names.Add(Ucs2(data[pos++]));
            outputs.Add((data[pos++] & 1) != 0);
            var t = ReadTypeInfo();
            types.Add(t);
            values.Add(ReadValue(t));
        }
        try
        {
            using var conn = new MySqlConnection(mysql);
            conn.Open();
            // SQL Server takes an empty string given for a number as 0; MariaDB does so when not strict.
            new MySqlCommand("SET SESSION sql_mode = 'NO_ENGINE_SUBSTITUTION'", conn).ExecuteNonQuery();
            using var cmd = new MySqlCommand(proc, conn) { CommandType = System.Data.CommandType.StoredProcedure };
            for (int i = 0; i < names.Count; i++)
                cmd.Parameters.Add(new MySqlParameter(names[i], values[i] ?? DBNull.Value)
                { Direction = outputs[i] ? System.Data.ParameterDirection.InputOutput : System.Data.ParameterDirection.Input });
            using (var reader = cmd.ExecuteReader())
                do
                {
                    if (reader.FieldCount == 0) continue;
                    var cols = Enumerable.Range(0, reader.FieldCount).Select(i => ColumnType(reader.GetFieldType(i))).ToArray();
                    w.Write((byte)0x81);
                    w.Write((ushort)cols.Length);
                    for (int i = 0; i < cols.Length; i++)
                    {
                        w.Write(0u);
                        w.Write((ushort)1);
                        w.Write(cols[i].Raw);
                        w.Write(BVar(reader.GetName(i)));
                    }
                    long rows = 0;
                    for (; reader.Read(); rows++)
                    {
                        w.Write((byte)0xD1);
                        for (int i = 0; i < cols.Length; i++) WriteValue(w, cols[i], reader.IsDBNull(i) ? null : reader.GetValue(i));
                    }
                    Done(w, 0xFF, 0x11, rows);
                } while (reader.NextResult());
            // The return status is always 0, unlike SQL Server, which sends the value the
            // procedure's RETURN gave.
            w.Write((byte)0x79);
            w.Write(0);
            for (int i = 0; i < names.Count; i++)
            {
                if (!outputs[i]) continue;
                w.Write((byte)0xAC);
                w.Write((ushort)i);
                w.Write(BVar(names[i]));
                w.Write((byte)1);
                w.Write(0u);
                w.Write((ushort)1);
                w.Write(types[i].Raw);
                var v = cmd.Parameters[i].Value;
                WriteValue(w, types[i], v is DBNull ? null : v);
            }
            Done(w, 0xFE, 0, 0);
        }
        catch (Exception e) when (e is MySqlException || e is InvalidOperationException || e is ArgumentException || e is FormatException)
        {
            var msg = new MemoryStream();
            var m = new BinaryWriter(msg, Encoding.Unicode);
            m.Write(e is MySqlException me ? me.Number + 50000 : 50000);
            m.Write((byte)1);
            m.Write((byte)16);
            m.Write((ushort)e.Message.Length);
            m.Write(Encoding.Unicode.GetBytes(e.Message));
            m.Write(BVar("stand-in"));
            m.Write(BVar(proc));
            m.Write(1);
            w.Write((byte)0xAA);
            w.Write((ushort)msg.Length);
            w.Write(msg.ToArray());
            Done(w, 0xFE, 2, 0);
        }
    }

    TypeInfo ReadTypeInfo()
    {
        int start = pos;
        byte type = data[pos++];
        int maxLen = 0;
        byte scale = 0;
        switch (type)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: maxLen = data[pos++]; break;
            case 0x6A: case 0x6C: maxLen = data[pos++]; pos++; scale = data[pos++]; break;
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: maxLen = U16(); pos += 5; break;
            case 0xA5: case 0xAD: maxLen = U16(); break;
            default: throw new NotSupportedException($"TDS type 0x{type:X2}");
        }
        return new TypeInfo(type, maxLen, scale, data[start..pos]);
    }

    object ReadValue(TypeInfo t)
    {
        byte[] b;
        if (t.Type >= 0xA5)
        {
            if (t.MaxLen == 0xFFFF)
            {
                if (BitConverter.ToUInt64(data, pos) == ulong.MaxValue) { pos += 8; return null; }
                pos += 8;
                var plp = new MemoryStream();
                for (int n; (n = BitConverter.ToInt32(data, pos)) > 0; ) { pos += 4; plp.Write(Take(n)); }
                pos += 4;
                b = plp.ToArray();
            }
            else
            {
                int n = U16();
                if (n == 0xFFFF) return null;
                b = Take(n);
            }
            return t.Type switch
            {
                0xE7 or 0xEF => Encoding.Unicode.GetString(b),
                0xA7 or 0xAF => Encoding.Latin1.GetString(b),
                _ => b,
            };
        }
        b = Take(data[pos++]);
        if (b.Length == 0) return null;
        switch (t.Type)
        {
            case 0x26: return b.Length switch { 1 => b[0], 2 => BitConverter.ToInt16(b), 4 => BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
            case 0x68: return b[0] != 0;
            case 0x6D: return b.Length == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            case 0x24: return new Guid(b);
            case 0x6F:
                return b.Length == 4
                    ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2))
                    : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddTicks(BitConverter.ToUInt32(b, 4) * 100000L / 3);
            case 0x6A: case 0x6C:
                var d = (decimal)new BigInteger(b[1..], isUnsigned: true) / (decimal)Math.Pow(10, t.Scale);
                return b[0] == 1 ? d : -d;
            default: throw new NotSupportedException($"TDS type 0x{t.Type:X2}");
        }
    }

    static TypeInfo ColumnType(Type t)
    {
        if (t == typeof(int) || t == typeof(short) || t == typeof(byte) || t == typeof(sbyte) || t == typeof(ushort))
            return new TypeInfo(0x26, 4, 0, new byte[] { 0x26, 4 });
        if (t == typeof(long) || t == typeof(uint) || t == typeof(ulong)) return new TypeInfo(0x26, 8, 0, new byte[] { 0x26, 8 });
        if (t == typeof(bool)) return new TypeInfo(0x68, 1, 0, new byte[] { 0x68, 1 });
        if (t == typeof(double) || t == typeof(float)) return new TypeInfo(0x6D, 8, 0, new byte[] { 0x6D, 8 });
        // Decimal columns always go out as decimal(38,4), so WriteValue rounds any value with more
        // decimal places to four. SQL Server describes each column with its declared precision and
        // scale.
        if (t == typeof(decimal)) return new TypeInfo(0x6A, 17, 4, new byte[] { 0x6A, 17, 38, 4 });
        if (t == typeof(DateTime)) return new TypeInfo(0x6F, 8, 0, new byte[] { 0x6F, 8 });
        // Every other column type goes out as nvarchar(4000), and text longer than 8000 bytes is
        // cut. SQL Server would describe such a column by its own type.
        return new TypeInfo(0xE7, 8000, 0, new byte[] { 0xE7, 0x40, 0x1F }.Concat(Collation).ToArray());
    }

    static void WriteValue(BinaryWriter w, TypeInfo t, object v)
    {
        if (t.Type >= 0xA5)
        {
            byte[] b = v == null ? null
                : v is byte[] raw ? raw
                : (t.Type is 0xE7 or 0xEF ? Encoding.Unicode : Encoding.Latin1).GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
            if (t.MaxLen == 0xFFFF)
            {
                w.Write(b == null ? ulong.MaxValue : (ulong)b.Length);
                if (b == null) return;
                if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                w.Write(0);
                return;
            }
            if (b == null) { w.Write((ushort)0xFFFF); return; }
            if (b.Length > t.MaxLen) b = b[..(t.MaxLen & ~1)];
            w.Write((ushort)b.Length);
            w.Write(b);
            return;
        }
        if (v == null) { w.Write((byte)0); return; }
        switch (t.Type)
        {
            case 0x26:
                w.Write((byte)t.MaxLen);
                w.Write(BitConverter.GetBytes(Convert.ToInt64(v))[..t.MaxLen]);
                break;
            case 0x68: w.Write((byte)1); w.Write((byte)(Convert.ToBoolean(v) ? 1 : 0)); break;
            case 0x6D:
                w.Write((byte)t.MaxLen);
                if (t.MaxLen == 4) w.Write(Convert.ToSingle(v)); else w.Write(Convert.ToDouble(v));
                break;
            case 0x24: w.Write((byte)16); w.Write((v is Guid g ? g : Guid.Parse(v.ToString())).ToByteArray()); break;
            case 0x6F:
                var dt = Convert.ToDateTime(v);
                var day = dt.Date - new DateTime(1900, 1, 1);
                w.Write((byte)8);
                w.Write((int)day.TotalDays);
                w.Write((uint)((dt - dt.Date).Ticks * 3 / 100000));
                break;
            case 0x6A: case 0x6C:
                var dec = Convert.ToDecimal(v);
                var n = new BigInteger(Math.Round(Math.Abs(dec) * (decimal)Math.Pow(10, t.Scale)));
                var bytes = new byte[t.MaxLen - 1];
                n.ToByteArray(isUnsigned: true).CopyTo(bytes, 0);
                w.Write((byte)t.MaxLen);
                w.Write((byte)(dec < 0 ? 0 : 1));
                w.Write(bytes);
                break;
        }
    }
}
