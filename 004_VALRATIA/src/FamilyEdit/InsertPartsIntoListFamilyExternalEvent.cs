/*
 * Handler that builds and loads the family, then lets the user pick NOEMI_TOEC instances one at a
 * time. Each picked family is replaced until picking stops.
 */
using Autodesk.Revit.UI;
using System;
using Autodesk.Revit.DB;

namespace VALRATIA.FamilyEdit
{
    public class InsertPartsIntoListFamilyExternalEvent : IExternalEventHandler
    {
        public FamilyEdit FamilyEdit { get; set; }
        public XYZ location;
        public XYZ direction;

        public void Execute(UIApplication app)
        {
            if (FamilyEdit == null)
            {
                throw new ArgumentNullException(nameof(FamilyEdit));
            }

            // CopierFamily looks up the new family by name, so it must be created and loaded
            // first.
            FamilyEdit.CreateFamily(app);
            FamilyEdit.CopierFamily(app.ActiveUIDocument);

        }

        public InsertPartsIntoListFamilyExternalEvent()
        {
            FamilyEdit = null;
        }

        public string GetName()
        {
            return "InsertPartsIntoFamilyLocationExternalEvent";
        }
    }
}
