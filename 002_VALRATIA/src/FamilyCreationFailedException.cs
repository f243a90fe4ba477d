using System;

namespace VALRATIA
{
    /// <summary>A family document could not be made from its template.</summary>
    public class FamilyCreationFailedException : Exception
    {
        public FamilyCreationFailedException(string message) : base(message)
        {
        }
    }
}
