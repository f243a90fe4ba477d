/*
 * Exception that carries an element name and passes no message to its base.
 */
using System;

namespace VALRATIA
{
    internal class CannotMirrorElementException : Exception
    {
        public string ElementName { get; }

        public CannotMirrorElementException(string elementName)
        {
            ElementName = elementName;
        }
    }
}
