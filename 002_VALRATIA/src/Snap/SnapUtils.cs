using Autodesk.Revit.DB;
using System;
using System.Collections.Generic;
using System.Linq;

namespace VALRATIA.Snap
{
    /// <summary>
    /// Classe utilitaire pour récupérer des snaps à partir d'éléments Revit et d'une base de snaps.
    /// </summary>
    public class SnapUtils
    {
        protected Document document;

        /// <summary>
        /// Constructeur de SnapUtils.
        /// </summary>
        /// <param name="document">Document Revit en cours.</param>
        public SnapUtils(Document document)
        {
            this.document = document;
        }

        /// <summary>
        /// Récupère le point de snap le plus proche d'un élément sélectionné par référence.
        /// </summary>
        /// <param name="reference">Référence Revit vers l'élément sélectionné.</param>
        /// <param name="lTypeSnap">Liste passée par référence des types de snap, remplie si vide.</param>
        /// <returns>Le point de snap XYZ le plus proche, ou null si aucun snap trouvé.</returns>
        public XYZ getSnap(Reference reference, ref List<string> lTypeSnap)
        {
            // Families are looked up by fi.Name in upper case, so library keys must be stored in
            // upper case.
            Element selectedElement = document.GetElement(reference);
            XYZ globalRefPoint = reference.GlobalPoint;

            // Construit la liste des FamilyInstances à partir de l'élément sélectionné, y compris sous-éléments récursifs
            List<FamilyInstance> familyInstances = BuildFamilyInstanceList(new List<Element> { selectedElement });

            double closestDistance = double.MaxValue;
            XYZ closestSnap = null;
            string closestType = null;

            foreach (FamilyInstance fi in familyInstances)
            {
                // Récupère tous les snaps associés au nom de la famille en majuscules
                IEnumerable<Snap> snaps = S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(fi.Name.ToUpper(), lTypeSnap);

                foreach (Snap snap in snaps)
                {
                    XYZ snapLocation = snap.GetSnapsLocation(fi);
                    // Both points are in internal feet, so closestDistance is in feet.
                    double distance = (globalRefPoint).DistanceTo(snapLocation);

                    if (distance < closestDistance)
                    {
                        closestDistance = distance;
                        closestSnap = snapLocation;
                        closestType = snap.Type;
                    }
                }
            }

            // Si aucun type de snap n'a été fourni initialement, initialise la liste avec le type le plus proche
            if (closestSnap != null && lTypeSnap.Count < 1)
            {
                lTypeSnap.Add(closestType);
            }

            return closestSnap;
        }

        /// <summary>
        /// Construit récursivement la liste des FamilyInstances à partir des éléments fournis,
        /// y compris dans les sous-éléments, assemblies et groupes.
        /// </summary>
        /// <param name="elements">Collection d'éléments Revit à traiter.</param>
        /// <returns>Liste complète des FamilyInstances détectées.</returns>
        protected List<FamilyInstance> BuildFamilyInstanceList(IEnumerable<Element> elements)
        {
            List<FamilyInstance> familyInstances = new List<FamilyInstance>();
            // The list is created before the null check. A null input throws and never returns an
            // empty list.
            if (elements == null) throw new ArgumentNullException(nameof(elements));

            foreach (Element element in elements)
            {
                if (element is AssemblyInstance assembly)
                {
                    // Récupère les éléments membres de l'assemblage et appelle récursivement
                    var subElements = assembly.GetMemberIds().Select(r => document.GetElement(r));
                    familyInstances.AddRange(BuildFamilyInstanceList(subElements));
                }
                else if (element is Group group)
                {
                    // Récupère les éléments du groupe et exclut ceux qui sont sous-composants d'une FamilyInstance du groupe
                    var subElements = group.GetMemberIds().Select(r => document.GetElement(r));
                    // Group members also include the nested components of family instances in the
                    // group. Removing them stops a sub-component from being counted both alone and
                    // through its parent.
                    subElements = SubFamilyInstanceFilter(subElements);
                    familyInstances.AddRange(BuildFamilyInstanceList(subElements));
                }
                else if (element is FamilyInstance fi)
                {
                    // Si la famille existe dans la base de snaps, on l'ajoute, sinon on explore ses sous-éléments
                    var snaps = S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(fi.Name.ToUpper(), new List<string>());
                    // A family with snaps stops the descent, and its own nested components are
                    // never examined. Only families without snaps are searched deeper.
                    if (snaps != null && snaps.Count > 0)
                    {
                        familyInstances.Add(fi);
                    }
                    else
                    {
                        // GetElement can return null for a sub-component id. These are dropped
                        // before the recursion, which would otherwise skip them via pattern
                        // matching anyway.
                        var subElements = fi.GetSubComponentIds().Select(r => document.GetElement(r)).Where(e => e != null);
                        familyInstances.AddRange(BuildFamilyInstanceList(subElements));
                    }
                }
            }
            return familyInstances;
        }

        /// <summary>
        /// Filtre les éléments d'un groupe pour exclure ceux qui sont sous-composants d'une FamilyInstance du même ensemble.
        /// </summary>
        /// <param name="elements">Éléments d'un groupe.</param>
        /// <returns>Éléments filtrés.</returns>
        protected static IEnumerable<Element> SubFamilyInstanceFilter(IEnumerable<Element> elements)
        {
            if (elements == null) throw new ArgumentNullException(nameof(elements));
            List<ElementId> subElements = new List<ElementId>();
            foreach (Element e in elements)
            {
                if (e is FamilyInstance fi)
                {
                    subElements.AddRange(fi.GetSubComponentIds());
                }
            }
            // The filter is lazy. It is evaluated while BuildFamilyInstanceList iterates, and List.Contains
            // makes it O(n·m).
            return elements.Where(e => !subElements.Contains(e.Id));
        }
    }
}
