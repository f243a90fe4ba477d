// Stand-in for the host's runtime types (Autodesk.AutoCAD.Runtime): command and LISP function
// attributes, the host's exception and LISP data type codes. Only what the add-ins call.
using System;

namespace Autodesk.AutoCAD.Runtime
{
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class LispFunctionAttribute : Attribute
    {
        public LispFunctionAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }

    // Type codes of the values a LISP function hands back in its ResultBuffer.
    public enum LispDataType
    {
        Text,
    }

    // The host's own exception; add-ins catch it apart from System.Exception.
    public class Exception : System.Exception
    {
        public Exception() { }
        public Exception(string message) : base(message) { }
    }
}
