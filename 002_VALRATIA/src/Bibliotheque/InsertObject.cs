using System.Collections.Generic;
using Autodesk.Revit.UI;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// What the insertion event (InsertionExternalEvent) runs: the part and its options are set
    /// before the event is raised, Execute places it in Revit's API context.
    /// </summary>
    public abstract class InsertObject
    {
        public InsertionExternalEvent evenementInsert;
        public string famille;
        public string nom;
        public string familyPath;
        public bool IsAccrocheNOEMI;
        public float rotation;
        public bool isMirrorX;
        public bool isMirrorY;
        public bool insertionMultiple;
        public Dictionary<string, string> optionInsert = new Dictionary<string, string>();

        protected InsertObject(InsertionExternalEvent evenementInsert)
        {
            this.evenementInsert = evenementInsert;
        }

        public abstract void Execute(UIApplication app);
    }
}
