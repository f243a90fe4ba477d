/*
 * Builds the part library as a tree of folders, families and types from the resources directory,
 * indexes the types by name, and starts part insertions in Revit. The constructor reads bib.xml
 * for the types of each family, walks the directory tree with ExploreDirectory, renames the root
 * and then fills DicPiecePath, so the tree must exist before the index is built. An insertion
 * either picks the point at once and queues a PartData for the parts event, or hands all the
 * settings to an InsertBibObject that does the picking when the insertion event runs. Both paths
 * end by raising a Revit external event.
 */
using ALRERIA.Interfaces.Bibliotheque;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Media.Media3D;
using System.Windows.Automation;
using Autodesk.Revit.UI.Selection;
using Autodesk.Revit.UI;
using VALRATIA.Snap;
using Autodesk.Revit.DB;
using VALRATIA.Insertion;
using System.Windows;

namespace VALRATIA.Bibliotheque
{
    public class GestionBibliotheque : ALRERIA.Interfaces.Bibliotheque.IGestionBibliotheque
    {
        UIApplication application;
        /// <summary>
        /// Maps a family name to its list of types, read from bib.xml; ExploreDirectory uses it to
        /// fill each family's Items.
        /// </summary>
        bd_BibListRevit listePiece;
        public SCU scu;
        IDossierItem root;
        string rootDirectoryPath;
        /// <summary>
        /// Maps a type name to its TypeItem across the whole tree; when names repeat, only the
        /// first one met is kept.
        /// </summary>
        public Dictionary<string, TypeItem> DicPiecePath { get; set; }
        public GestionBibliotheque(UIApplication application, SCU currentSCU)
        {
            this.application = application;
            this.scu = currentSCU;
            rootDirectoryPath = NoemiFamily.ResourcesDirectoryName;
            listePiece = bd_BibListRevit.lireFamilleRevite(rootDirectoryPath + "\\bib.xml");
            this.root = this.ExploreDirectory(rootDirectoryPath, null);
            // Set after exploring, so only the root's Name becomes Bibliothèque; the children keep
            // their real paths.
            this.root.PathFile = "Bibliothèque";
            createDicPiecePath();
            
        }

        /// <summary>
        /// Get the root of the library
        /// </summary>
        public IDossierItem GetRootBib()
        {
            return this.root;
        }

        /*
         *  Updates the content of the library with what's in the files
         */

