/*
 * Declares an exception type that carries a message and, optionally, the exception that caused it.
 */
using System;

namespace Utilities
{
    public class XslCompilerException : Exception
    {
        public XslCompilerException(string message) : base(message) { }
        public XslCompilerException(string message, Exception innerException) : base(message, innerException) { }
    }
}
