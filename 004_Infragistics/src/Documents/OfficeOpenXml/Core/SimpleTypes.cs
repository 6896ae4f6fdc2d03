// Written for 004 (missing from the first commit): the Office Open XML simple types its files name.
using System;

namespace Infragistics.Documents.OfficeOpenXml.Core
{
    /// <summary>Conformance class of a document (ISO/IEC 29500): strict or transitional namespaces.</summary>
    internal enum ST_ConformanceClass
    {
        strict,
        transitional,
    }

    /// <summary>Fill method of a gradient; the member linearsigma is written "linear sigma".</summary>
    internal enum ST_FillMethod
    {
        none,
        linear,
        sigma,
        any,
        linearsigma,
    }

    /// <summary>An on/off value: "true", "on", "1" or "false", "off", "0".</summary>
    internal struct ST_OnOff
    {
        private readonly bool _value;
        public ST_OnOff(bool value) { _value = value; }

        public static ST_OnOff Parse(string value)
        {
            switch ((value ?? "").Trim())
            {
                case "true": case "on": case "1": case "t": return new ST_OnOff(true);
                case "false": case "off": case "0": case "f": return new ST_OnOff(false);
                default: throw new FormatException("'" + value + "' is not an on/off value.");
            }
        }

        public static explicit operator bool(ST_OnOff value) => value._value;
        public override string ToString() => _value ? "1" : "0";
    }
}
