// Stand-in for Microsoft SQL Server: writes the TDS reply tokens (COLMETADATA, TABNAME, COLINFO,
// ROW, DONE/DONEINPROC/DONEPROC, ERROR, ENVCHANGE, LOGINACK, RETURNSTATUS) of the stand-in.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>A SQL Server error: number, severity (class) and message as SqlException reports them.</summary>
    public sealed class SqlError : Exception
    {
        public readonly int Number;
        public readonly byte Severity;
        public SqlError(int number, byte severity, string message) : base(message) { Number = number; Severity = severity; }
    }

    /// <summary>The TDS type a result column is sent as.</summary>
    public enum ColKind { Int, BigInt, Bit, Float, Money, DateTime, NVarChar, NVarCharMax, VarBinaryMax, Guid }

    public sealed class ResultColumn
    {
        public string Name;
        public ColKind Kind;
        public int Size;                 // characters, for NVarChar
        public bool Nullable = true, Identity, Key, Hidden, ReadOnly;
        public string BaseTable, BaseColumn; // null for expressions
    }

    public sealed class ResultSet
    {
        public readonly List<ResultColumn> Columns = new List<ResultColumn>();
        public readonly List<object[]> Rows = new List<object[]>();
        public bool Browse;              // send TABNAME/COLINFO (SET NO_BROWSETABLE ON)
    }

    public sealed class TokenWriter
    {
        public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
        public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;
        /// <summary>
        /// Every string column and the collation ENVCHANGE carry this one collation, whereas SQL
        /// Server sends each column's own collation and the database's default.
        /// </summary>
        static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
        static readonly DateTime Epoch1900 = new DateTime(1900, 1, 1);

        readonly MemoryStream ms = new MemoryStream();
        bool inProc;
        long lastDoneAt = -1;

        public byte[] ToArray() => ms.ToArray();

        void B(int v) => ms.WriteByte((byte)v);
        void U16(int v) { B(v); B(v >> 8); }
        void I32(int v) { U16(v); U16(v >> 16); }
        void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
        void Raw(byte[] a) => ms.Write(a, 0, a.Length);
        void BVarChar(string s) { s = s ?? ""; B(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
        void UsVarChar(string s) { s = s ?? ""; U16(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

        /// <summary>Starts the reply to one batch (inProc = false) or one RPC (inProc = true).</summary>
        public void BeginRequest(bool rpc) { inProc = rpc; }

        /// <summary>Ends a batch reply: the last DONE loses its MORE flag; an empty batch gets one DONE.</summary>
        public void EndRequest()
        {
            if (!inProc)
            {
                if (lastDoneAt < 0) Done(0, 0, 0);
                else ClearMore();
            }
            inProc = false;
        }

        void ClearMore()
        {
            var buf = ms.GetBuffer();
            buf[lastDoneAt] &= unchecked((byte)~DoneMore);
        }

        /// <summary>Sets MORE on the last DONE token (another RPC of the same request follows).</summary>
        public void MarkMore() { if (lastDoneAt >= 0) ms.GetBuffer()[lastDoneAt] |= (byte)DoneMore; }

        public void Done(ushort status, ushort cmd, long count)
        {
            B(0xFD); lastDoneAt = ms.Position; U16(status); U16(cmd); I64(count);
        }

        /// <summary>Ends one statement: DONE (batch) or DONEINPROC (inside an RPC), with MORE set.</summary>
        public void StatementDone(ushort cmd, long? count)
        {
            ushort status = (ushort)(DoneMore | (count.HasValue ? DoneCount : 0));
            B(inProc ? 0xFF : 0xFD); lastDoneAt = ms.Position; U16(status); U16(cmd); I64(count ?? 0);
        }

        public void DoneProc(ushort status, long count) { B(0xFE); lastDoneAt = ms.Position; U16(status); U16(0xE0); I64(count); }

        public void ReturnStatus(int v) { B(0x79); I32(v); }

        public void Error(SqlError e)
        {
            var body = new TokenWriter();
            // The state is always 1, the server name is fixed, the procedure name is empty and the
            // line number is 1. SQL Server instead sends the error's own state, its server name,
            // the procedure the error came from and the line within the batch or procedure.
            body.I32(e.Number); body.B(1); body.B(e.Severity);
            body.UsVarChar(e.Message); body.BVarChar("SQLSTANDIN"); body.BVarChar(""); body.I32(1);
            var a = body.ToArray();
            B(0xAA); U16(a.Length); Raw(a);
        }

        public void EnvChange(int type, string newValue, string oldValue)
        {
            var body = new TokenWriter();
            body.B(type); body.BVarChar(newValue); body.BVarChar(oldValue);
            var a = body.ToArray();
            B(0xE3); U16(a.Length); Raw(a);
        }

        void EnvChangeBytes(int type, byte[] newValue, byte[] oldValue)
        {
            B(0xE3); U16(3 + newValue.Length + oldValue.Length); B(type);
            B(newValue.Length); Raw(newValue); B(oldValue.Length); Raw(oldValue);
        }

        public void SqlCollation() => EnvChangeBytes(7, Collation, new byte[0]);
        public void TransactionBegan(long id) => EnvChangeBytes(8, BitConverter.GetBytes(id), new byte[0]);
        public void TransactionCommitted(long id) => EnvChangeBytes(9, new byte[0], BitConverter.GetBytes(id));
        public void TransactionRolledBack(long id) => EnvChangeBytes(10, new byte[0], BitConverter.GetBytes(id));
        public void ResetAck() => EnvChangeBytes(18, new byte[0], new byte[0]);

        public void LoginAck()
        {
            var body = new TokenWriter();
            // The TDS version and the server version written here are fixed, whereas SQL Server
            // answers with the TDS version it agreed with the client and its own build.
            body.B(1); body.B(0x74); body.B(0); body.B(0); body.B(4); // TDS 7.4
            body.BVarChar("Microsoft SQL Server"); body.B(15); body.B(0); body.B(0x07); body.B(0xD0);
            var a = body.ToArray();
            B(0xAD); U16(a.Length); Raw(a);
        }

        public void Result(ResultSet rs)
        {
            B(0x81); U16(rs.Columns.Count);
            foreach (var c in rs.Columns)
            {
                I32(0);
                int flags = (c.Nullable ? 0x01 : 0) | (c.ReadOnly ? 0 : 0x08) | (c.Identity ? 0x10 : 0);
                if (rs.Browse) flags |= (c.Hidden ? 0x2000 : 0) | (c.Key ? 0x4000 : 0);
                U16(flags);
                // A NOT NULL column of a fixed-size type goes as the fixed type (INT4, FLT8, ...), whose
                // values carry no length byte; SqlClient reads it so.
                if (Fixed(c))
                {
                    B(c.Kind == ColKind.Int ? 0x38 : c.Kind == ColKind.BigInt ? 0x7F : c.Kind == ColKind.Bit ? 0x32 : c.Kind == ColKind.Float ? 0x3E : c.Kind == ColKind.Money ? 0x3C : 0x3D);
                    BVarChar(c.Name);
                    continue;
                }
                switch (c.Kind)
                {
                    case ColKind.Int: B(0x26); B(4); break;
                    case ColKind.BigInt: B(0x26); B(8); break;
                    case ColKind.Bit: B(0x68); B(1); break;
                    case ColKind.Float: B(0x6D); B(8); break;
                    case ColKind.Money: B(0x6E); B(8); break;
                    case ColKind.DateTime: B(0x6F); B(8); break;
                    case ColKind.Guid: B(0x24); B(16); break;
                    case ColKind.NVarChar: B(0xE7); U16(Math.Max(1, Math.Min(4000, c.Size)) * 2); Raw(Collation); break;
                    case ColKind.NVarCharMax: B(0xE7); U16(0xFFFF); Raw(Collation); break;
                    case ColKind.VarBinaryMax: B(0xA5); U16(0xFFFF); break;
                }
                BVarChar(c.Name);
            }
            if (rs.Browse) BrowseInfo(rs);
            foreach (var row in rs.Rows)
            {
                B(0xD1);
                for (int i = 0; i < rs.Columns.Count; i++) Value(rs.Columns[i].Kind, row[i], Fixed(rs.Columns[i]));
            }
        }

        // TABNAME (the base tables) and COLINFO (table, key/hidden/expression and base column name).
        void BrowseInfo(ResultSet rs)
        {
            var tables = new List<string>();
            foreach (var c in rs.Columns)
                if (c.BaseTable != null && !tables.Exists(t => string.Equals(t, c.BaseTable, StringComparison.OrdinalIgnoreCase))) tables.Add(c.BaseTable);
            var tn = new TokenWriter();
            foreach (var t in tables) { tn.B(1); tn.UsVarChar(t); }
            var a = tn.ToArray();
            B(0xA4); U16(a.Length); Raw(a);
            var ci = new TokenWriter();
            for (int i = 0; i < rs.Columns.Count; i++)
            {
                var c = rs.Columns[i];
                int table = c.BaseTable == null ? 0 : tables.FindIndex(t => string.Equals(t, c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1;
                bool differs = c.BaseColumn != null && c.BaseColumn != c.Name;
                int status = (table == 0 ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (c.Hidden ? 0x10 : 0) | (differs ? 0x20 : 0);
                ci.B(i + 1); ci.B(table); ci.B(status);
                if (differs) ci.BVarChar(c.BaseColumn);
            }
            a = ci.ToArray();
            B(0xA5); U16(a.Length); Raw(a);
        }

        static bool Fixed(ResultColumn c) => !c.Nullable && c.Kind != ColKind.Guid && c.Kind != ColKind.NVarChar && c.Kind != ColKind.NVarCharMax && c.Kind != ColKind.VarBinaryMax;

        void Value(ColKind kind, object v, bool fixedSize)
        {
            if (fixedSize && (v == null || v is DBNull)) v = kind == ColKind.DateTime ? (object)Epoch1900 : 0;
            int start = (int)ms.Position;
            if (v == null || v is DBNull)
            {
                switch (kind)
                {
                    case ColKind.NVarChar: U16(0xFFFF); return;
                    case ColKind.NVarCharMax: case ColKind.VarBinaryMax: I64(-1); return;
                    default: B(0); return;
                }
            }
            switch (kind)
            {
                case ColKind.Int: B(4); I32(Convert.ToInt32(v)); break;
                case ColKind.BigInt: B(8); I64(Convert.ToInt64(v)); break;
                case ColKind.Bit: B(1); B(Convert.ToBoolean(v) ? 1 : 0); break;
                case ColKind.Float: B(8); Raw(BitConverter.GetBytes(Convert.ToDouble(v))); break;
                case ColKind.Money:
                    {
                        long m = (long)Math.Round(Convert.ToDecimal(v) * 10000m);
                        B(8); I32((int)(m >> 32)); I32((int)m);
                        break;
                    }
                case ColKind.DateTime:
                    {
                        DateTime d;
                        if (v is DateTime dv) d = dv;
                        else if (!SqlFunctions.TryParseDate(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture), 0, out d))
                        {
                            if (!fixedSize) { B(0); break; }
                            d = Epoch1900;
                        }
                        int days = (int)(d.Date - Epoch1900).TotalDays;
                        long ticks = (long)Math.Round(d.TimeOfDay.Ticks / 10000.0 * 0.3);
                        if (ticks >= 25920000) { days++; ticks = 0; }
                        B(8); I32(days); I32((int)ticks);
                        break;
                    }
                case ColKind.Guid: B(16); Raw(((Guid)v).ToByteArray()); break;
                case ColKind.NVarChar:
                    {
                        var a = Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                        U16(a.Length); Raw(a);
                        break;
                    }
                case ColKind.NVarCharMax:
                case ColKind.VarBinaryMax:
                    {
                        var a = v as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture));
                        I64(a.Length);
                        if (a.Length > 0) { I32(a.Length); Raw(a); }
                        I32(0);
                        break;
                    }
            }
            if (fixedSize)
            {
                // drop the length byte
                var buf = ms.GetBuffer();
                int end = (int)ms.Position;
                Buffer.BlockCopy(buf, start + 1, buf, start, end - start - 1);
                ms.SetLength(end - 1);
                ms.Position = end - 1;
            }
        }
    }
}
