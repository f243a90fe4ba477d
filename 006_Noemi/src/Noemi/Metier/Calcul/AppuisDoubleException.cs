/*
 * Exception type that only passes its caller-supplied message to Exception.
 */
using System;

namespace Noemi.Metier.Calcul
{
    public class AppuisDoubleException : Exception
    {
        public AppuisDoubleException(String message) : base(message)
        {
        }
    }
}
