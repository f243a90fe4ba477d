/*
 * Builds a Revit family from a list of part descriptions, then places it in the project or swaps
 * it in for an existing family. CreateFamily opens a family document from a fixed template,
 * inserts every part in one transaction, saves the result in the temp folder as familyName.rfa,
 * loads it into the active document and sets exStorage. InsertFamily then writes etiquette to the
 * first type and prompts a placement. InsertFamilyWithLocation and CopierFamily record each old
 * instance's point, facing and level, delete the old family, and recreate those instances from the
 * new type. Many caught failures are gathered in err instead of being thrown.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using VALRATIA.DescenteDeCharges;
using VALRATIA.ExtensibleStorage;
using VALRATIA.Insertion;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace VALRATIA.FamilyEdit
{
    public class FamilyEdit
    {
        /// <summary>
        /// Messages from caught failures build up here, so one bad part, parameter write or
        /// placement does not stop the rest of the work.
        /// </summary>
        List<string> err = new List<string> { };
        /// <summary>
        /// Family template path under Noemi.Constante.CheminBase; CreateEmptyFamily throws
        /// FamilyCreationFailedException when Revit returns no document for it.
        /// </summary>
        string templateFullPath = Path.Combine(Noemi.Constante.CheminBase, "RVT_NOEMI", "ModeleTourechafIsolee26.rft");
        string familyName;
        Family family;
        /// <summary>
        /// Parts that InsertPartsIntoFamily turns into component instances, in list order. An empty
        /// list yields a family with only the template's content.
        /// </summary>
        List<PartData> listPartData = new List<PartData>();
        public string familleASupprimer;


        FamilyInstance familyInstance;
        /// <summary>
        /// Value handed to NoemiFamily.CreateInstanceInFamily for each part as it is created in the
        /// family document.
        /// </summary>
        public double niveauImplantation;
        public string etiquette;
        /// <summary>
        /// Created by CreateFamily with a fixed GUID and fixed names. The insert and replace
        /// methods use it to store data on the family, so CreateFamily must come first in that
        /// sequence.
        /// </summary>
        public ExStorage exStorage;
        /// <summary>
        /// Text that exStorage attaches to the family whenever the family is inserted or swapped
        /// in.
        /// </summary>
        public string data;
        public Level level;

        /// <summary>
        /// Obtient ou définit la liste des parties de la famille.
        /// </summary>
        public List<PartData> ListPartData
        {
            get { return listPartData; }
            set { listPartData = value; }
        }

        /// <summary>
        /// Obtient ou définit le nom de la famille.
        /// </summary>
        public string FamilyName
        {
            get { return familyName; }
            set { familyName = value; }
        }

        /// <summary>
        /// Obtient ou définit la famille.
        /// </summary>
        public Family Family
        {
            get { return family; }
            set { family = value; }
        }

        public FamilyInstance FamilyInstance { get => familyInstance; set => familyInstance = value; }
        public string Etiquette { get => etiquette; set => etiquette = value; }

        /// <summary>
        /// Only the name is checked; etiquette and data may be null. familyName also becomes the
        /// saved .rfa file name and the key used to find the loaded family again.
        /// </summary>
        public FamilyEdit(string familyName, string _etiquette, string _data)
        {
            if (string.IsNullOrWhiteSpace(familyName))
                throw new ArgumentException("Value cannot be null or whitespace.", nameof(familyName));

            this.familyName = familyName;
             etiquette = _etiquette;
            data = _data;
        }

        /// <summary>
        /// retourne la liste des InstanceFamille dans le projet actuel d'une famille
        /// </summary>
        /// <param name="doc"></param>
        /// <param name="familyName"></param>
        /// <returns></returns>
        private List<FamilyInstance> getListFamilyInstances(Document doc, string familyName)
        {
            // Scans every FamilyInstance in the document and keeps those whose type's family name
            // equals familyName exactly. The comparison is ordinal and case-sensitive, so a name
            // with no match gives an empty list.
            FilteredElementCollector collector = new FilteredElementCollector(doc);
            collector.OfClass(typeof(FamilyInstance));
            List<FamilyInstance> ListFamilyInstance = new List<FamilyInstance>();

            foreach (FamilyInstance instance in collector)
            {
                if (instance != null && instance.Symbol.Family.Name.Equals(familyName))
                {
                    ListFamilyInstance.Add(instance);
                }
            }

            return ListFamilyInstance;
        }

        /// <summary>
        /// Crée la famille.
        /// </summary>
        /// <param name="uiApplication"> l'instance d'UIApplication.</param>
        public void CreateFamily(UIApplication uiApplication)
        {
            // Order of steps: create the document from the template, insert the parts, save, then
            // load into the project. InsertFamily and the replace methods rely on the family being
            // loaded under familyName.
            if (uiApplication == null)
            {
                throw new ArgumentNullException(nameof(uiApplication));
            }

            // Créer un document de famille vide
            Document familyDocument = CreateEmptyFamily(uiApplication);
            // The GUID and names are fixed, so every call builds an equivalent ExStorage,
            // replacing the previous one.
            Guid inGuid = new Guid("F1A767A7-C314-49DE-ABDB-ACFA604B2533");
            exStorage = new ExStorage(inGuid, "Noemi", "Noemi_Toec");

            // Insérer les composants dans la famille
            InsertPartsIntoFamily(familyDocument);

            // Sauvegarder et fermer le document de famille
            String path = Path.Combine(Path.GetTempPath(), familyName + ".rfa");
            // File.Delete does nothing when the file is absent; removing an earlier copy of the
            // same name lets SaveAs write to that path.
            File.Delete(path);
            familyDocument.SaveAs(path);
            // The family is loaded into the project document, with FamilyLoadOptions deciding how
            // a family of the same name is handled. Later methods find it again by familyName.
            Family fam = familyDocument.LoadFamily(uiApplication.ActiveUIDocument.Document, new FamilyLoadOptions());


            // The family document is closed only after it has been saved and loaded into the
            // project.
            familyDocument.Close(true);
        }

        /// <summary>
        /// Creer un document de famille a partir du template.
        /// </summary>
        /// <param name="uiApplication">l'instance UIApplication revit.</param>
        /// <returns></returns>
        private Document CreateEmptyFamily(UIApplication uiApplication)
        {
            if (uiApplication == null)
            {
                throw new ArgumentNullException(nameof(uiApplication));
            }

            // NewFamilyDocument opens a new, unsaved family document based on the template; a null
            // result becomes an exception below.
            Document familyDocument = uiApplication.Application.NewFamilyDocument(templateFullPath);
            if (null == familyDocument)
            {
                throw new FamilyCreationFailedException($"Cannot create family document from template {templateFullPath}.");
            }

            return familyDocument;
        }

        /// <summary>
        /// Supprime une famille par son nom.
        /// </summary>
        /// <param name="doc">Le document Revit où se trouve la famille.</param>
        /// <param name="familyName">Le nom de la famille à supprimer.</param>
        public void DeleteFamily(Document doc, string familyName)
        {
            // In Revit, deleting a Family also removes its types and every placed instance of it
            // in this document.
            Family familyToDelete = doc.FindFamilyByName( familyName);


            // Démarrer une transaction
            using (Transaction transaction = new Transaction(doc, "Supprime la famille"))
            {
                // If the transaction cannot start, the method returns without deleting anything
                // and without reporting an error.
                if (transaction.Start() == TransactionStatus.Started)
                {
                    try
                    {
                        // Supprimer les éléments de la famille
                        doc.Delete(familyToDelete.Id);
                    }
                    catch (Exception ex)
                    {
                        // A failed delete is only recorded, and the transaction still commits, so
                        // callers carry on with their next step.
                        err.Add(ex.Message);
                    }

                    // Confirmer la transaction
                    transaction.Commit();
                }
            }
        }

        /// <summary>
        /// Insère les composants dans le document de famille.
        /// </summary>
        /// <param name="familyDocument">le document de famille.</param>
        private void InsertPartsIntoFamily(Document familyDocument)
        {
            if (familyDocument == null)
            {
                throw new ArgumentNullException(nameof(familyDocument));
            }

            // All parts share one transaction: each failure is recorded and skipped, and the parts
            // that succeeded are committed together.
            using (Transaction transaction = new Transaction(familyDocument, "Insère les composants dans la famille de tour")
)
            {
                // Unlike DeleteFamily, a transaction that cannot start here raises
                // TransactionCannotStartException.
                if (transaction.Start() != TransactionStatus.Started)
                {
                    throw new TransactionCannotStartException();
                }

                foreach (var part in ListPartData)
                {
                    try
                    {
                        // For each part, its own family is loaded into the family document first,
                        // then one instance is created with niveauImplantation.
                        NoemiFamily noemiFamily = new NoemiFamily(part);
                        noemiFamily.LoadFamily(familyDocument);
                        noemiFamily.CreateInstanceInFamily(familyDocument, niveauImplantation);
                    }
                    catch (UserException userExc)
                    {
                        // UserException carries Instructions, which are kept on a second line
                        // after the message.
                        err.Add(userExc.Message + "\n" + userExc.Instructions);
                    }
                    catch (Exception exc)
                    {
                        err.Add(exc.Message);

                    }
                }

                transaction.Commit();
            }
        }

        /// <summary>
        /// Insère la famille dans le document actif.
        /// </summary>
        /// <param name="uiDocument">le document actif.</param>
        public void InsertFamily(UIDocument uiDocument)
        {
            // The family must already be loaded under familyName, for example by CreateFamily; its
            // first type id is the one labelled and placed.
            Document doc = uiDocument.Document;

            Family fam = doc.FindFamilyByName(familyName);
            // Démarrer la première transaction
            ElementId familySymbolId = fam.GetFamilySymbolIds().First();
            FamilySymbol familySymbol = doc.GetElement(familySymbolId) as FamilySymbol;

            // The label and data are written in their own committed transaction, because
            // PromptForFamilyInstancePlacement cannot run while a transaction is open.
            using (Transaction transaction = new Transaction(doc, "Définit l'étiquette et insère la famille")
 )
            {
                if (transaction.Start() == TransactionStatus.Started)
                {
                    try
                    {
                        // Both writes share one try block, so if the MILLS_ETIQUETTE_TXT parameter
                        // is missing, the exception goes to err and the data write is skipped.
                        familySymbol.LookupParameter("MILLS_ETIQUETTE_TXT").Set(etiquette);
                        exStorage.setDataInDocument(fam, data);
                    }
                    catch (Exception ex)
                    {
                        err.Add(ex.Message);

                    }


                    // Confirmer la transaction
                    transaction.Commit();
                }
                else
                {
                    throw new TransactionCannotStartException();
                }
            }

            // Insérer la famille dans le document
            try
            {
                // The user places instances interactively; cancelling throws
                // OperationCanceledException, which is ignored below.
                uiDocument.PromptForFamilyInstancePlacement(familySymbol);

            }
            // Ignorer les exceptions de type OperationCanceledException si l'utilisateur annule l'insertion
            catch (Autodesk.Revit.Exceptions.OperationCanceledException) { }
        }


        /// <summary>
        /// Repeats picks until Enter is held or an exception ends the loop. Each picked NOEMI_TOEC
        /// instance of another family has every instance of that family replaced by an instance of
        /// familyName.
        /// </summary>
        public void CopierFamily(UIDocument uiDocument)
        {

            Document doc = uiDocument.Document;
            Selection selection = uiDocument.Selection;
            Family fam = doc.FindFamilyByName(familyName);
            // Démarrer la première transaction
            ElementId familySymbolId = fam.GetFamilySymbolIds().First();
            FamilySymbol familySymbol = doc.GetElement(familySymbolId) as FamilySymbol;
            // Any exception, including the one PickObject raises when the user cancels, ends the
            // loop and is swallowed here. Replacements already committed stay in place.
            try
            {
                while (true)
                {
                    // Vérifier si la touche Entrée est enfoncée
                    if (System.Windows.Input.Keyboard.IsKeyDown(System.Windows.Input.Key.Enter))
                    {
                        break;
                    }
                    // Créez une instance du filtre personnalisé
                    ElementVerouillerFilterSelection stlFilter = new ElementVerouillerFilterSelection();
                    // Appliquez le filtre lors de la sélection d'éléments
                    Reference pickedRef = selection.PickObject(ObjectType.Element, stlFilter, "Selectionnez une Tourechaf");

                    var elem = doc.GetElement(pickedRef);
                    if (elem is FamilyInstance)
                    {
                        FamilyInstance instance = (FamilyInstance)elem;
                        Family pickedFamily = instance.Symbol.Family;
                        // The instance name must contain NOEMI_TOEC (case-sensitive), and its
                        // family must differ from the new one, so picking an instance that was
                        // already replaced does nothing.
                        if (instance.Name.Contains("NOEMI_TOEC") && pickedFamily.Name != fam.Name)
                        {
                            string pickedFamilyName = pickedFamily.Name;
                            // The family name of the picked instance drives both the lookup and
                            // the delete.
                            var listInstance = getListFamilyInstances(doc, pickedFamilyName);
                            // Points, facings and levels are captured before DeleteFamily, because
                            // deleting the family removes these instances.
                            var listLocations = getListLocations(listInstance);
                            var listDirections = getListDirections(listInstance);
                            var listLvl = getListLvl(doc, listInstance);
                            DeleteFamily(doc, pickedFamilyName);
                            using (Transaction transaction = new Transaction(doc, "Définit l'étiquette et insère la famille")
)
                            {
                                if (transaction.Start() == TransactionStatus.Started)
                                {
                                    try
                                    {
                                        // The label and data are written again for each family
                                        // replaced in this loop.
                                        familySymbol.LookupParameter("MILLS_ETIQUETTE_TXT").Set(etiquette);
                                        exStorage.setDataInDocument(fam, data);
                                    }
                                    catch (Exception ex)
                                    {
                                        err.Add(ex.Message);

                                    }

                                    // A type that is not active must be activated before
                                    // NewFamilyInstance can use it.
                                    if (!familySymbol.IsActive)
                                    {
                                        familySymbol.Activate();
                                    }
                                    // The four lists share one index, so instance i is recreated
                                    // at its old point, facing and level; a failed placement is
                                    // recorded in err.
                                    for (int i = 0; i < listInstance.Count; i++)
                                    {
                                        try
                                        {
                                            // Each instance is recreated as non-structural at its
                                            // saved point and on its saved level, with its old
                                            // hand orientation as the reference direction.
                                            doc.Create.NewFamilyInstance(listLocations[i], familySymbol, listDirections[i], listLvl[i], Autodesk.Revit.DB.Structure.StructuralType.NonStructural);
                                        }
                                        catch (Exception ex)
                                        {
                                            err.Add(ex.Message);
                                        }
                                    }

                                    // Confirmer la transaction
                                    transaction.Commit();
                                }
                                else
                                {
                                    throw new TransactionCannotStartException();
                                }
                            }


                        }

                    }


                }
            }
            catch (Exception)
            {
            }


        }

        /// <summary>
        /// Returns a family name only when exactly one element is selected and it is a family
        /// instance. Otherwise it returns an empty string, and shows a dialog if the single
        /// selected element is not an instance.
        /// </summary>
        public string getSelectedFamily(UIDocument uiDoc, Document doc)
        {
            var ids = uiDoc.Selection.GetElementIds();
            string famName = "";
            if (ids.Count == 1)
            {
                foreach (var id in ids)
                {
                    if (doc.GetElement(id) is FamilyInstance instance)
                    {
                        famName = instance.Symbol.Family.Name;
                    }
                    else
                    {
                        TaskDialog.Show("Erreur", "L'élément sélectionné n'est pas une instance de famille.");
                    }
                }
            }
            return famName;
        }

        private List<XYZ> getListLocations(List<FamilyInstance> listFamilyInstance)
        {
            // One entry per instance, in input order, so index i lines up with the direction and
            // level lists.
            List<XYZ> listRes = new List<XYZ>();
            foreach (var instance in listFamilyInstance)
            {
                // An instance without a point location gives its transform origin, so it can be
                // placed again.
                listRes.Add((instance?.Location as LocationPoint)?.Point ?? instance?.GetTransform().Origin);
            }
            return listRes;

        }
        private List<XYZ> getListDirections(List<FamilyInstance> listFamilyInstance)
        {
            List<XYZ> listRes = new List<XYZ>();
            foreach (var instance in listFamilyInstance)
            {
                // HandOrientation is reused as the reference direction when the instance is
                // recreated.
                listRes.Add(instance.HandOrientation);
            }
            return listRes;

        }
        private List<Level> getListLvl(Document doc, List<FamilyInstance> listFamilyInstance)
        {
            // One level per instance, in input order, matching the location and direction lists.
            List<Level> listRes = new List<Level>();
            foreach (var instance in listFamilyInstance)
            {
                // An instance with no level is placed again on the first level of the document.
                var level = doc.GetElement(instance.LevelId) as Level ?? new FilteredElementCollector(doc).OfClass(typeof(Level)).FirstElement() as Level;
                listRes.Add(level);
            }
            return listRes;

        }

        /// <summary>
        /// Replaces every instance of the currently selected family with the type of the family
        /// named familyName, at each instance's old point, facing and level.
        /// </summary>
        public void InsertFamilyWithLocation(UIDocument uiDocument, XYZ location, XYZ direction)
        {

            Document doc = uiDocument.Document;
            Family fam = doc.FindFamilyByName(familyName);
            // Démarrer la première transaction
            ElementId familySymbolId = fam.GetFamilySymbolIds().First();
            FamilySymbol familySymbol = doc.GetElement(familySymbolId) as FamilySymbol;
            // FamName is empty unless exactly one family instance is selected; in that case no
            // instances match and none are recreated.
            string FamName = getSelectedFamily(uiDocument, doc);
            var listInstance = getListFamilyInstances(doc, FamName);
            var listLocations = getListLocations(listInstance);
            var listDirections = getListDirections(listInstance);
            var listLvl = getListLvl(doc, listInstance);
            // The old family and its instances are deleted in their own transaction before the new
            // instances are created in the next one.
            DeleteFamily(doc, FamName);
            using (Transaction transaction = new Transaction(doc, "Définit l'étiquette et insère la famille")
)
            {
                if (transaction.Start() == TransactionStatus.Started)
                {
                    try
                    {
                        familySymbol.LookupParameter("MILLS_ETIQUETTE_TXT").Set(etiquette);
                        exStorage.setDataInDocument(fam, data);
                    }
                    catch (Exception ex)
                    {
                        err.Add(ex.Message);

                    }

                    // A type that is not active must be activated before the instances below can
                    // be created from it.
                    if (!familySymbol.IsActive)
                    {
                        familySymbol.Activate();
                    }
                    for (int i = 0; i < listInstance.Count; i++)
                    {
                        try
                        {
                            // A placement that fails is recorded in err, and the remaining
                            // instances are still created.
                            doc.Create.NewFamilyInstance(listLocations[i], familySymbol, listDirections[i], listLvl[i], Autodesk.Revit.DB.Structure.StructuralType.NonStructural);
                        }
                        catch (Exception ex)
                        {
                            err.Add(ex.Message);
                        }
                    }

                    // Confirmer la transaction
                    transaction.Commit();
                }
                else
                {
                    throw new TransactionCannotStartException();
                }
            }
        }

    }
}
