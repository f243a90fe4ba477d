/*
 * Lets a modeless window run a GestionListe hide or show pass inside Revit's API context. Raising
 * the event calls Execute, which needs the liste field assigned first.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.UI;

namespace VALRATIA.DescenteDeCharges
{
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class GestionListeExternalEvent : IExternalEventHandler
    {
        public GestionListe liste;

        public virtual void Execute(UIApplication app)
        {
            liste.Execute(app);
        }

        public string GetName()
        {
            return "FiltreExternalEvent";
        }

    }
}
