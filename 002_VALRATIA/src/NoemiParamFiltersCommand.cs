using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;

using VALRATIA.ViewFilters;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    internal class NoemiParamFiltersCommand : IExternalCommand
    {
        /// <summary>Intern's point for the command.</summary>
        /// <remarks>This command put some choice filters on Noemi_Etiquette family.</remarks>
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            // CommandUtils.Execute wraps InternalExecute, so every command shares one entry path
            // with the same signature.
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        #region Intern's commande
        /// <summary>Real command.</summary>
        static Result InternalExecute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            // Récupère les documents Revit
            var uidoc = commandData.Application.ActiveUIDocument;
            var doc = uidoc.Document;

            // Vérifier si les paramètres existent
            var filters = new ViewFilters.ViewFilters(doc);
            // Stop before any dialog opens if the phase parameter is missing from the document,
            // because the filters have nothing to test.
            if (!filters.paramExists())
            {
                // Paramètre inexistant
                var infoParam = new FM_InfoParam();
                infoParam.Show();
                return Result.Failed;
            }

            // Récupère les paramètres de filtre
            var lstFilter = filters.GetFilterParam();

            // Ouvrir le formulaire de saisie
            var frmCriteres = new FM_FiltersParam
            {
                l_fv = lstFilter,
            };
            // The dialog result is ignored, so the filters below are applied even if the form is
            // closed without confirming.
            frmCriteres.ShowDialog();

            // Set filters for current view
            filters.SetFilterParam(lstFilter);
            // Order matters: the filter elements are updated from lstFilter first, then the
            // current view's filters are refreshed to use them.
            filters.updateParameterFilterElement();
            filters.majViewFilters();

            return Result.Succeeded;
        }
        #endregion
    }
}
