using System;

namespace VALRATIA
{
    /// <summary>
    /// UserException is used when we want to catch a special error and show it to the user
    /// Use the Instructions property so that the user can do something to improve the process
    /// </summary>
    public class UserException : Exception
    {
        /// <summary>
        /// This is optional advice, shown under the message by ShowUserException.
        /// </summary>
        public string Instructions { get; set; }

        public UserException(string message) : base(message)
        {
        }

        public UserException(string message, Exception innerException) : base(message, innerException)
        {
        }
    }
}
