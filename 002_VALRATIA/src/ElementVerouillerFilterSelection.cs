using Autodesk.Revit.DB;
using Autodesk.Revit.UI.Selection;

namespace VALRATIA
{
    /// <summary>
    /// Picks of snap points: a locked (pinned) element cannot be picked; any point of the others
    /// can.
    /// </summary>
    public class ElementVerouillerFilterSelection : ISelectionFilter
    {
        public bool AllowElement(Element elem)
        {
            return elem != null && !elem.Pinned;
        }

        public bool AllowReference(Reference reference, XYZ position)
        {
            return true;
        }
    }
}
