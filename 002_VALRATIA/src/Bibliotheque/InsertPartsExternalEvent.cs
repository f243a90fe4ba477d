using System.Collections.Generic;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using VALRATIA.Insertion;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// Inserts the parts of ListPartData (filled by GestionBibliotheque.InsertPiece) in one
    /// transaction, each loaded and placed by NoemiFamily.
    /// </summary>
    public class InsertPartsExternalEvent : IExternalEventHandler
    {
        public List<PartData> ListPartData = new List<PartData>();

        public void Execute(UIApplication app)
        {
            Document doc = app.ActiveUIDocument.Document;
            using (Transaction t = new Transaction(doc, "Insertion des pièces"))
            {
                t.Start();
                foreach (PartData pd in ListPartData)
                {
                    NoemiFamily family = new NoemiFamily(pd);
                    family.LoadFamily(doc);
                    family.CreateInstance(doc);
                }
                t.Commit();
            }
        }

        public string GetName()
        {
            return "InsertPartsExternalEvent";
        }
    }
}
