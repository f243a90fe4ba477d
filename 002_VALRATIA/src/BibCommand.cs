/*
 * Brings up the library. It shows the dockable library window if hidden, switches the insertion
 * view model to its library page if another page is active, and then puts focus on the library
 * search. Any exception is shown in a dialog, and the command still reports success.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.ApplicationServices;

using VALRATIA;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    class BibCommand : IExternalCommand
    {
        public Autodesk.Revit.UI.Result Execute(
            ExternalCommandData commandData,
            ref string message,
            Autodesk.Revit.DB.ElementSet elements)
        {
            // The static InternalExecute is passed as the delegate, so CommandUtils still handles
            // exceptions that the inner catch does not stop.
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private static Autodesk.Revit.UI.Result InternalExecute(
            ExternalCommandData commandData,
            ref string message,
            Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                // if windows bibli not visible
                if (!Application.thisApp.WindowBibIsShown(commandData.Application))
                {
                    // invert visible parameter
                    Application.thisApp.SetWindowBibVisibility(
                        commandData.Application,
                        !Application.thisApp.WindowBibIsShown(commandData.Application));
                }

                // if bibliothèque page not active
                if (!Application.thisApp.pageInsertionGeneralViewModel.IsBibActive)
                {
                    // we show bibliothèque page modèle
                    Application.thisApp.pageInsertionGeneralViewModel.ShowBibliothequePage();
                }

                // if bibliothèque page active
                if (Application.thisApp.pageInsertionGeneralViewModel.IsBibActive)
                {
                    // Checked again after the switch, so focus is set only if the library page did
                    // become active.
                    Application.thisApp.pageInsertionGeneralViewModel.setFocusRechercheBib();
                }
            }
            catch (Exception exception)
            {
                // Errors are reported here rather than passed to CommandUtils, so the command
                // returns Succeeded even after one.
                TaskDialog.Show("Dockable Dialogs", exception.Message);
            }

            return Autodesk.Revit.UI.Result.Succeeded;
        }
    }
}
