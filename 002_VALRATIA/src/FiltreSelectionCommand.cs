/*
 * Narrows the current Revit selection by family and type. It gathers the selected family instances
 * and shows a filter window bound to a FenetreFiltreSelectionViewModel built over them. When the
 * window is confirmed, it replaces the selection with the instances whose family or type was
 * checked. InternalExecute caches the document and UI document in fields before calling Command0,
 * which reads them. Errors are reported in a task dialog at both levels rather than returned to
 * Revit.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using ALRERIA.ViewModels.FiltreSelection;
using ALRERIA.Views.FiltreSelection;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class FiltreSelectionCommand : IExternalCommand
    {
        private ExternalCommandData commandData;
        protected Document document;
        protected UIDocument uiDocument;

        public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
        }

        private Autodesk.Revit.UI.Result InternalExecute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
        {
            try
            {
                this.commandData = commandData;
                document = commandData.Application.ActiveUIDocument.Document;
                this.uiDocument = commandData.Application.ActiveUIDocument;
                Command0();
                return Autodesk.Revit.UI.Result.Succeeded;
            }
            catch (Exception ex)
            {
                TaskDialog.Show("Erreur", ex.Message);
                // Returns Succeeded even after an error; the message has already been shown, so
                // Revit gets no error text.
                return Autodesk.Revit.UI.Result.Succeeded;
            }
        }

        protected void Command0()
        {
            try
            {
                List<FamilyInstance> selectedInstances = new List<FamilyInstance>();
                ICollection<ElementId> selectedIds = uiDocument.Selection.GetElementIds();
                // A list copy of the selection ids, used later to restrict the collector, so the
                // result is always a subset of the original selection.
                List<ElementId> selectedIDs = selectedIds.ToList();
                if (selectedIds.Count < 1)
                {
                    TaskDialog.Show("Info", "Aucun élément sélectionné.");
                    return;
                }

                // Elements that are not family instances are dropped here and never reach the
                // filter window.
                foreach (ElementId id in selectedIds)
                {
                    var instance = uiDocument.Document.GetElement(id) as FamilyInstance;
                    if (instance != null)
                    {
                        selectedInstances.Add(instance);
                    }
                }

                if (!selectedInstances.Any())
                {
                    TaskDialog.Show("Info", "La sélection ne contient pas d'instances de famille.");
                    return;
                }

                var vm = new FenetreFiltreSelectionViewModel(new FiltreSelection(selectedInstances));

                var view = new FenetreFiltreSelection(vm);
                var dialogResult = view.ShowDialog();

                // ShowDialog returns a nullable bool, so both null and false leave the selection
                // unchanged.
                if (dialogResult != true)
                {
                    TaskDialog.Show("Info", "Aucune modification appliquée.");
                    return;
                }

                List<ElementId> resultIds = new List<ElementId>();

                // A family is kept when its own box is checked or when at least one of its types
                // is checked.
                foreach (var family in vm.FamilyTypeList.Where(f => f.IsChecked || f.Types.Any(t => t.IsChecked)))
                {
                    var selectedTypes = family.Types
                        .Where(t => t.IsChecked)
                        .Select(t => t.TypeName)
                        .ToList();

                    // For a checked family, every selected instance with that family name matches;
                    // otherwise only instances whose type name is in selectedTypes match. Example:
                    // with the family unchecked and type A checked, only the type A instances of
                    // that family are kept.
                    var matching = new FilteredElementCollector(document, selectedIDs)
                        .OfClass(typeof(FamilyInstance))
                        .WhereElementIsNotElementType()
                        .Cast<FamilyInstance>()
                        .Where(fi =>
                            fi.Symbol.Family.Name == family.FamilyName &&
                            (family.IsChecked || selectedTypes.Contains(fi.Symbol.Name))
                        )
                        .Select(fi => fi.Id);

                    resultIds.AddRange(matching);
                }

                // Replaces the whole selection; if nothing matched, the selection becomes empty.
                uiDocument.Selection.SetElementIds(resultIds);
                TaskDialog.Show("Info", $"{resultIds.Count} éléments sélectionnés après filtrage.");
            }
            catch (Exception ex)
            {
                TaskDialog.Show("Erreur", ex.Message);
            }
        }
    }
}
