using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    /// <summary>The body of a command, run by CommandUtils.Execute.</summary>
    internal delegate Result InternalExecute(ExternalCommandData commandData, ref string message, ElementSet elements);
}
