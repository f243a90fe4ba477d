/*
 * Revit command that opens the library window on its FonctionK page if needed, cancels any pick in
 * progress and reruns the FonctionK insertion. It uses the options last stored on the shared
 * FonctionK object. The class also carries point-picking helpers that take the UIApplication as an
 * argument.
 */
using System;
using System.Collections.Generic;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using VALRATIA.Snap;

namespace VALRATIA.Bibliotheque
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class FonctionKexternalCommand : IExternalCommand
    {
        public InsertObject insertObject = null;
        public UIApplication app;

        // Function to ask for location
        public XYZ AskForLocation(string msg, UIApplication app)
        {
            return app.ActiveUIDocument.Selection.PickPoint(msg);

        }
        /// <summary>
        /// Lets the user pick an element that passes ElementVerouillerFilterSelection, then asks
        /// SnapUtils for a snap point on it, limited to the single given type.
        /// </summary>
        public XYZ AskForLocationAccroche(string msg, string type, UIApplication app)
        {
            SnapUtils su = new SnapUtils(app.ActiveUIDocument.Document);
            ElementVerouillerFilterSelection filter = new ElementVerouillerFilterSelection();
            Reference r = app.ActiveUIDocument.Selection.PickObject(ObjectType.Element, filter, msg);
            List<string> types = new List<string> { type };

            return su.getSnap(r, ref types);
        }

        public virtual string GetName()
        {
            return "FctKExternalEvent";
        }

        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            try
            {
                // Each check acts only when needed: the window opens only if it is hidden, and the
                // page switches only if FonctionK is not already active.
                if (!Application.thisApp.WindowBibIsShown(commandData.Application)) { Application.thisApp.SetWindowBibVisibility(commandData.Application, true); }
                if (!Application.thisApp.pageInsertionGeneralViewModel.IsFctKActive) { Application.thisApp.pageInsertionGeneralViewModel.ShowFonctionKPage(); }

                // The Escape comes first so that a pick left open by an earlier insertion ends
                // before the new insertion is raised.
                Application.thisApp.fonctionK.cancelOperation();
                Application.thisApp.fonctionK.insererElem(Application.thisApp.fonctionK.optionMoise, Application.thisApp.fonctionK.is25df, 
                    Application.thisApp.fonctionK.isOption3metres, Application.thisApp.fonctionK.ise27);

            }
            catch (Exception e)
            {
                TaskDialog.Show("Dockable Dialogs", e.Message);
            }
            // Succeeded is returned even after an error; the error is only reported in the dialog.
            return Result.Succeeded;
        }
    }




}
