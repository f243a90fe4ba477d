using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System;

namespace VALRATIA
{
    /// <summary>
    /// The class used to initialize SCU command
    /// </summary>
    [Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)]
    [Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)]
    public class SCUCommand : IExternalCommand
    {
        /// <summary>
        /// Allow the user to Execute the SCU Command
        /// </summary>
        /// <param name="commandData">the data associated with the external command</param>
        /// <param name="message">if an error occurs during the execution</param>
        /// <param name="elements">contain the reference to all the elements in the model to be displayed in the case of a failure</param>
        public Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements)
        {
            try
            {
                // When the application object is not set the command does nothing and still
                // reports success.
                Application thisApp = Application.thisApp;

                if (thisApp != null)
                {
                    thisApp.pageInsertionGeneralViewModel.ConfigSCUCommand.Execute(null);
                }
                return Result.Succeeded;
            }
            catch (Exception e)
            {
                // Any exception is shown to the user and reported to Revit as a failure, so no
                // message or elements are filled in.
                TaskDialog.Show("Erreur", e.Message);
                return Result.Failed;
            }
        }
    }
}
