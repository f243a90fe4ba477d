/*
 * Handler that builds and loads the family, then swaps it in for every instance of the single
 * selected family. The new instances keep the old points, facings and levels. FamilyEdit must be
 * set before raising.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System;

namespace VALRATIA.FamilyEdit
{
    internal class InsertPartsIntoFamilyLocationExternalEvent : IExternalEventHandler
    {
        public FamilyEdit FamilyEdit { get; set; }
        public XYZ location;
        public XYZ direction;

        public InsertPartsIntoFamilyLocationExternalEvent()
        {
            FamilyEdit = null;
        }

        public void Execute(UIApplication app)
        {
            if (FamilyEdit == null)
            {
                throw new ArgumentNullException(nameof(FamilyEdit));
            }
            // The replacement looks up the family by familyName, so it needs the family this call
            // has just loaded.
            FamilyEdit.CreateFamily(app);
                FamilyEdit.InsertFamilyWithLocation(app.ActiveUIDocument, location, direction);

        }

        public string GetName()
        {
            return "InsertPartsIntoFamilyLocationExternalEvent";
        }
    }
}
