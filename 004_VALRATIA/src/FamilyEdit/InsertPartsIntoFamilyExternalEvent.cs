/*
 * Handler that builds the family from FamilyEdit's parts, loads it into the active document, then
 * prompts the user to place it. Any exception from either step is shown in a dialog instead of
 * leaving Execute.
 */
using Autodesk.Revit.UI;
using Autodesk.Revit.Attributes;
using System;

namespace VALRATIA.FamilyEdit
{

    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    internal class InsertPartsIntoFamilyExternalEvent : IExternalEventHandler
    {
        public FamilyEdit FamilyEdit { get; set; }

        public InsertPartsIntoFamilyExternalEvent()
        {
            FamilyEdit = null;
        }

        public void Execute(UIApplication app)
        {
            if (FamilyEdit == null)
            {
                throw new ArgumentNullException(nameof(FamilyEdit));
            }
            try
            {
                // CreateFamily must run first, because InsertFamily looks the family up by name
                // and uses the exStorage that CreateFamily sets.
                FamilyEdit.CreateFamily(app);
                FamilyEdit.InsertFamily(app.ActiveUIDocument);
            }
            catch(Exception ex)

            {
                TaskDialog.Show("Err","InsertPartsIntoFamilyExternalEvent :\n"+ex.Message);
            }
        }

        public string GetName()
        {
            return "InsertPartsIntoFamilyExternalEvent";
        }
    }
}
