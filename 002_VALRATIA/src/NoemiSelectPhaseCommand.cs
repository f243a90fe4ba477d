/*
 * Writes a value chosen by the user into the NOEMI parameter of a set of elements. The elements
 * come from the current selection or, if it is empty, from a rectangle pick; if there are still
 * none, a message is shown and the command returns Succeeded. The filter parameters must exist,
 * and their codes supply the FM_SelectPhase choices. SelectionNoemi turns the picked elements into
 * the list to update. All writes happen in one transaction, so a single failed write undoes every
 * change.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;

using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;

using VALRATIA.Utils;
using VALRATIA.ViewFilters;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)]
    internal class NoemiSelectPhaseCommand : IExternalCommand
    {
        /// <summary>Intern's point for the command.</summary>
        /// <remarks>This command set the NOEMI parameter of the selected elements.</remarks>
        public Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        #region Intern's commande
        /// <summary>Real command.</summary>
        static Result InternalExecute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                // Récupère les documents Revit
                var uiDoc = commandData.Application.ActiveUIDocument;
                var doc = uiDoc.Document;
				var selectedIds = uiDoc.Selection.GetElementIds();
                // The selection is copied into a list so that its Count can decide whether a
                // rectangle pick is needed.
                IList<Element> pickedElements = new List<Element>();
                foreach (ElementId id in selectedIds)
                {
                    pickedElements.Add(doc.GetElement(id));
                }
                if (pickedElements.Count == 0)
                    pickedElements = uiDoc.Selection.PickElementsByRectangle("Sélectionnez les éléments.");
                
                // Vérifier si les paramètres existent
                if (pickedElements.Count > 0)
                {
                    var filters = new ViewFilters.ViewFilters(doc);
                    // Stops before any form opens when the parameters are missing; FM_InfoParam is
                    // shown modeless and the command returns at once.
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
                    var frmCriteres = new FM_SelectPhase();
                    // Only the codes of the filter parameters are offered as choices, and any
                    // result other than OK cancels without touching the model.
                    frmCriteres.initValues(lstFilter.Select(fp => fp.code).ToList());
                    if (frmCriteres.ShowDialog() != DialogResult.OK)
                        return Result.Cancelled;

                    var selection = new SelectionNoemi(pickedElements, doc);
                    var fullElements = selection.GetFullElements();

                    using (Transaction tran = new Transaction(doc, "Change NOEMI parameter"))
                    {
                        tran.Start();

                        // Affectation du paramètre aux éléments retournés
                        foreach (var element in fullElements)
                        {
                            Parameter param;
                            // Elements that have no NOEMI parameter are skipped without notice.
                            param = element.LookupParameter("NOEMI");

                            if (param != null)
                            {
                                bool paramSetSuccessfully = param.Set(frmCriteres.value);
                                if (!paramSetSuccessfully)
                                {
                                    // The exception leaves the using block before Commit, so
                                    // disposing the started transaction rolls back every value
                                    // already set in this loop.
                                    ThrowExceptionWhenParameterSetFails(param, frmCriteres.value);
                                }
                            }
                        }
                        tran.Commit();
                    }

                }
                else
                {
                    TaskDialog.Show("Revit", "Aucun élément sélectionné !");
                }

                return Result.Succeeded;
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException)
            {
                // Covers Escape pressed during the rectangle pick.
                return Result.Cancelled;
            }
            catch (Exception e)
            {
                throw e;
            }

        }

        /// <summary>
        /// Always throws: ArgumentNullException for a null parameter, otherwise a UserException
        /// naming the parameter and the rejected value.
        /// </summary>
        private static void ThrowExceptionWhenParameterSetFails(Parameter parameter, object value)
        {
            if (parameter == null)
                throw new ArgumentNullException("parameter");

            throw new UserException(string.Format("Le paramètre {0} n'a pas pu être mis à la valeur {1}.", parameter.Definition.Name, value));
        }
        #endregion
    }
}
