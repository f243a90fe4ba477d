/*
 * Serializable exception type that adds nothing to Exception beyond its three standard
 * constructors.
 */
using System;

namespace Noemi.Utilitaires
{
    [Serializable]
    public class MonException : Exception
    {
        public MonException() { }
        public MonException(string message) : base(message) { }
        public MonException(string message, Exception innerException) : base(message, innerException) { }
    }
}
