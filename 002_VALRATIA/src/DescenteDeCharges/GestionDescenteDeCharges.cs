/*
 * Sorts the Revit family instances in the current selection, and every nested sub-component below
 * them, into three ratio lists ("1_1", "1_2", "1_4"), each paired with a list of element IDs.
 * Sorting is either manual, where the caller picks the target list, or automatic, where each
 * piece's "supplier_code" is looked up in a code-to-ratio table read from an XML file by the
 * constructor. The lists are handed to a shared external-event handler so the display and hide
 * work runs later inside Revit's API context, and they are summed by "supplier_weight". An
 * influence surface is computed from the selected floors, and an Excel workbook of counted pieces
 * with live formulas is exported. The collection methods must run before the totals or the export,
 * because those read only what the lists already hold.
 */
using ClosedXML.Excel;
using VALRATIA.Bibliotheque;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.ExtensibleStorage;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using VALRATIA.DescenteDeCharges;
using ALRERIA.Interfaces.DescenteDeCharges;
using RevitUnit = Autodesk.Revit.DB.Units;
using RevitUnitUtils = Autodesk.Revit.DB.UnitUtils;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Policy;
using System.Windows;
using System.Windows.Controls;
using System.Xml.Serialization;

namespace VALRATIA.DescenteDeCharges
{
    /// <summary>
    /// One instance keeps the ratio lists, their ID lists and the floor list alive between UI
    /// actions, so every collect, display, total and export method works on the same shared state.
    /// </summary>
    public class GestionDescenteDeCharges : IDescenteDeCharges
    {
        /// <summary>
        /// Floors found in the selection, meaning family instances whose type has a valued "Surface
        /// d'influence" parameter. CollectPlanchers appends to it, calculerSurfaceInfluence clears
        /// and rebuilds it, and annulerSelectionTout empties it.
        /// </summary>
        public List<Element> listePlancher { get; private set; }
        UIApplication application;

        /// <summary>
        /// Maps a "supplier_code" to a ratio string. Only the values "1_1", "1_2" and "1_4" route a
        /// piece to a list in automatic mode; any other value is ignored.
        /// </summary>
        public Dictionary<string, string> dictXMLPiecesRatio { get; set; }
        /// <summary>
        /// Library pieces taken from gestionBib.DicPiecePath at construction; listPiecesRatioNom
        /// reads them to pair article codes with ratios.
        /// </summary>
        ICollection<TypeItem> listPieceTypeItem;

        /// <summary>
        /// Elements assigned to each ratio. The same list instances are passed by reference to the
        /// event handler and to the total and export code, so clearing or adding here is seen
        /// wherever they were passed.
        /// </summary>
        public List<Autodesk.Revit.DB.Element> listeratio1_1;
        public List<Autodesk.Revit.DB.Element> listeratio1_2;
        public List<Autodesk.Revit.DB.Element> listeratio1_4;

        /// <summary>
        /// IDs collected alongside the matching ratio list. The annuler methods clear the element
        /// lists but leave these filled, so the two can differ in length afterwards.
        /// </summary>
        public List<Autodesk.Revit.DB.ElementId> listeID1_1;
        public List<Autodesk.Revit.DB.ElementId> listeID1_2;
        public List<Autodesk.Revit.DB.ElementId> listeID1_4;

        public GestionListe eventExt;
        /// <summary>
        /// The constructor loads the ratio table before any other method runs, so a failure here
        /// leaves no usable instance.
        /// </summary>
        public GestionDescenteDeCharges(UIApplication application)
        {
            listPieceTypeItem = Application.thisApp.gestionBib.DicPiecePath.Values;
            this.application = application;
            this.listePlancher = new List<Element>();
            listeratio1_1 = new List<Autodesk.Revit.DB.Element>();
            listeratio1_2 = new List<Autodesk.Revit.DB.Element>();
            listeratio1_4 = new List<Autodesk.Revit.DB.Element>();

            listeID1_1 = new List<Autodesk.Revit.DB.ElementId>();
            listeID1_2 = new List<Autodesk.Revit.DB.ElementId>();
            listeID1_4 = new List<Autodesk.Revit.DB.ElementId>();
            // The XML path is built from a base folder plus a fixed relative path to
            // RatioChargeCrab.xml.
            string xmlPath = Noemi.Constante.CheminBase + "\\Calcul\\RatioChargeCrab.xml";

            // LoadXmlToObject throws if the file cannot be opened, and returns null only when
            // deserialisation fails.
            PieceRatioXMLs PieceRatiosListsTEmp = this.LoadXmlToObject<PieceRatioXML>(xmlPath);

            this.dictXMLPiecesRatio = new Dictionary<string, string>();
            // Each XML entry becomes one dictionary key. A code that appears twice keeps the ratio
            // of its last occurrence, because the indexer overwrites.
            foreach (PieceRatioXML piece in PieceRatiosListsTEmp.PieceList)
            {
                this.dictXMLPiecesRatio[piece.Code] = piece.Ratio;
            }

            eventExt = new GestionListe();
        }
        /// <summary>
        /// Empties the element list first, then raises the event with both flags true. The handler
        /// therefore receives an empty element list together with the still-filled ID list.
        /// </summary>
        public void annulerSelectionList1_1()
        {
            listeratio1_1.Clear();
            annulerSelectionList(listeratio1_1, listeID1_1);
        }
        public void annulerSelectionList1_2()
        {
            listeratio1_2.Clear();
            annulerSelectionList(listeratio1_2, listeID1_2);
        }
        public void annulerSelectionList1_4()
        {
            listeratio1_4.Clear();
            annulerSelectionList(listeratio1_4, listeID1_4);
        }
        /// <summary>
        /// Collects the current selection in manual mode straight into this list and its ID list,
        /// then raises the event with both flags false for the same two lists.
        /// </summary>
        public void ajouterSelectionList1_1()
        {
            getSelectedElements(listeratio1_1, listeID1_1);
            ajouterSelectionList(listeratio1_1, listeID1_1);
        }
        public void ajouterSelectionList1_2()
        {
            getSelectedElements(listeratio1_2, listeID1_2);
            ajouterSelectionList(listeratio1_2, listeID1_2);
        }
        public void ajouterSelectionList1_4()
        {
            getSelectedElements(listeratio1_4, listeID1_4);
            ajouterSelectionList(listeratio1_4, listeID1_4);
        }

