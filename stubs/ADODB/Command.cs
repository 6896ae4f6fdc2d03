// Stand-in for the COM ADO library (ADODB): Command, Parameters and Parameter over ADO.NET.
// Parameters bind by position to the "?" markers of the command text, as with ADO.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace ADODB
{
    public class Command
    {
        public object ActiveConnection { get; set; }
        public string CommandText { get; set; } = "";
        public CommandTypeEnum CommandType { get; set; } = CommandTypeEnum.adCmdUnknown;
        public string Name { get; set; } = "";
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adEmpty,
            ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null)
        {
            return new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value };
        }

        /// <summary>A row-returning text opens a read-only recordset; any other statement runs and gives a closed one.</summary>
        public Recordset Execute()
        {
            var rs = new Recordset();
            // Only text that starts with SELECT returns rows here; ADO returns an open recordset
            // for any row-returning command.
            if (Regex.IsMatch(CommandText ?? "", @"^\s*SELECT\b", RegexOptions.IgnoreCase))
            {
                rs.Open(this, null, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly);
                return rs;
            }
            var conn = ActiveConnection as Connection;
            if (ActiveConnection is string cs) { conn = new Connection(); conn.Open(cs); }
            if (conn == null) throw Errors.NoConnection();
            // Only the values are bound, so output parameters stay unset, unlike ADO, which fills
            // them after the command runs.
            using (var cmd = conn.CreateCommand(CommandText, Parameters.Values())) cmd.ExecuteNonQuery();
            return rs;
        }
    }

    public class Parameters : IEnumerable
    {
        readonly List<Parameter> items = new List<Parameter>();

        public int Count => items.Count;

        public Parameter this[object Index] =>
            Index is string name
                ? items.Find(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)) ?? throw Errors.ItemNotFound()
                : items[Convert.ToInt32(Index)];

        public void Append(object Object) => items.Add((Parameter)Object);

        internal List<object> Values() => items.ConvertAll(p => p.Value);

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class Parameter
    {
        public string Name { get; set; }
        public DataTypeEnum Type { get; set; }
        public ParameterDirectionEnum Direction { get; set; }
        public int Size { get; set; }
        public object Value { get; set; }
    }
}
