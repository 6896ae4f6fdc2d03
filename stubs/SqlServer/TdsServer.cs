// Stand-in for Microsoft SQL Server: the TDS side (packets, pre-login, login, SQL batches, RPC,
// transaction-manager requests, attention) of the SQL Server stand-in. Statements go to SqlSession.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    /// <summary>
    /// Accepts TCP clients and serves each on its own background thread, with a session ID counted
    /// up from 52. Each connection reads whole TDS messages and dispatches pre-login, login, batch,
    /// RPC, transaction-manager and attention requests to the session. It then writes the token
    /// reply split into packets of the negotiated size.
    /// </summary>
    public sealed class TdsServer
    {
        readonly Catalogs catalogs;
        TcpListener listener;
        volatile bool stopping;
        int nextSpid = 51;

        public TdsServer(Catalogs catalogs) { this.catalogs = catalogs; }

        /// <summary>Starts listening on 127.0.0.1 at the port (0 = a free port); returns the port.</summary>
        public int Start(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            var t = new Thread(AcceptLoop) { IsBackground = true, Name = "tds-accept" };
            t.Start();
            return ((IPEndPoint)listener.LocalEndpoint).Port;
        }

        public void Stop() { stopping = true; listener?.Stop(); }

        void AcceptLoop()
        {
            while (!stopping)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch { if (stopping) return; continue; }
                int spid = Interlocked.Increment(ref nextSpid);
                var t = new Thread(() => new TdsConnection(client, catalogs, spid).Run()) { IsBackground = true, Name = "tds-" + spid };
                t.Start();
            }
        }
    }

    /// <summary>One client connection.</summary>
    sealed class TdsConnection
    {
        const byte PktBatch = 1, PktRpc = 3, PktReply = 4, PktAttention = 6, PktTm = 14, PktLogin7 = 16, PktPrelogin = 18;
        readonly TcpClient client;
        readonly NetworkStream stream;
        readonly SqlSession session;
        readonly int spid;
        int packetSize = 4096;

        public TdsConnection(TcpClient client, Catalogs catalogs, int spid)
        {
            this.client = client; this.spid = spid;
            stream = client.GetStream();
            session = new SqlSession(catalogs);
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte type, status;
                    byte[] msg = ReadMessage(out type, out status);
                    if (msg == null) break;
                    var w = new TokenWriter();
                    if ((status & 0x08) != 0 || (status & 0x10) != 0) { session.Reset(w); w.ResetAck(); }
                    switch (type)
                    {
                        case PktPrelogin: Send(PreloginReply()); continue;
                        case PktLogin7: Login(msg, w); break;
                        case PktBatch: Batch(msg, w); break;
                        case PktRpc: Rpc(msg, w); break;
                        case PktTm: Transaction(msg, w); break;
                        // Each request runs to completion before the next message is read, so an
                        // attention signal only gets its acknowledgement here and cancels nothing,
                        // unlike SQL Server, which stops the running request.
                        case PktAttention: w.Done(TokenWriter.DoneAttn, 0, 0); break;
                        default: w.Error(new SqlError(4002, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect.")); w.Done(TokenWriter.DoneError, 0, 0); break;
                    }
                    Send(w.ToArray());
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (Exception ex) { Console.Error.WriteLine("connection " + spid + ": " + ex); }
            finally { session.Dispose(); client.Close(); }
        }

        byte[] ReadMessage(out byte type, out byte status)
        {
            var ms = new MemoryStream();
            var header = new byte[8];
            type = 0; status = 0;
            bool first = true;
            while (true)
            {
                if (!ReadExact(header, 8)) return null;
                if (first) { type = header[0]; status = header[1]; first = false; }
                int len = (header[2] << 8) | header[3];
                var body = new byte[len - 8];
                if (!ReadExact(body, body.Length)) return null;
                ms.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return ms.ToArray();
            }
        }

        bool ReadExact(byte[] buf, int count)
        {
            int off = 0;
            while (off < count)
            {
                int n = stream.Read(buf, off, count - off);
                if (n <= 0) return false;
                off += n;
            }
            return true;
        }

        void Send(byte[] data)
        {
            int max = packetSize - 8, off = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                var pkt = new byte[n + 8];
                pkt[0] = PktReply;
                pkt[1] = (byte)(off + n >= data.Length ? 1 : 0);
                pkt[2] = (byte)((n + 8) >> 8); pkt[3] = (byte)(n + 8);
                pkt[4] = (byte)(spid >> 8); pkt[5] = (byte)spid;
                pkt[6] = id++;
                Buffer.BlockCopy(data, off, pkt, 8, n);
                stream.Write(pkt, 0, pkt.Length);
                off += n;
            } while (off < data.Length);
            stream.Flush();
        }

        // PRELOGIN reply: version, encryption not supported (no TLS), no instance, no MARS.
        static byte[] PreloginReply()
        {
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }),
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, new byte[0]),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),
            };
            var ms = new MemoryStream();
            int offset = opts.Count * 5 + 1;
            foreach (var o in opts)
            {
                ms.WriteByte(o.Key);
                ms.WriteByte((byte)(offset >> 8)); ms.WriteByte((byte)offset);
                ms.WriteByte((byte)(o.Value.Length >> 8)); ms.WriteByte((byte)o.Value.Length);
                offset += o.Value.Length;
            }
            ms.WriteByte(0xFF);
            foreach (var o in opts) ms.Write(o.Value, 0, o.Value.Length);
            return ms.ToArray();
        }

        void Login(byte[] m, TokenWriter w)
        {
            int requested = BitConverter.ToInt32(m, 8);
            string Field(int at)
            {
                int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
                return len == 0 ? "" : Encoding.Unicode.GetString(m, off, len * 2);
            }
            string user = Field(40);
            int pOff = BitConverter.ToUInt16(m, 44), pLen = BitConverter.ToUInt16(m, 46);
            var pwd = new byte[pLen * 2];
            for (int i = 0; i < pwd.Length; i++) { int b = m[pOff + i] ^ 0xA5; pwd[i] = (byte)(((b << 4) & 0xF0) | (b >> 4)); }
            string password = Encoding.Unicode.GetString(pwd);
            string database = Field(68);
            try
            {
                session.Login(user, password, database, w);
            }
            catch (SqlError e)
            {
                w.Error(e);
                if (e.Number != 18456) w.Error(new SqlError(18456, 14, "Login failed for user '" + user + "'."));
                w.Done(TokenWriter.DoneError, 0, 0);
                return;
            }
            if (requested >= 512 && requested <= 32767) packetSize = requested;
            w.EnvChange(4, packetSize.ToString(), "4096");
            w.LoginAck();
            w.Done(0, 0, 0);
        }

        static int SkipAllHeaders(byte[] m)
        {
            if (m.Length < 4) return 0;
            int total = BitConverter.ToInt32(m, 0);
            return total >= 4 && total <= m.Length ? total : 0;
        }

        void Batch(byte[] m, TokenWriter w)
        {
            int start = SkipAllHeaders(m);
            string text = Encoding.Unicode.GetString(m, start, m.Length - start);
            w.BeginRequest(false);
            try { session.ExecuteBatch(text, w); }
            catch (SqlError e) { w.Error(e); w.Done(TokenWriter.DoneError, 0, 0); }
            catch (Exception e) when (!(e is IOException)) { w.Error(new SqlError(50000, 16, e.Message)); w.Done(TokenWriter.DoneError, 0, 0); }
            w.EndRequest();
        }

        void Rpc(byte[] m, TokenWriter w)
        {
            var r = new TdsReader(m, SkipAllHeaders(m));
            while (r.More)
            {
                string name;
                int nameLen = r.UShort();
                if (nameLen == 0xFFFF)
                {
                    int id = r.UShort();
                    name = id == 10 ? "sp_executesql" : id == 13 ? "sp_prepexec" : id == 12 ? "sp_execute" : id == 15 ? "sp_unprepare" : id == 11 ? "sp_prepare" : "proc#" + id;
                }
                else name = r.Unicode(nameLen);
                r.UShort(); // option flags
                var ps = new List<RpcParam>();
                while (r.More && r.Peek != 0x80 && r.Peek != 0xFF && r.Peek != 0xFE)
                    ps.Add(r.Param());
                w.BeginRequest(true);
                try
                {
                    session.ExecuteRpc(name, ps, w);
                    // On success the status is always 0, whereas SQL Server passes back the
                    // procedure's own RETURN value.
                    w.ReturnStatus(0);
                    w.DoneProc(0, 0);
                }
                catch (SqlError e) { w.Error(e); w.ReturnStatus(-6); w.DoneProc(TokenWriter.DoneError, 0); }
                catch (Exception e) when (!(e is IOException)) { w.Error(new SqlError(50000, 16, e.Message)); w.ReturnStatus(-6); w.DoneProc(TokenWriter.DoneError, 0); }
                w.EndRequest();
                if (r.More) r.Byte(); // batch separator
                if (r.More) w.MarkMore();
            }
        }

        void Transaction(byte[] m, TokenWriter w)
        {
            var r = new TdsReader(m, SkipAllHeaders(m));
            int request = r.UShort();
            try
            {
                switch (request)
                {
                    case 5: session.BeginTransaction(w); break;              // TM_BEGIN_XACT
                    case 7: session.Commit(w); break;                         // TM_COMMIT_XACT
                    case 8: session.Rollback(w); break;                       // TM_ROLLBACK_XACT
                    case 9: break;                                            // TM_SAVE_XACT: savepoints not kept
                    default: throw new SqlError(8522, 16, "Distributed transactions are not supported by this server.");
                }
                w.Done(0, 0, 0);
            }
            catch (SqlError e) { w.Error(e); w.Done(TokenWriter.DoneError, 0, 0); }
        }
    }

    public sealed class RpcParam
    {
        public string Name;
        public bool Output;
        public object Value;
    }

    /// <summary>Reads the values of an RPC request.</summary>
    sealed class TdsReader
    {
        readonly byte[] b;
        int p;
        public TdsReader(byte[] b, int p) { this.b = b; this.p = p; }
        public bool More => p < b.Length;
        public byte Peek => b[p];
        public byte Byte() => b[p++];
        public int UShort() { int v = BitConverter.ToUInt16(b, p); p += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(b, p); p += 4; return v; }
        public string Unicode(int chars) { string s = Encoding.Unicode.GetString(b, p, chars * 2); p += chars * 2; return s; }
        byte[] Bytes(int n) { var r = new byte[n]; Buffer.BlockCopy(b, p, r, 0, n); p += n; return r; }

        public RpcParam Param()
        {
            var prm = new RpcParam { Name = Unicode(Byte()) };
            prm.Output = (Byte() & 0x01) != 0;
            prm.Value = Value();
            return prm;
        }

        object Value()
        {
            byte t = Byte();
            switch (t)
            {
                case 0x1F: return null;                                       // NULLTYPE
                case 0x30: return (long)Byte();                                // INT1
                case 0x32: return Byte() != 0;                                 // BIT
                case 0x34: { long v = BitConverter.ToInt16(b, p); p += 2; return v; }
                case 0x38: return (long)Int();
                case 0x7F: { long v = BitConverter.ToInt64(b, p); p += 8; return v; }
                case 0x3E: { double v = BitConverter.ToDouble(b, p); p += 8; return v; }
                case 0x3B: { double v = BitConverter.ToSingle(b, p); p += 4; return v; }
                case 0x3C: return Money(8);
                case 0x7A: return Money(4);
                case 0x3D: return DateTimeValue(8);
                case 0x3A: return DateTimeValue(4);
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        Byte(); // max length
                        int len = Byte();
                        if (len == 0) return null;
                        switch (t)
                        {
                            case 0x26: { long v = len == 1 ? b[p] : len == 2 ? BitConverter.ToInt16(b, p) : len == 4 ? BitConverter.ToInt32(b, p) : BitConverter.ToInt64(b, p); p += len; return v; }
                            case 0x68: return Byte() != 0;
                            case 0x6D: { double v = len == 4 ? BitConverter.ToSingle(b, p) : BitConverter.ToDouble(b, p); p += len; return v; }
                            case 0x6E: return Money(len);
                            case 0x6F: return DateTimeValue(len);
                            default: return new Guid(Bytes(16));
                        }
                    }
                case 0x6A: case 0x6C:                                          // DECIMALN / NUMERICN
                    {
                        Byte(); Byte(); int scale = Byte();
                        int len = Byte();
                        if (len == 0) return null;
                        bool positive = Byte() == 1;
                        var mag = Bytes(len - 1);
                        var bits = new int[3];
                        // Only the low 96 bits of the magnitude fit a .NET decimal, so higher
                        // bytes are dropped here, while SQL Server takes numeric values of up to
                        // 38 digits.
                        for (int i = 0; i < Math.Min(12, mag.Length); i++) bits[i / 4] |= mag[i] << (8 * (i % 4));
                        return new decimal(bits[0], bits[1], bits[2], !positive, (byte)scale);
                    }
                case 0x28:                                                     // DATEN
                    {
                        int len = Byte();
                        if (len == 0) return null;
                        int days = b[p] | (b[p + 1] << 8) | (b[p + 2] << 16); p += 3;
                        return new DateTime(1, 1, 1).AddDays(days);
                    }
                case 0x29: case 0x2A: case 0x2B:                               // TIMEN / DATETIME2N / DATETIMEOFFSETN
                    {
                        int scale = Byte();
                        int len = Byte();
                        if (len == 0) return null;
                        int tlen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                        long units = 0;
                        for (int i = 0; i < tlen; i++) units |= (long)b[p + i] << (8 * i);
                        p += tlen;
                        long ticks = units * (long)Math.Pow(10, 7 - scale);
                        if (t == 0x29) return new DateTime(1900, 1, 1).AddTicks(ticks);
                        int days = b[p] | (b[p + 1] << 8) | (b[p + 2] << 16); p += 3;
                        // The two-byte time-zone offset of a datetimeoffset is skipped, so the
                        // value arrives as a plain DateTime of the UTC time, whereas SQL Server
                        // keeps the offset.
                        if (t == 0x2B) p += 2;
                        return new DateTime(1, 1, 1).AddDays(days).AddTicks(ticks);
                    }
                case 0xA5: case 0xAD: case 0xA7: case 0xAF: case 0xE7: case 0xEF: // USHORT-length types
                    {
                        int max = UShort();
                        bool text = t == 0xA7 || t == 0xAF || t == 0xE7 || t == 0xEF;
                        if (text) p += 5; // collation
                        byte[] data;
                        if (max == 0xFFFF) data = Plp();
                        else { int len = UShort(); data = len == 0xFFFF ? null : Bytes(len); }
                        if (data == null) return null;
                        if (!text) return data;
                        // Non-Unicode text is decoded as code page 1252 whatever collation the
                        // skipped five bytes name, while SQL Server uses the code page of that
                        // collation.
                        return t == 0xE7 || t == 0xEF ? Encoding.Unicode.GetString(data) : Encoding.GetEncoding(1252).GetString(data);
                    }
                case 0x23: case 0x63: case 0x22:                               // TEXT / NTEXT / IMAGE
                    {
                        Int();
                        if (t != 0x22) p += 5;
                        int len = Int();
                        if (len == -1) return null;
                        var data = Bytes(len);
                        return t == 0x63 ? Encoding.Unicode.GetString(data) : t == 0x23 ? (object)Encoding.GetEncoding(1252).GetString(data) : data;
                    }
                case 0xF1:                                                     // XML
                    { if (Byte() != 0) throw new SqlError(8016, 16, "XML schema collections are not supported."); var d = Plp(); return d == null ? null : Encoding.Unicode.GetString(d); }
                default:
                    // Any type not listed, for example sql_variant or a table-valued parameter,
                    // ends in this error, while SQL Server accepts such parameters.
                    throw new SqlError(8016, 16, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Type 0x" + t.ToString("X2") + " is not supported.");
            }
        }

        byte[] Plp()
        {
            ulong total = BitConverter.ToUInt64(b, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = Int();
                if (chunk == 0) break;
                ms.Write(b, p, chunk); p += chunk;
            }
            return ms.ToArray();
        }

        decimal Money(int len)
        {
            long v;
            if (len == 4) v = Int();
            else { long hi = Int(); uint lo = (uint)Int(); v = (hi << 32) | lo; }
            return v / 10000m;
        }

        DateTime DateTimeValue(int len)
        {
            if (len == 4)
            {
                int days = UShort(), minutes = UShort();
                return new DateTime(1900, 1, 1).AddDays(days).AddMinutes(minutes);
            }
            int d = Int(); uint ticks = (uint)Int();
            return new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(ticks * 10 / 3.0));
        }
    }
}
