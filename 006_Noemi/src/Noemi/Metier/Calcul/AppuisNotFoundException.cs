/*
 * Exception type that only hands its caller-supplied message to Exception.
 */
using System;

namespace Noemi.Metier.Calcul
{
    public class AppuisNotFoundException : Exception
    {
        public AppuisNotFoundException(String message) : base(message)
        {
        }
    }
}
