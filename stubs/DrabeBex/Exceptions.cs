// Plain stand-in for the TodoPago payment SDK (DrabeBex): the exceptions its connector throws.
using System;

namespace DrabeBex.Exceptions
{
    public class EmptyFieldException : Exception
    {
        public EmptyFieldException(string message) : base(message) { }
        public EmptyFieldException(string message, Exception inner) : base(message, inner) { }
    }

    public class ResponseException : Exception
    {
        public ResponseException(string message) : base(message) { }
        public ResponseException(string message, Exception inner) : base(message, inner) { }
    }
}