        /// <summary>
        /// Queues a request with isAfficher and isEffacerListe both false. masqueListe1_x and
        /// calculAuto also route through here.
        /// </summary>
        public void ajouterSelectionList(List<Autodesk.Revit.DB.Element> liste, List<Autodesk.Revit.DB.ElementId> listeID)
        {

            try
            {
                // A fresh GestionListe replaces the handler's request object on each call, so no
                // flags carry over from an earlier request.
                Application.thisApp.gestionListeExternalEventHandler.liste = new GestionListe();
                Application.thisApp.gestionListeExternalEventHandler.liste.isAfficher = false;
                Application.thisApp.gestionListeExternalEventHandler.liste.isEffacerListe = false;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeRatio = liste;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeElementHide = listeID;
                // Raise only queues the external event. Revit runs the handler later, when the API
                // is available, so the lists must still hold their contents at that time.
                Application.thisApp.gestionListeExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                // A cancelled operation is only written to the console; any other exception is
                // shown to the user in a message box.
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }


        /// <summary>
        /// Same request as ajouterSelectionList but with both isAfficher and isEffacerListe set to
        /// true.
        /// </summary>
        public void annulerSelectionList(List<Autodesk.Revit.DB.Element> liste, List<Autodesk.Revit.DB.ElementId> listeID)
        {
            try
            {
                Application.thisApp.gestionListeExternalEventHandler.liste = new GestionListe();
                Application.thisApp.gestionListeExternalEventHandler.liste.isAfficher = true;
                Application.thisApp.gestionListeExternalEventHandler.liste.isEffacerListe = true;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeRatio = liste;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeElementHide = listeID;
                Application.thisApp.gestionListeExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }

        /// <summary>
        /// Clears all three ratio lists and the floor list, then sends one combined request so
        /// every collected element and ID is handled together.
        /// </summary>
        public void annulerSelectionTout()
        {
            try
            {
                List<Autodesk.Revit.DB.ElementId> listEleemntaSupprimer = new List<Autodesk.Revit.DB.ElementId>();
                List<Autodesk.Revit.DB.Element> listeTemp = new List<Autodesk.Revit.DB.Element>();
                // The copies are taken before the lists are cleared below. Because the handler
                // gets references, passing the original lists would hand it empty ones.
                listeTemp.AddRange(listeratio1_1);
                listeTemp.AddRange(listeratio1_2);
                listeTemp.AddRange(listeratio1_4);

                // The ID lists are copied here but never cleared in this method, so later manual
                // collections append to IDs left over from before.
                listEleemntaSupprimer.AddRange(listeID1_1);
                listEleemntaSupprimer.AddRange(listeID1_2);
                listEleemntaSupprimer.AddRange(listeID1_4);

                listePlancher.Clear();

                listeratio1_4.Clear();
                listeratio1_2.Clear();
                listeratio1_1.Clear();
                // With 3, 2 and 5 elements in the three lists, the handler receives one list of 10
                // elements and all IDs gathered so far.
                annulerSelectionList(listeTemp, listEleemntaSupprimer);
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur lors de la désélection : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Erreur", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }


        /// <summary>
        /// Méthode qui calculera la surface d'influence à partir des planchers de la sélection
        /// </summary>
        public double calculerSurfaceInfluence()
        {
            // The fallback value 1.5 is returned whenever there is no active document, no
            // selection, or no floor found in it.
            double total = 0;

            UIDocument uiDoc = application.ActiveUIDocument;
            if (uiDoc == null)
                return 1.5;

            Document doc = uiDoc.Document;
            // The floor list is rebuilt from the current selection only, discarding floors added
            // earlier by CollectPlanchers.
            listePlancher.Clear();

            ICollection<Autodesk.Revit.DB.ElementId> selectedIds = uiDoc.Selection?.GetElementIds();
            if (selectedIds == null || selectedIds.Count == 0)
                return 1.5;

            // Iterative depth-first walk. The visited set ensures each element ID is pushed at
            // most once, even when it is both selected and nested under another selected element.
            Stack<Element> stack = new Stack<Element>();
            HashSet<ElementId> visited = new HashSet<ElementId>();

            foreach (ElementId id in selectedIds)
            {
                var el = doc.GetElement(id);
                if (el != null && visited.Add(el.Id))
                    stack.Push(el);
            }

            while (stack.Count > 0)
            {
                var element = stack.Pop();

                // Popped elements that are not family instances are dropped without being searched
                // further.
                if (element is FamilyInstance fi)
                {
                    var param = fi.Symbol?.LookupParameter("Surface d'influence");
                    // An instance that carries the influence parameter counts as a floor, and its
                    // sub-components are not searched. Only instances without it are expanded.
                    if (param != null && param.HasValue && !listePlancher.Any(x => x?.Id == element.Id))
                    {
                        listePlancher.Add(element);
                        continue;
                    }

                    foreach (var subId in fi.GetSubComponentIds())
                    {
                        if (visited.Contains(subId)) continue;

                        Element subEl = doc.GetElement(subId);
                        if (subEl != null && visited.Add(subEl.Id))
                            stack.Push(subEl);
                    }
                }
            }

            if (listePlancher.Count == 0)
                return 1.5;

            // maxZ is the highest insertion-point Z among the floors, in Revit's internal length
            // unit (feet).
            double maxZ = double.MinValue;
            foreach (var floor in listePlancher)
            {
                if (floor is FamilyInstance)
                {
                    double z = (floor.Location as LocationPoint).Point.Z;
                    if (z > maxZ)
                        maxZ = z;
                }
            }

            foreach (var floor in listePlancher)
            {
                if (floor is FamilyInstance fiFloor)
                {
                    var param = fiFloor.Symbol?.LookupParameter("Surface d'influence");
                    if (param != null && param.HasValue)
                    {
                        double val = param.AsDouble();
                        double z = (floor.Location as LocationPoint).Point.Z;

                        // Only floors whose Z lies within 4 internal units below the top floor
                        // count, each adding a quarter of its parameter value. Floors at Z 30 and
                        // 27 with 215.28 each give 107.64, while a floor at Z 20 is skipped.
                        if (z <= maxZ && z >= maxZ - 4)
                            total += (val / 4);
                    }
                }
            }

            // 0.092903 converts square feet to square metres, so 107.64 becomes 10.000 after
            // rounding to three decimals.
            total *= 0.092903;
            return Math.Round(total, 3);
        }

        /// <summary>
        /// Méthode qui nous permettras de sélectionner les éléments dans la liste associé au ratio 1_1, 1_2 et 1_4.
        /// </summary>
        private void getSelectedElements(List<Autodesk.Revit.DB.Element> selectedElements, List<Autodesk.Revit.DB.ElementId> selectedElementsId)
        {
            // Manual mode: every collected piece that has a "supplier_code" parameter goes into
            // the given list and ID list, regardless of the XML table.
            CollectElementsFromSelection(false, selectedElements, selectedElementsId);
        }

        /// <summary>
        /// Méthode qui nous permets de vérifier recursivement si les pieces a l'interieur de nos éléments sélectionner, si tel est le cas nous les ajouterons à la liste associé.
        /// </summary>
        private void getSelectedElementsRec(ElementId idRec, Document doc, List<Autodesk.Revit.DB.Element> selectedElements, List<Autodesk.Revit.DB.ElementId> SelectedElementsID)
        {
            try
            {
                Autodesk.Revit.DB.FamilyInstance instance = application.ActiveUIDocument.Document.GetElement(idRec) as Autodesk.Revit.DB.FamilyInstance;

                if (instance != null)
                {
                    foreach (Autodesk.Revit.DB.ElementId id in instance.GetSubComponentIds())
                    {
                        Autodesk.Revit.DB.Element element = doc.GetElement(id);
                        Autodesk.Revit.DB.FamilyInstance sousInstance = element as Autodesk.Revit.DB.FamilyInstance;

                        if (sousInstance != null)
                        {
                            if (sousInstance != null && !elementOnTheList(id, listeratio1_1) && !elementOnTheList(id, listeratio1_2) && !elementOnTheList(id, listeratio1_4))
                            {
                                if (sousInstance.Symbol.LookupParameter("supplier_code") != null)
                                {

                                    selectedElements.Add(element);
                                    SelectedElementsID.Add(element.Id);
                                }
                                getSelectedElementsRec(id, doc, selectedElements, SelectedElementsID);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
        }

        /// <summary>
        /// Meethode pour selectionner le element a calculer pour le ratio automatique
        /// </summary>
        private void getSelectedElementsAuto()
        {
            // Automatic mode: each piece goes to the ratio list named by the XML table for its
            // code; pieces with unknown codes stay out of every list.
            CollectElementsFromSelection(true);
        }

        /// <summary>
        /// Méthode recursive qui calcule le ratio des élements en fonction de leurs codes de distribution
        /// </summary>
        private void getSelectedElementsAutoRec(ElementId idRec, Document doc)
        {
            try
            {
                Autodesk.Revit.DB.FamilyInstance instance = application.ActiveUIDocument.Document.GetElement(idRec) as Autodesk.Revit.DB.FamilyInstance;
                if (instance != null)
                {
                    foreach (Autodesk.Revit.DB.ElementId id in instance.GetSubComponentIds())
                    {
                        Autodesk.Revit.DB.Element element = doc.GetElement(id);

                        Autodesk.Revit.DB.FamilyInstance sousInstance = element as Autodesk.Revit.DB.FamilyInstance;
                        if (sousInstance != null)
                        {
                            if (sousInstance != null && !elementOnTheList(id, listeratio1_1) && !elementOnTheList(id, listeratio1_2) && !elementOnTheList(id, listeratio1_4))
                            {
                                string codes = "";
                                Parameter p = sousInstance.Symbol.LookupParameter("supplier_code");
                                if (p != null)
                                {
                                    codes = p.AsString();
                                }
                                if (dictXMLPiecesRatio.ContainsKey(codes))
                                {
                                    if (dictXMLPiecesRatio[codes] == "1_1")
                                    {
                                        listeratio1_1.Add(element);
                                        listeID1_1.Add(element.Id);
                                    }
                                    else if (dictXMLPiecesRatio[codes] == "1_2")
                                    {
                                        listeratio1_2.Add(element);
                                        listeID1_2.Add(element.Id);
                                    }
                                    else if (dictXMLPiecesRatio[codes] == "1_4")
                                    {
                                        listeratio1_4.Add(element);
                                        listeID1_4.Add(element.Id);
                                    }
                                }
                                getSelectedElementsAutoRec(id, doc);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
        }
        /// <summary>
        /// Méthode qui appelle CollectPlanchers et CollectRecursive pour collecter les pièces de la sélection
        /// </summary>
        private void CollectElementsFromSelection(bool isAuto, List<Element> manualList = null, List<ElementId> manualIds = null)
        {
            // Runs floor detection and piece collection for each selected element, sharing the
            // ratio lists as the duplicate filter.
            UIDocument uiDoc = application.ActiveUIDocument;
            Document doc = uiDoc.Document;

            ICollection<ElementId> selectedIds = uiDoc.Selection.GetElementIds();


            foreach (ElementId selectedId in selectedIds)
            {
                Element element = doc.GetElement(selectedId);
                // A selected element already present in any of the three ratio lists is skipped
                // entirely, including its sub-components. Selecting the same assembly twice
                // therefore adds nothing the second time.
                if (element != null && !elementOnTheList(selectedId, listeratio1_1) && !elementOnTheList(selectedId, listeratio1_2) && !elementOnTheList(selectedId, listeratio1_4))
                {
                    CollectPlanchers(element);
                    CollectRecursive(element, doc, isAuto, manualList, manualIds);
                }
            }
        }

        /// <summary>
        /// Méthode qui ajoute l'élément à la liste des planchers s'il possède une surface d'influence
        /// </summary>
        private void CollectPlanchers(Element element)
        {
            // Floors are appended without a duplicate check, so calling this twice for the same
            // element lists it twice.
            if (element is FamilyInstance instance)
            {
                var symbol = instance.Symbol;
                if (symbol == null) return;

                Parameter param = symbol.LookupParameter("Surface d'influence");
                if (param != null && param.HasValue)
                {
                    listePlancher.Add(element);
                }
            }
        }

        /// <summary>
        /// Méthode récursive appelée par CollectElementsFromSelection
        /// </summary>
        private void CollectRecursive(Element element, Document doc, bool isAuto, List<Element> manualList, List<ElementId> manualIds)
        {
            // Elements that are not family instances, or that have no type, stop the walk at that
            // point, and their children are not visited.
            if (!(element is FamilyInstance instance)) return;
            
            var symbol = instance.Symbol;
            if (symbol == null) return;
            
            var p = symbol.LookupParameter("supplier_code");
            // A missing parameter or a null value gives the empty string. That looks up as an
            // ordinary key, so it matches only if the table has an empty code.
            string code = p?.AsString() ?? string.Empty;

            // ----------- MODE AUTOMATIQUE -----------
            if (isAuto)
            {
                // A parent and its child can both match the table and be added. calculerTotalListe
                // relies on parentOnTheList so that such a child is not counted twice.
                if (dictXMLPiecesRatio.ContainsKey(code))
                {
                    switch (dictXMLPiecesRatio[code])
                    {
                        case "1_1":
                            listeratio1_1.Add(element);
                            listeID1_1.Add(element.Id);
                            break;

                        case "1_2":
                            listeratio1_2.Add(element);
                            listeID1_2.Add(element.Id);
                            break;

                        case "1_4":
                            listeratio1_4.Add(element);
                            listeID1_4.Add(element.Id);
                            break;
                    }
                }
            }
            // ----------- MODE MANUEL -----------
            else
            {
                // In manual mode the parameter only has to exist; an empty code still qualifies
                // the piece.
                if (p != null) 
                {
                manualList?.Add(element);
                manualIds?.Add(element.Id);
                }
            }
            
            // ----------- RECURSION -----------
            foreach (ElementId subId in instance.GetSubComponentIds())
            {
                // évite les doublons
                if (elementOnTheList(subId, listeratio1_1) ||
                    elementOnTheList(subId, listeratio1_2) ||
                    elementOnTheList(subId, listeratio1_4))
                    continue;
            
                // The duplicate check runs per sub-component against all three lists, which
                // includes the manual target list, so pieces added earlier in this walk are not
                // added again.
                var subElement = doc.GetElement(subId);
                if (subElement != null)
                    CollectRecursive(subElement, doc, isAuto, manualList, manualIds);
            }
        }

        /// <summary>
        /// Méthode pour vérifier si l'éléments est déjà dans une liste
        /// </summary>
        private bool elementOnTheList(Autodesk.Revit.DB.ElementId id, List<Autodesk.Revit.DB.Element> liste)
        {
            // Scans the whole list without stopping at the first match and returns true if any
            // entry's Id equals id. An empty list returns false.
            bool isOnTheList = false;
            foreach (Autodesk.Revit.DB.Element element in liste)
            {
                Autodesk.Revit.DB.ElementId sId = element?.Id;
                isOnTheList = isOnTheList || sId == id;
            }

            return isOnTheList;
        }

        /// <summary>
        /// Méthode qui appelera l'interface IDescente De Charge afin de réaliser l'affichage
        /// </summary>
        public void afficherSelectionList1_1()
        {
            // Sends the live 1_1 lists with isAfficher true and isEffacerListe false; the 1_2 and
            // 1_4 variants differ only in the lists passed.
            try
            {
                Application.thisApp.gestionListeExternalEventHandler.liste = new GestionListe();
                Application.thisApp.gestionListeExternalEventHandler.liste.isAfficher = true;
                Application.thisApp.gestionListeExternalEventHandler.liste.isEffacerListe = false;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeRatio = listeratio1_1;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeElementHide = listeID1_1;
                Application.thisApp.gestionListeExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Méthode qui appelera l'interface IDescente De Charge afin de réaliser l'affichage
        /// </summary>
        public void afficherSelectionList1_2()
        {
            try
            {
                Application.thisApp.gestionListeExternalEventHandler.liste = new GestionListe();
                Application.thisApp.gestionListeExternalEventHandler.liste.isAfficher = true;
                Application.thisApp.gestionListeExternalEventHandler.liste.isEffacerListe = false;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeRatio = listeratio1_2;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeElementHide = listeID1_2;
                Application.thisApp.gestionListeExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Méthode qui appelera l'interface IDescente De Charge afin de réaliser l'affichage
        /// </summary>
        public void afficherSelectionList1_4()
        {
            try
            {
                Application.thisApp.gestionListeExternalEventHandler.liste = new GestionListe();
                Application.thisApp.gestionListeExternalEventHandler.liste.isAfficher = true;
                Application.thisApp.gestionListeExternalEventHandler.liste.isEffacerListe = false;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeRatio = listeratio1_4;
                Application.thisApp.gestionListeExternalEventHandler.liste.listeElementHide = listeID1_4;
                Application.thisApp.gestionListeExternalEvent.Raise();
            }
            catch (Autodesk.Revit.Exceptions.OperationCanceledException ex)
            {
                Console.WriteLine("Erreur : " + ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Méthode qui permettrat de masquée les éléments d'une liste à l'aides de la méthode ajouterSelectionList()
        /// </summary>
        public void masqueListe1_1()
        {
            // Sends exactly the same request as ajouterSelectionList for this list, without
            // collecting anything first.
            ajouterSelectionList(listeratio1_1, listeID1_1);

        }

        /// <summary>
        /// Méthode qui permettrat de masquée les éléments d'une liste à l'aides de la méthode ajouterSelectionList()
        /// </summary>
        public void masqueListe1_2()
        {
            ajouterSelectionList(listeratio1_2, listeID1_2);
        }

        /// <summary>
        /// Méthode qui permettrat de masquée les éléments d'une liste à l'aides de la méthode ajouterSelectionList()
        /// </summary>
        public void masqueListe1_4()
        {
            ajouterSelectionList(listeratio1_4, listeID1_4);
        }
        /// <summary>
        /// Méthode qui lance la méthode getSelectedElementsAuto() et ajoutera les éléments à la liste associé au ratio calculé à l'aide de la méthode ajouterSelectionList()
        /// </summary>
        public void calculAuto()
        {
            // Automatic collection fills the three ratio lists from the current selection before
            // they are merged below.
            getSelectedElementsAuto();
            List<Autodesk.Revit.DB.Element> listeratio1_1Temp = new List<Autodesk.Revit.DB.Element>();
            listeratio1_1Temp.AddRange(this.listeratio1_1);
            listeratio1_1Temp.AddRange(this.listeratio1_2);
            listeratio1_1Temp.AddRange(this.listeratio1_4);
            
            List<Autodesk.Revit.DB.ElementId> listeratio1_1TempId = new List<Autodesk.Revit.DB.ElementId>();
            // The merged list holds every element of all three ratio lists, and the ID list passed
            // with it is a new empty list.
            ajouterSelectionList(listeratio1_1Temp, listeratio1_1TempId);
        }


        /// <summary>
        /// Méthode qui permet de récupérer le total d'une liste.
        /// </summary>
        public double getTotalListe1_1()
        {
            // Delegates to calculerTotalListe; the 1_2 and 1_4 variants do the same with their own
            // lists.
            return calculerTotalListe(listeratio1_1);
        }

        /// <summary>
        /// Méthode qui permet de récupérer le total d'une liste.
        /// </summary>
        public double getTotalListe1_2()
        {
            return calculerTotalListe(listeratio1_2);

        }
        /// <summary>
        /// Méthode qui permet de récupérer le total d'une liste.
        /// </summary>
        public double getTotalListe1_4()
        {
            return calculerTotalListe(listeratio1_4);

        }
        /// <summary>
        /// Méthode qui permet de calculer le total d'une liste.
        /// </summary>
        public double calculerTotalListe(List<Autodesk.Revit.DB.Element> liste)
        {
            // The total stays 0 when there is no active document, and any exception during the sum
            // also yields 0.
            double total = 0;
            try
            {
                if (application != null && application.ActiveUIDocument != null)
                {
                    Document doc = application.ActiveUIDocument.Document;
                    View activeView = doc.ActiveView;

                    foreach (Autodesk.Revit.DB.Element element in liste)
                    {
                        // An element is summed only if none of its ancestors is in the same list,
                        // because an ancestor's recursive sum already covers it. With parent
                        // weight 10 and child weight 2 both listed, the result is 12, not 14.
                        if (element is FamilyInstance instance && !parentOnTheList(instance, liste))
                        {
                            Element symbole = instance.Symbol;
                            Parameter productParam = symbole.LookupParameter("supplier_weight");
                            Parameter cdtParam = symbole.LookupParameter("supplier_code");
                            if (productParam != null && cdtParam != null)
                            {
                                total += productParam.AsDouble();
                            }
                            // The recursion adds every nested sub-component with weight and code
                            // parameters, whether or not it was collected into this list.
                            total += calculerTotalListeRec(doc, activeView, element.Id);
                        }
                    }
                }
                return total;
            }
            catch
            {
                return 0;
            }

        }
        private bool parentOnTheList(FamilyInstance instance, List<Autodesk.Revit.DB.Element> liste)
        {
            // Walks up the SuperComponent chain until an ancestor is found in the list or the top
            // of the nesting is reached.
            Element parent = instance.SuperComponent;
            while (parent != null)
            {
                if (elementOnTheList(parent.Id, liste)) return true;
                parent = (parent as FamilyInstance)?.SuperComponent;
            }
            return false;
        }

        /// <summary>
        /// Méthode qui permet de calculer de façon recursive le total d'une liste
        /// </summary>
        private double calculerTotalListeRec(Document doc, View activeView, ElementId elementId)
        {
            // Depth-first sum of "supplier_weight" over all nested family-instance sub-components.
            // A piece lacking either parameter adds nothing itself, but its children are still
            // visited.
            double total = 0;
            var element = doc.GetElement(elementId);
            if (element is FamilyInstance instance)
            {
                foreach (ElementId id in instance.GetSubComponentIds())
                {
                    Element sousElement = doc.GetElement(id);
                    if (sousElement is FamilyInstance sousInstance)
                    {
                        Element symbole = sousInstance.Symbol;
                        Parameter productParam = symbole.LookupParameter("supplier_weight");
                        Parameter cdtParam = symbole.LookupParameter("supplier_code");
                        if (productParam != null && cdtParam != null)
                        {
                            total += productParam.AsDouble();
                        }
                        total += calculerTotalListeRec(doc, activeView, id);
                    }
                }
                return total;
            }
            return 0;
        }

        /// <summary>
        /// Récupère l'objet à partir de XML
        /// </summary>
        public PieceRatioXMLs LoadXmlToObject<PieceRatioXML>(string xmlFilePath)
        {
            // The type parameter is not used: deserialisation always targets PieceRatioXMLs.
            XmlSerializer serializer = new XmlSerializer(typeof(PieceRatioXMLs));
            // The stream is opened outside the try, so a missing or locked file raises an
            // exception to the caller instead of returning null.
            using (var fileStream = new FileStream(xmlFilePath, FileMode.Open, FileAccess.Read))
            {
                try
                {
                    return (PieceRatioXMLs)serializer.Deserialize(fileStream);
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Méthode de processus permettant la construction de la descente de charges et la génération du fichier excel. 
        /// </summary>
        public void exportExcel(double chargeExp, double surfaceInfluence, double nbNiveau)
        {
            // Integer ratios 1, 2 and 4 are passed so the sheet can show the factors 1, 0.5 and
            // 0.25.
            Dictionary<string, TempPieceNOEMI> valuePairs = new Dictionary<string, TempPieceNOEMI>();
            CreateListeDecompte(valuePairs, listeratio1_1, 1);
            CreateListeDecompte(valuePairs, listeratio1_2, 2);
            CreateListeDecompte(valuePairs, listeratio1_4, 4);

            string excelPath = CreateChargeFile(valuePairs, chargeExp, surfaceInfluence, nbNiveau);
            // UseShellExecute lets the operating system open the saved .xlsx with its default
            // application.
            Process.Start(new ProcessStartInfo(excelPath) { UseShellExecute = true });
        }

        /// <summary>
        /// Construit dans la liste à utiliser pour l'export excel,
        /// afin de faire un recensement correcte des composants utilisés dans la descente de charge
        /// </summary>
        private void CreateListeDecompte(Dictionary<string, TempPieceNOEMI> listeExport, List<Autodesk.Revit.DB.Element> tempListeToutRatio, int ratio)
        {
            // Builds one entry per supplier code and ratio, with a count of occurrences.
            foreach (var e in tempListeToutRatio)
            {
                if (e is FamilyInstance instance)
                {
                    TempPieceNOEMI tempsPieceNOEMI = new TempPieceNOEMI();

                    Element symboleElement = instance.Symbol;
                    Parameter productParam = symboleElement.LookupParameter("supplier_weight");
                    Parameter productParam2 = symboleElement.LookupParameter("supplier_description");
                    Parameter cdtParam = symboleElement.LookupParameter("supplier_code");

                    // Elements missing any of the weight, description or code parameters, or whose
                    // description is blank, are left out of the export.
                    if (productParam != null && cdtParam != null && productParam2 != null)
                    {
                        string designation = productParam2.AsString();

                        if (string.IsNullOrWhiteSpace(designation))
                        {
                            continue;
                        }

                        tempsPieceNOEMI.poids = productParam.AsDouble();
                        tempsPieceNOEMI.designation = designation;
                        tempsPieceNOEMI.code = cdtParam.AsString();
                        tempsPieceNOEMI.ratio = ratio;
                        tempsPieceNOEMI.quantite = 1;
                        // The key joins the code and ratio, so a code "AB" in list 1_2 gives
                        // "AB2". The same code in two ratio lists becomes two rows.
                        string indexDictPc = tempsPieceNOEMI.code + ratio.ToString();

                        // The first occurrence sets the weight and description; later occurrences
                        // only raise the quantity, so four identical pieces give one row with
                        // quantity 4.
                        if (listeExport.ContainsKey(indexDictPc))
                        {
                            listeExport[indexDictPc].quantite += 1;
                        }
                        else
                        {
                            listeExport[indexDictPc] = tempsPieceNOEMI;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Méthode statique pour la construction du fichier Excel et de son recensement
        /// </summary>
        public static string CreateChargeFile(Dictionary<string, TempPieceNOEMI> listeExport, double chargeExp, double surfaceInfluence, double nbNiveau)
        {
            // The workbook is written to the user's temp folder with a timestamp down to seconds
            // in its name.
            string tempPath = Path.GetTempPath();
            DateTime timeStamp = DateTime.Now;
            string tempPathFileName = Path.Combine(tempPath, $"descente_de_charge{timeStamp:yyyy-MM-dd_HH'h'mm'm'ss}.xlsx");
            // Rows 1 to 11 hold the summary and headers, so piece rows start at row 12.
            int index = 12;
            int countListeExport = listeExport.Count;
            using (XLWorkbook workbook = new XLWorkbook())
            {
                var worksheet = workbook.Worksheets.Add("Descente de charge");

                worksheet.Range("A1:F1").Merge().Value = "Descente de charge";
                worksheet.Cell("A1").Style.Font.Bold = true;
                worksheet.Cell("A1").Style.Fill.BackgroundColor = XLColor.Black;
                worksheet.Cell("A1").Style.Font.FontColor = XLColor.White;
                // --- Ligne 2: Fusionner A2:F2 ---
                worksheet.Range("A2:F2").Merge().Value = "";

                // --- Ligne 3: Fusionner A3:E3 ---
                worksheet.Range("A3:E3").Merge().Value = "Poids propre (daN)";
                // The sum covers exactly the piece rows: with 3 entries, rows 12 to 14 give
                // SUM(F12:F14).
                worksheet.Cell("F3").FormulaA1 = $"SUM(F{index}:F{index + countListeExport -1})";
                
                // --- Ligne 4: Fusionner A4:E4 ---
                worksheet.Range("A4:E4").Merge().Value = "Charge d'exploitation (daN)";
                // The exploitation load is the product of the three inputs in F7, F8 and F9. With
                // 250, 10 and 2 it gives 5000, which F5 adds to the self-weight.
                worksheet.Cell("F4").FormulaA1 = $"F7*F8*F9";

                // --- Ligne 5: Fusionner A5:E5 ---
                worksheet.Range("A5:E5").Merge().Value = "Descente de charge (daN)";
                worksheet.Cell("F5").FormulaA1 = $"F3+F4";

                // --- Ligne 6: Fusionner A6:F6 ---
                worksheet.Range("A6:F6").Merge().Value = "";

                // --- Ligne 7: Fusionner A7:E7 ---
                worksheet.Range("A7:E7").Merge().Value = "Classe exploitation (daN/m²)";
                worksheet.Cell("F7").Value = chargeExp;

                // --- Ligne 8: Fusionner A8:E8 ---
                worksheet.Range("A8:E8").Merge().Value = "Surface d'influence (m²)";
                worksheet.Cell("F8").Value = surfaceInfluence;

                // --- Ligne 9: Fusionner A9:E9 ---
                worksheet.Range("A9:E9").Merge().Value = "Nombre de niveau charge à 100%";
                worksheet.Cell("F9").Value = nbNiveau;

                worksheet.Range("A10:F10").Merge().Value = "";

                worksheet.Cell("A11").Value = "Designation";
                worksheet.Cell("B11").Value = "Code";
                worksheet.Cell("C11").Value = "Quantite";
                worksheet.Cell("D11").Value = "Poids (daN)";
                worksheet.Cell("E11").Value = "Ratio";
                worksheet.Cell("F11").Value = "Poids Total (daN)";

                worksheet.Range("A11:F11").Style.Font.Bold = true;
                worksheet.Range("A11:F11").Style.Fill.BackgroundColor = XLColor.Black;
                worksheet.Range("A11:F11").Style.Font.FontColor = XLColor.White;
                int rowIndex = index;

                foreach (var piece in listeExport.Values)
                {
                    worksheet.Cell(rowIndex, 1).Value = piece.designation;
                    worksheet.Cell(rowIndex, 2).Value = piece.code;
                    worksheet.Cell(rowIndex, 3).Value = piece.quantite;
                    worksheet.Cell(rowIndex, 4).Value = piece.poids;
                    // Column E stores the reciprocal ratio: 1 for ratio 1, 0.5 for 2 and 0.25 for
                    // 4.
                    worksheet.Cell(rowIndex, 5).Value = (double)1 / piece.ratio;
                    // Each row's total stays a live formula: quantity 3, weight 10 and factor 0.25
                    // give 7.5, and F3 sums these.
                    worksheet.Cell(rowIndex, 6).FormulaA1 = $"C{rowIndex}*D{rowIndex}*E{rowIndex}";

                    rowIndex += 1;
                }

                // Borders run from row 1 to the last piece row; with no pieces they stop at the
                // header row 11.
                worksheet.Range($"A1:F{rowIndex - 1}").Style.Border.OutsideBorder = XLBorderStyleValues.Thin;
                worksheet.Range($"A1:F{rowIndex - 1}").Style.Border.InsideBorder = XLBorderStyleValues.Thin;

                worksheet.Columns().AdjustToContents();
                workbook.SaveAs(tempPathFileName);
            }
            return tempPathFileName;
        }

        /// <summary>
        /// Lists only library pieces whose article code has an entry in the XML ratio table, in the
        /// order of listPieceTypeItem.
        /// </summary>
        public List<(string Nom, string Numero, string SurfSelect)> listPiecesRatioNom()
        {
            // Tuple element names are not part of the type, so in the returned tuples Nom holds
            // the article code, Numero the piece name and SurfSelect the ratio string.
            var result = new List<(string ArtCode, string Name, string Ratio)>();
            
            foreach (TypeItem pieceItem in listPieceTypeItem)
            {
                if (dictXMLPiecesRatio.TryGetValue(pieceItem.CodeArt, out var ratioValue))
                {
                    result.Add((ArtCode: pieceItem.CodeArt, Name: pieceItem.Name, Ratio: ratioValue));
                }
            }

            return result;
        }
    }
}
