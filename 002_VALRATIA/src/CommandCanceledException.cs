/*
 * Exception without data that CommandUtils turns into a Cancelled result instead of an error.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;

namespace VALRATIA
{
    internal class CommandCanceledException : Exception
    {
        public CommandCanceledException() : base()
        {

        }
    }
}
