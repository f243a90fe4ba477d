/*
 * Runs a library part insertion inside Revit's API context when the insertion external event
 * fires, using the settings GestionBibliotheque placed on this object. Each round asks for a
 * point, either free or on a NOEMI snap, then loads the family and creates one instance in its own
 * transaction. It then selects all instances made so far. With insertionMultiple, the rounds
 * repeat until the user cancels the pick.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using VALRATIA.Insertion;
using VALRATIA.Snap;
using System;
using System.Collections.Generic;
using System.Linq;

namespace VALRATIA.Bibliotheque
{
    public class InsertBibObject : InsertObject
    {
        public InsertBibObject(InsertionExternalEvent evenementInsert) : base(evenementInsert) { }

        public override void Execute(UIApplication app)
        {
            try
            {
                Document doc = app.ActiveUIDocument.Document;
                List<ElementId> idList = new List<ElementId>();
                XYZ result = null;
                List<PartData> listPartData = new List<PartData>();
                try
                {
                    int counter = 0;
                    // Without insertionMultiple this runs once; with it, the loop ends only when a
                    // pick throws, usually OperationCanceledException on Escape, which is caught
                    // below.
                    while (insertionMultiple || counter < 1)
                    {
                        counter++;
                        if (!IsAccrocheNOEMI)
                        {
                            result = evenementInsert.AskForLocation("Spécifiez le premier point", app);
                        }
                        else
                        {
                            // Accroche NOEMI
                            // Get Snap info from VALRATIA / S_BibSnaps / bd_FamilySnaps
                            SnapUtils su = new SnapUtils(app.ActiveUIDocument.Document);
                            List<string> types = new List<string>();
                            ElementVerouillerFilterSelection filter = new ElementVerouillerFilterSelection();
                            Reference r = app.ActiveUIDocument.Selection.PickObject(ObjectType.Element, filter, "Spécifiez le SmartSnap NOEMI");

                            // The types list, as left by getSnap through the reference, decides
                            // which of the part's snaps are considered below.
                            result = su.getSnap(r, ref types);
                            double distanceMin = double.MaxValue;
                            XYZ v = null;
                            // Of the part's snaps, the one nearest the family origin is kept.
                            // Subtracting its location from the picked point places that snap,
                            // rather than the origin, on the picked point; for example, a pick at
                            // (10,5,0) with the snap at (1,0,0) gives an insertion point of
                            // (9,5,0).
                            foreach (Snap.Snap snap in S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(this.nom.ToUpper(), types))
                            {
                                double distance = snap.DistanceTo(0,0,0);
                                if (distance < distanceMin)
                                {
                                    distanceMin = distance;
                                    v = snap.Loc;
                                }
                            }
                            // If no snap is found or its vector is zero, the picked point is used
                            // as is.
                            if (result != null && v != null && !v.IsZeroLength()) { result -= v; }
                        }
                        if (result != null)
                        {
                            PartData pd = new PartData(famille, nom, result, familyPath);
                            pd.MirrorYZPlaneXScale = isMirrorX;
                            pd.MirrorZXPlaneYScale = isMirrorY;
                            pd.Psi = rotation;

                            // Each part gets its own transaction, so every instance is committed
                            // before the next pick.
                            using (Transaction trans = new Transaction(doc, "SmartSnap NOEMI"))
                            {
                                if (trans.Start() == TransactionStatus.Started)
                                {
                                    NoemiFamily nf = new NoemiFamily(pd);
                                    nf.LoadFamily(doc);
                                    ElementId id = nf.CreateInstance(doc);
                                    idList.Add(id);
                                    // idList grows each round, so the selection shows every part
                                    // inserted during this run.
                                    app.ActiveUIDocument.Selection.SetElementIds(idList);
                                    listPartData.Clear();

                                }
                                else
                                {
                                    // If the transaction does not start, this exception goes to
                                    // the general catch below and is shown in a message box.
                                    throw new TransactionGroupCannotStartException();
                                }
                                trans.Commit();
                            }
                        }
                        
                    }
                    
                }
                catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
                {
                    Console.WriteLine("Erreur : " + ex.Message);
                }
                catch (Exception ex)
                {
                    System.Windows.MessageBox.Show(ex.Message);
                }
                
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
