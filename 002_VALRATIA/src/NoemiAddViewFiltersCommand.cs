/*
 * Toggles the NOEMI view filters on the active view: it adds them when they are absent and removes
 * them when they are present, provided the project has the parameter that ViewFilters checks for.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;

namespace VALRATIA
{
  [Transaction(TransactionMode.Manual)]
  [Regeneration(RegenerationOption.Manual)]

  class NoemiAddViewFiltersCommand : IExternalCommand
  {
    public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
    }

    private static Autodesk.Revit.UI.Result InternalExecute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      Document doc = commandData.Application.ActiveUIDocument.Document;

      VALRATIA.ViewFilters.ViewFilters filters = new VALRATIA.ViewFilters.ViewFilters(doc);

      // Without that parameter, the info form is shown modelessly and the command returns Failed
      // without touching the view.
      if (!filters.paramExists())
      {
        VALRATIA.ViewFilters.FM_InfoParam dlg = new VALRATIA.ViewFilters.FM_InfoParam();
        dlg.Show();
        return Autodesk.Revit.UI.Result.Failed;
      }

      View view = doc.ActiveView;
      // Running the command twice on the same view adds the filters and then removes them.
      if (!filters.isNoemiFilter(view))
      {
        filters.AddViewFilters(view);
      }
      else
      {
        filters.RmViewFilters(view);
      }

      return Autodesk.Revit.UI.Result.Succeeded;
    }
  }
}
