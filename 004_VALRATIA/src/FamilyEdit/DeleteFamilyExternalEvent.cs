/*
 * External-event handler that deletes the family named by FamilyEdit.Family from the active
 * document. FamilyEdit must be assigned before the event is raised, or Execute throws.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;
using System;

namespace VALRATIA.FamilyEdit
{

    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    internal class DeleteFamilyExternalEvent : IExternalEventHandler
    {
        public FamilyEdit FamilyEdit { get; set; }

        public DeleteFamilyExternalEvent()
        {
            FamilyEdit = null;
        }

        public void Execute(UIApplication app)
        {
            if (FamilyEdit == null)
            {
                throw new ArgumentNullException(nameof(FamilyEdit));
            }

            var uidoc = app.ActiveUIDocument;
            // With no active document nothing is deleted and no error is raised.
            if (uidoc != null)
                FamilyEdit.DeleteFamily(uidoc.Document, FamilyEdit.Family.Name);

        }

        public string GetName()
        {
            return "DeleteFamilyExternalEvent";
        }
    }
}
