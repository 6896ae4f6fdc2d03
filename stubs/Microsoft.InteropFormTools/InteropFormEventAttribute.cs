// Stand-in for Microsoft.InteropFormTools (Interop Forms Toolkit): the attribute that marks an event of a
// .NET control as one to be exposed to a COM host. Only the member the program uses.
using System;

namespace Microsoft.InteropFormTools
{
    /// <summary>Marks an event that the COM host (the VB6 host program) is to receive.</summary>
    [AttributeUsage(AttributeTargets.Event, AllowMultiple = false, Inherited = true)]
    public sealed class InteropFormEventAttribute : Attribute
    {
    }
}
