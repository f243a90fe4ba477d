using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    /// <summary>
    /// Authorize the execution of the program only if the document is a project
    /// </summary>
    internal class ProjectOnlyAvailability : IExternalCommandAvailability
    {
        /// <summary>
        /// IsCommandAvailable override to authorize the execution of the program only if the document is a project
        /// </summary>
        /// <param name="applicationData">Revit app</param>
        /// <param name="selectedCategories">set of the categories selected in Revit app</param>
        /// <returns>return true if the document is a project, return false either</returns>
        public bool IsCommandAvailable(UIApplication applicationData, CategorySet selectedCategories)
        {
            // Without an open document in the UI the command stays disabled.
            if (applicationData.ActiveUIDocument == null)
            {
                return false;
            }

            Document doc = applicationData.ActiveUIDocument.Document;

            // Family documents are rejected, so the command only runs in a project.
            if (doc.IsFamilyDocument)
            {
                return false;
            }

            return true;
        }
    }
}
