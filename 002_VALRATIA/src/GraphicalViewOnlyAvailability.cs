/*
 * Revit availability check that enables a command only when a view is active and that view is not
 * a report, schedule, legend or project browser.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace VALRATIA
{
  class GraphicalViewOnlyAvailability : IExternalCommandAvailability
  {
    public bool IsCommandAvailable(UIApplication applicationData, CategorySet selectedCategories)
    {
      if (applicationData.ActiveUIDocument?.Document.ActiveView == null)
      {
        return false;
      }

      ViewType viewType = applicationData.ActiveUIDocument.Document.ActiveView.ViewType;
      // Matching the suffix of the enum name catches every report or schedule kind, such as
      // PanelSchedule.
      if (viewType.ToString().EndsWith("Report"))
      {
        return false;
      }

      if (viewType.ToString().EndsWith("Schedule"))
      {
        return false;
      }

      return viewType != ViewType.Legend && ViewType.ProjectBrowser != viewType;
    }
  }
}
