/*
 * Shared wrapper that checks the arguments, runs a command's inner method and maps its exceptions
 * to Revit results.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.ApplicationServices;

namespace VALRATIA
{
    internal static class CommandUtils
    {
        public static Autodesk.Revit.UI.Result Execute(
            InternalExecute internalExecute,
            ExternalCommandData commandData,
            ref string message,
            Autodesk.Revit.DB.ElementSet elements)
        {
            // message is not checked; only the delegate, command data and element set must be
            // non-null.
            if (internalExecute == null)
            {
                throw new ArgumentNullException("internalExecute");
            }
            if (commandData == null)
            {
                throw new ArgumentNullException("commandData");
            }
            if (elements == null)
            {
                throw new ArgumentNullException("elements");
            }

            try
            {
                return internalExecute(commandData, ref message, elements);
            }
            catch (CommandCanceledException)
            {
                // A CommandCanceledException ends the command quietly as Cancelled.
                return Autodesk.Revit.UI.Result.Cancelled;
            }
            catch (UserException e)
            {
                TaskDialogUtils.ShowUserException(e);
                return Autodesk.Revit.UI.Result.Failed;
            }
            catch (Exception e)
            {
                // ErrorReportManager decides the outcome: true turns the exception into Failed,
                // and false rethrows it unchanged with its original stack.
                if (ErrorReportManager.HandleUnexpectedException(e))
                {
                    return Autodesk.Revit.UI.Result.Failed;
                }
                else
                {
                    throw;
                }
            }
        }
    }
}
