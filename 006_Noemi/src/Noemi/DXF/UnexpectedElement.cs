/*
 * Exception with a fixed message about an element whose code was not accepted.
 */
using System;

namespace Noemi.DXF
{
    [Serializable]
    class UnexpectedElement : Exception
    {
        internal UnexpectedElement() : base("Unexpected element. \n Code non accepté ?.")
        {}
    }
}
