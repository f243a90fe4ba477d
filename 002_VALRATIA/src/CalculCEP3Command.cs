/*
 * Works like the two-point CEP command, but with a third pick that sets the orientation.
 * Location3p builds the rectangle directly from the picked model X and Y, with no user coordinate
 * system conversion and no added rotation. The CEP dialog then opens with that rectangle and the
 * first point.
 */
using System;

using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.Attributes;

using VALRATIA;

namespace VALRATIA
{
    [Transaction(TransactionMode.Manual)]
  [Regeneration(RegenerationOption.Manual)]
  class CalculCEP3Command : IExternalCommand
  {
    /// <summary>
    /// Stored from the arguments at each run and used to build the calculation dialog.
    /// </summary>
    ExternalCommandData commandData;
    Document document;

    public Autodesk.Revit.UI.Result Execute(ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      return CommandUtils.Execute(this.InternalExecute, commandData, ref message, elements);
    }

    private Autodesk.Revit.UI.Result InternalExecute(
        ExternalCommandData commandData, ref string message, Autodesk.Revit.DB.ElementSet elements)
    {
      this.commandData = commandData;
      this.document = commandData.Application.ActiveUIDocument.Document;

      try
      {
        if (!NoemiLicence.getIsLicence())
        {
                return Autodesk.Revit.UI.Result.Cancelled;
        }

        // pick point
        XYZ pt1 = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le premier point de la diagonale");
        // All three points are picked before any check, and Escape at any of them ends the command
        // as cancelled.
        XYZ pt2 = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez le second point de la diagonale");
        XYZ pt3 = commandData.Application.ActiveUIDocument.Selection.PickPoint("Spécifiez troisième point pour déterminer l'orientation");

        // Identical diagonal points skip the dialog; the third point is not checked.
        if (pt1.DistanceTo(pt2) != 0)
        {
          Noemi.Utilitaires.DAO.Location3p l3p = new Noemi.Utilitaires.DAO.Location3p();
          // Z values are dropped, so only plan coordinates reach the rectangle.
          Noemi.Utilitaires.DAO.Rec recs = l3p.calculerRec(new Noemi.Utilitaires.DAO.Point(pt1.X, pt1.Y), new Noemi.Utilitaires.DAO.Point(pt2.X, pt2.Y), new Noemi.Utilitaires.DAO.Point(pt3.X, pt3.Y));

          NoemiCalcul calcul = new NoemiCalcul(this.commandData, this.document);

          calcul.ModalDialogCEP(recs, pt1);
        }
      }

      catch (Autodesk.Revit.Exceptions.OperationCanceledException)
      {
        return Autodesk.Revit.UI.Result.Cancelled;
      }
      catch (InvalidCsvFileException e)
      {
        Autodesk.Revit.UI.TaskDialog.Show(
            "Fichier CSV non valide",
            string.Format(
                "Des erreurs ont été trouvées dans le fichier CSV {0} à la ligne {1} : {2}",
                e.CsvFullPath,
                e.LineNumber,
                e.Message));
        return Autodesk.Revit.UI.Result.Failed;
      }

      return Autodesk.Revit.UI.Result.Succeeded;
    }


  }
}
