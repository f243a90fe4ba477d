/*
 * A serializable exception type with the three usual constructors, each passing its arguments to
 * Exception.
 */
using System;

namespace Noemi.Utilitaires
{
    [Serializable()]
    public class MonException : Exception
    {
        public MonException() : base() { }

        public MonException(string message) : base(message) { }

        public MonException(string message, Exception innerException) : base(message, innerException) { }

    }

}