        /// <summary>
        /// cycles throught the directory and adds the elements and previews
        /// </summary>
        public IDossierItem ExploreDirectory(string directoryPath, IDossierItem parent, string filtre = null)
        {
            // Each call returns a new node; if an exception occurs, the node is returned with
            // whatever was added before the failure, and the failure is logged to the console.
            DossierItem root = new DossierItem();
            try
            {
                root.PathFile = directoryPath;
                root.IsVisible = true;
                root.Parent = parent;
                // All folders share one icon path under bibImage.
                root.PathImage = rootDirectoryPath + "\\bibImage\\Dossier_Icone";

                // add all of the families
                foreach (string nextPath in Directory.GetFiles(directoryPath, "*.rfa"))
                {
                    string fileName = Path.GetFileNameWithoutExtension(nextPath);
                    FamilleItem fi = new FamilleItem();
                    fi.PathFile = nextPath;
                    // The family's Parent is the folder that contains it.
                    fi.Parent = root;
                    fi.PathImage = rootDirectoryPath + "\\bibImage\\" + fileName;
                    fi.Items = new List<ITypeItem>();
                    fi.IsVisible = true;
                    // Families missing from bib.xml are still listed, with an empty Items list,
                    // and so are families whose types all fail the filter.
                    if (listePiece.dicoFamilleRevit.ContainsKey(fileName))
                    {
                        foreach (TypeRevit t in listePiece.dicoFamilleRevit[fileName])
                        {
                            // A null or empty filter keeps every type; otherwise the name must
                            // contain the filter or the article code must start with it. For
                            // example, filtre 12 keeps code 1234 but keeps code 3124 only if the
                            // name contains 12.
                            if (filtre == "" || filtre == null || t.Nom.Contains(filtre) || t.CodeArt.StartsWith(filtre))
                            {
                                TypeItem ti = new TypeItem();
                                ti.Name = t.Nom;
                                ti.CodeArt = t.CodeArt;
                                ti.Famille = fi;
                                ti.PathFile = nextPath;
                                ti.PathImage = rootDirectoryPath + "\\bibImage\\" + fileName;
                                ti.IsVisible = true;
                                fi.Items.Add(ti);
                            }
                        }
                    }
                    root.ListeFamille.Add(fi);
                }

                // explore each child of the root
                foreach (string nextPath in Directory.GetDirectories(directoryPath))
                {
                    // Skips any subfolder whose full path contains bibImage, the folder the
                    // preview image paths point into.
                    if (!nextPath.Contains("bibImage"))
                    {
                        // The recursive call gets the same filter, so it applies to every
                        // subfolder too.
                        root.ListeSousDossier.Add(this.ExploreDirectory(nextPath, root, filtre));
                    }
                }

                return root;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            return root;
        }

        /// <summary>
        /// Insert a part in the current revit view
        /// </summary>
        /// <param name="familyPath">path to the file</param>
        /// <param name="rotation">the angle</param>
        public void InsertPiece(string famille, string nom, string familyPath, bool IsAccrocheNOEMI, float rotation, bool isMirrorX, bool isMirrorY)
        {
            try
            {
                XYZ result;
                // Without NOEMI snapping, the user picks a free point. With it, the snap type
                // comes from the snap marked as insertion origin for the upper-cased part name,
                // and the point is picked on an element that passes
                // ElementVerouillerFilterSelection.
                if (!IsAccrocheNOEMI)
                {
                    result = AskForLocation("Spécifiez le premier point");
                }
                else
                {
                    // Accroche NOEMI
                    Snap.Snap snap = S_BibSnaps.Instance.bd_FamilySnaps.getSnapsInsertOrigine(nom.ToUpper());
                    result = AskForLocationAccroche("Spécifiez le SmartSnap NOEMI", snap.Type);
                }
                // A null point means nothing is queued.
                if (result != null)
                {
                    PartData pd = new PartData(famille, nom, result, familyPath);
                    pd.MirrorYZPlaneXScale = isMirrorX;
                    pd.MirrorZXPlaneYScale = isMirrorY;
                    // Here the rotation is used as given; the other overload adds the SCU angle.
                    pd.Psi = rotation;

                    // The list is cleared first so that the parts event inserts only this part.
                    Application.thisApp.insertPartsExternalEventHandler.ListPartData.Clear();
                    Application.thisApp.insertPartsExternalEventHandler.ListPartData.Add(pd);
                    Application.thisApp.insertPartsExternalEvent.Raise();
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

        /// <summary>
        /// Insert a part in the current revit view
        /// </summary>
        /// <param name="familyPath">path to the file</param>
        /// <param name="rotation">the angle</param>
        public void InsertPiece(string famille, string nom, string familyPath, bool IsAccrocheNOEMI, float rotation, bool isMirrorX, bool isMirrorY, bool insertionMultiple)
        {
            try
            {
                // the new event
                Application.thisApp.insertionExternalEventHandler.insertObject = new InsertBibObject(Application.thisApp.insertionExternalEventHandler);
                Application.thisApp.insertionExternalEventHandler.insertObject.famille = famille;
                Application.thisApp.insertionExternalEventHandler.insertObject.nom = nom;
                Application.thisApp.insertionExternalEventHandler.insertObject.familyPath = familyPath;
                Application.thisApp.insertionExternalEventHandler.insertObject.IsAccrocheNOEMI = IsAccrocheNOEMI;
                // The SCU angle, in radians, is added so the part follows the current SCU; for
                // example, rotation 0 with an SCU at 90 degrees gives about 1.5708.
                Application.thisApp.insertionExternalEventHandler.insertObject.rotation = rotation + (float)scu.getAngleRotationSCURad();
                Application.thisApp.insertionExternalEventHandler.insertObject.isMirrorX = isMirrorX;
                Application.thisApp.insertionExternalEventHandler.insertObject.isMirrorY = isMirrorY;
                Application.thisApp.insertionExternalEventHandler.insertObject.insertionMultiple = insertionMultiple;
                Application.thisApp.insertionExternalEvent.Raise();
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

        // Function to ask for location
        private XYZ AskForLocation(string msg)
        {
            return application.ActiveUIDocument.Selection.PickPoint(msg);

        }
        /// <summary>
        /// Same picking as in the command class: an element is picked, then SnapUtils returns its
        /// snap point limited to the one type.
        /// </summary>
        private XYZ AskForLocationAccroche(string msg, string type)
        {
            SnapUtils su = new SnapUtils(application.ActiveUIDocument.Document);
            ElementVerouillerFilterSelection filter = new ElementVerouillerFilterSelection();
            Reference r = application.ActiveUIDocument.Selection.PickObject(ObjectType.Element, filter, msg);
            List<string> types = new List<string> { type };

            return su.getSnap(r, ref types);
        }
        // reinitialise le dictionnaire
        public void createDicPiecePath()
        {
            // A new dictionary replaces the old one, so each call rebuilds the index from the
            // current root.
            DicPiecePath = new Dictionary<string, TypeItem>();
            // Subfolders are indexed before the root's own families, so when a type name repeats,
            // the one in a subfolder wins.
            foreach (DossierItem rep in this.root.ListeSousDossier)
            {
                createDicPiecePathRec(DicPiecePath, rep);
            }

            foreach (FamilleItem f in this.root.ListeFamille)
            {
                foreach (TypeItem t in f.Items)
                {
                    if (!DicPiecePath.ContainsKey(t.Name)) { DicPiecePath.Add(t.Name, t); }
                }
            }

        }

        /// <summary>
        /// Cancels the last operation
        /// </summary>
        public void cancelOperation() { KeyboardHelper.SendEscapeKey(application); }
        /// <summary>
        /// Goes depth first: a folder's subfolders are added before its own families, so deeper
        /// types take a repeated name first. Entries are written into the DicPiecePath property.
        /// </summary>
        public void createDicPiecePathRec(Dictionary<string, TypeItem> dic, DossierItem rep)
        {

            foreach (DossierItem repSous in rep.ListeSousDossier)
            {
                createDicPiecePathRec(DicPiecePath, repSous);
            }

            foreach (FamilleItem f in rep.ListeFamille)
            {
                foreach (TypeItem t in f.Items)
                {
                    if (!DicPiecePath.ContainsKey(t.Name)) { DicPiecePath.Add(t.Name, t); }
                }
            }
        }
    }
}
