using System.Collections.Generic;
using System;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System.IO;
using System.Xml.Serialization;

namespace VALRATIA.Snap
{
    public class SnapUtils
    {
        protected Document document;

        public SnapUtils(Document document)
        {
            this.document = document;
        }

        /// <summary>
        /// Returns the snap point nearest the picked point across every snap-bearing family
        /// instance reachable from the picked element, or null if none is found. When lTypeSnap is
        /// empty it is filled with the type of the winning snap, so later calls are limited to that
        /// type. A non-empty list is used as a filter and never changed here.
        /// </summary>
        public XYZ getSnap(Reference reference, ref List<string> lTypeSnap)
        {
            var element = document.GetElement(reference);
            var pointCurseur = reference.GlobalPoint;

            // Assemblies, groups and nested families are flattened here, so the loop below only
            // sees instances that have snaps in the library.
            List<FamilyInstance> finalElements = BuildFamilyInstanceList(new List<Element> { element });
            double minDistanceToSelection = double.MaxValue;
            XYZ pointLePlusProche = null;
            string typeLePlusProche = null;
           
            foreach (FamilyInstance eLoop in finalElements)
            {
                foreach (Snap snap in S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(eLoop.Name.ToUpper(), lTypeSnap))
                {
                    XYZ pSnap = snap.GetSnapsLocation(eLoop);
                    double distanceToSelection = pointCurseur.DistanceTo(pSnap);
                    // A strict less-than means that when two snaps are equally distant, the first
                    // one enumerated wins.
                    if (distanceToSelection < minDistanceToSelection)
                    {
                        minDistanceToSelection = distanceToSelection;
                        pointLePlusProche = pSnap;
                        typeLePlusProche = snap.Type;
                    }

                }

            }

            // The type is recorded only on the first hit, when the list is still empty, so the
            // snap type chosen first stays fixed for the rest of the operation.
            if (pointLePlusProche != null && lTypeSnap.Count < 1)
                lTypeSnap.Add(typeLePlusProche);


            return pointLePlusProche;
        }

        /// <summary>
        /// Construit une nouvelle liste en incluant que les FamilyInstance
        /// </summary>
        /// <param name="elements">initial de Elements</param>
        /// <returns>Hiearchie de FamilyInstance</returns>
        protected List<FamilyInstance> BuildFamilyInstanceList(IEnumerable<Element> elements)
        {
            List<FamilyInstance> famInst = new List<FamilyInstance>();

            if (elements == null)
                throw new ArgumentNullException("elements");

            foreach (Element element in elements)
            {
                if (element is AssemblyInstance assemblyInst)
                {
                    var subElements = assemblyInst.GetMemberIds().Select(r => document.GetElement(r));
                    famInst.AddRange(BuildFamilyInstanceList(subElements));
                }
                else if (element is Group group)
                {
                    IEnumerable<Element> subElements = group.GetMemberIds().Select(r => document.GetElement(r));
                    // Group members that are also sub-components of another member are removed
                    // before recursing, so the same instance is not reached twice.
                    subElements = SubFamilyInstanceFilter(subElements);
                    famInst.AddRange(BuildFamilyInstanceList(subElements));
                }
                else if (element is FamilyInstance familyInst)
                {
                    // An empty type list is passed so the question is whether the family has any
                    // snap at all, whatever its type.
                    List<Snap> snaps = S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(familyInst.Name.ToUpper(), new List<string>());
                    bool bIsSnap = snaps != null && snaps.Count > 0;
                    // Recursion stops at the first level that has snaps, so sub-components of a
                    // snap-bearing family are never searched.
                    if (bIsSnap)
                    {
                        famInst.Add(familyInst);
                    }
                    else
                    {

                        IEnumerable<Element> subElements = familyInst.GetSubComponentIds().Select(r => document.GetElement(r)).Where(e => e != null);
                        famInst.AddRange(BuildFamilyInstanceList(subElements));
                    }
                }
            }

            return famInst;
        }

        /// <summary>
        /// Filtre liste d'Element contenant les instances qui sont aussi dans la liste de SubComponent
        /// </summary>
        /// <param name="elements"></param>
        /// <returns>Liste d'Element filtrées</returns>
        protected static IEnumerable<Element> SubFamilyInstanceFilter(IEnumerable<Element> elements)
        {
            //Suppresion des ElementId contenant dans les liste de SubCompnentId
            //If you ungroup it and then group it again, within the same transaction, you will get two families, which will invariably have the same ElementId number.
            //In a single transaction, you will encounter two elements with the same ElementId for some time. 

            //Elle ressemple le but de FilterOutSubComponents de Revit, 
            //mais prend bien en compte les elevation de component de longueur variable present dans group 
            //(sachant PickObjects ne prend pas en compte  les FamilyInstance contenues dans les Group)


            if (elements == null)
                throw new ArgumentNullException("elements");

            var subElements = new List<ElementId>();
            foreach (Element element in elements)
            {
                if (element is FamilyInstance familyInst)
                {
                    subElements.AddRange(familyInst.GetSubComponentIds());
                }
            }

            // Ids are compared by value. An element is dropped if any instance in this same list
            // lists it as a sub-component.
            return elements.Where(e => !subElements.Contains(e.Id));
        }
    }

    public class S_BibSnaps
    {
        private static volatile S_BibSnaps instance;
        private static string paramFilePath = Noemi.Constante.CheminBase + "\\Snap.nsr";
        private static object syncRoot = new object();

        public bd_snap bd_FamilySnaps { get; set; }

        private S_BibSnaps()
        {
            bd_FamilySnaps = ChargerSnap(paramFilePath);
        }

        public static S_BibSnaps Instance
        {
            get
            {
                // Double-checked lock: the volatile field lets the unlocked check see a fully
                // built instance. The library file is read only once per process.
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                            instance = new S_BibSnaps();
                    }
                }
                return instance;
            }
        }

        /// <summary>
        /// Charge la bibliothèque des snaps depuis le fichier XML
        /// </summary>
        private bd_snap ChargerSnap(string filePath)
        {
            bd_snap bibSnaps;
            try
            {
                using (FileStream stream = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(bd_snap));
                    bibSnaps = (bd_snap)serializer.Deserialize(stream);
                }
            }
            catch (Exception ex)
            {
                if (ex.InnerException != null)
                    TaskDialog.Show("Erreur ChargerSnap InnerException", ex.InnerException.Message + "\n" + ex.InnerException.StackTrace);

                TaskDialog.Show("Erreur ChargerSnap", ex.Message + "\n" + ex.StackTrace);
                // The error is shown to the user and then rethrown, so the singleton stays unset
                // and the next access tries to load the file again.
                throw;
            }
            return bibSnaps;
        }
    }

}
