using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using VALRATIA.ViewFilters;

namespace VALRATIA
{
    /// <summary>
    /// Suppression des filtres sur les vues .
    /// </summary>
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    internal class NoemiRmViewFiltersCommand : IExternalCommand
    {
        /// <summary>Intern's point for the command.</summary>
        /// <remarks>This command remove the 'View/Filtre=>Noemi_parameter' filter in the current view.</remarks>
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        #region Intern's commande
        /// <summary>Real command.</summary>
        static Result InternalExecute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            // Récupère les documents Revit
            var uidoc = commandData.Application.ActiveUIDocument;
            var doc = uidoc.Document;
            var view = doc.ActiveView;

            // Vérifier si les paramètres existent
            var filters = new ViewFilters.ViewFilters(doc);
            // Same guard as the filter command: no parameter means no filters to remove, and the
            // command reports Failed.
            if (!filters.paramExists())
            {
                // Paramètre inexistant
                var infoParam = new FM_InfoParam();
                infoParam.Show();
                return Result.Failed;
            }

            // remove view filters
            filters.RmViewFilters(view);
            return Result.Succeeded;
        }
        #endregion
    }
}
