/*
 * Reloads from disk the family files of NOEMI parts in the project, after the user confirms a
 * warning. The targets are the selected elements or, when nothing is selected, every non-type
 * element that passes the NOEMI category filters. Each family instance whose type name is a key of
 * the library dictionary contributes its family file path. Each distinct file that exists is then
 * loaded once, inside one transaction.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.Revit.DB;
using System.Linq;

namespace VALRATIA
{
  [Transaction(TransactionMode.Manual)]
  [Regeneration(RegenerationOption.Manual)]

  class MjbCommand : IExternalCommand
  {
    public Autodesk.Revit.UI.Result Execute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      return CommandUtils.Execute(InternalExecute, commandData, ref message, elements);
    }

    private static Autodesk.Revit.UI.Result InternalExecute(Autodesk.Revit.UI.ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      TaskDialogResult dialogResult = TaskDialog.Show("Attention !", "La mise à jour des blocs peut entraîner des décalages sur les anciennes versions de fichiers.", TaskDialogCommonButtons.Ok | TaskDialogCommonButtons.Cancel);
      if (dialogResult == TaskDialogResult.Cancel)
      {
        return Autodesk.Revit.UI.Result.Cancelled;
      }

      Dictionary<string, VALRATIA.Bibliotheque.TypeItem> dicPiecePath = Application.thisApp.gestionBib.DicPiecePath;

      Document doc = commandData.Application.ActiveUIDocument.Document;
      IEnumerable<Element> elementsTarget;

      var selectedIds = commandData.Application.ActiveUIDocument.Selection.GetElementIds();
      if (selectedIds.Count > 0)
      {
        // Select is lazy, so elements are fetched only while the loop below runs.
        elementsTarget = selectedIds.Select(id => doc.GetElement(id));
      }
      else
      {
        using (var collector = new FilteredElementCollector(doc))
        {
          collector.WhereElementIsNotElementType();
          collector.WherePasses(CategoryUtils.GetNoemiCategoryFilters());
          // ToElements materializes the result into a list before the collector is disposed.
          elementsTarget = collector.ToElements();
        }
      }

      // A set, so a file shared by several types is loaded once; for example, ten instances of two
      // types from one file give one path.
      HashSet<string> paths = new HashSet<string>();
      foreach (var element in elementsTarget)
      {
        if (element is FamilyInstance famInstance)
        {
          string name = famInstance.Symbol.Name;
          if (dicPiecePath.ContainsKey(name))
          {
            string path = dicPiecePath[name].Famille.PathFile;
            if (!paths.Contains(path))
            {
              paths.Add(path);
            }
          }
        }
      }

      using (Transaction t = new Transaction(doc, "NOEMI MJF"))
      {
        if (t.Start() == TransactionStatus.Started)
        {
          foreach (var p in paths)
          {
            // Paths that no longer exist on disk are skipped silently.
            if (System.IO.File.Exists(p))
            {
              doc.LoadFamily(p, new FamilyLoadOptions(), out _);
            }
          }
        }
        t.Commit();
      }
      return Autodesk.Revit.UI.Result.Succeeded;
    }
  }
}
