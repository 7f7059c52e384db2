// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// a command whose parameters fill the SQL's "?" placeholders in order.
using System.Collections.Generic;

namespace ADODB
{
    public class Command
    {
        public Connection ActiveConnection { get; set; }

        public string CommandText { get; set; } = "";

        public CommandTypeEnum CommandType { get; set; } = CommandTypeEnum.adCmdUnknown;

        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name, DataTypeEnum Type, ParameterDirectionEnum Direction, int Size, object Value) =>
            new Parameter { Value = Value };

        public Recordset Execute() => ActiveConnection.Run(CommandText, Parameters);
    }

    public class Parameters
    {
        readonly List<Parameter> items = new List<Parameter>();

        public void Append(Parameter Object) => items.Add(Object);

        internal IEnumerable<object> Values
        {
            get { foreach (Parameter p in items) yield return p.Value; }
        }
    }

    public class Parameter
    {
        public object Value { get; set; }
    }
}
