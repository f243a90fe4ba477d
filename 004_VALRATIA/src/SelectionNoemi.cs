using Autodesk.Revit.DB;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Controls;

namespace VALRATIA
{
    /// <summary>
    /// Permet de recuperer les composants des assemblages qui ont été Noémifié
    /// </summary>
    public class SelectionNoemi
    {
        /// <summary>
        /// IEnumerable
        /// </summary>
        private IEnumerable<Element> selectElements;
        /// <summary>
        /// Le document
        /// </summary>
        private Document document;
        /// <summary>
        /// Constructeur Avec les éléments Noemi et le document Revit actif
        /// </summary>
        /// <param name="elements"></param>
        /// <param name="document"></param>
        public SelectionNoemi(IEnumerable<Element> elements, Document document)
        {
            // Both arguments are checked here so the later list building never works on null
            // inputs.
            if (elements == null)
            {
                throw new ArgumentNullException("elements");
            }

            if (document == null)
            {
                throw new ArgumentNullException("document");
            }

            this.selectElements = elements;
            this.document = document;
        }

        /// <summary>
        /// Permet de recuperer les composants des assemblages noémifiés
        /// </summary>
        /// <returns>
        /// Retourne la liste des composants des assemblages noémifiés
        /// </returns>
        public IEnumerable<Element> GetFullElements()
        {
            IList<Element> lFullElements = new List<Element>();
            // The element list and the document must come from the same project, since
            // sub-component ids are resolved in the stored document.
            BuildList(selectElements, "NOEMI", ref lFullElements);

            return lFullElements;
        }

        /// <summary>
        /// Permet de construire la liste des composants noemifié des assemblages
        /// </summary>
        /// <param name="elements">les composants de l'assemblage</param>
        /// <param name="paramName">Le paramètre NOEMI sur l'assemblage</param>
        /// <param name="lFullElements">Liste si l'assemblage est noémifié</param>
        private void BuildList(IEnumerable<Element> elements, string paramName, ref IList<Element> lFullElements)
        {
            // Only family instances with a NOEMI parameter are kept; their nested parts are
            // searched only through such a parent.
            foreach (Element e in elements)
            {
                if (e is FamilyInstance)
                {
                    FamilyInstance fi = (FamilyInstance)e;

                    // Having the parameter at all is enough; its value is never read.
                    if (fi.LookupParameter(paramName) != null)
                    {
                        lFullElements.Add(fi);

                        // Recursion follows nested families as deep as they go, and every match is
                        // added, including children of children.
                        IEnumerable<Element> subElements = fi.GetSubComponentIds().Select(r => document.GetElement(r));
                        BuildList(subElements, paramName, ref lFullElements);
                    }
                }
            }
        }

        /// <summary>
        /// Retourne les éléments qui ne sont pas membres d'un assemblage de la liste
        /// </summary>
        /// <param name="elements">Les composant de l'assemblage</param>
        /// <returns>Les éléments hors membres des assemblages</returns>
        private static IEnumerable<Element> AssemblyInstanceFilter(IEnumerable<Element> elements)
        {
            if (elements == null)
            {
                throw new ArgumentNullException("elements");
            }

            // The contains check scans a list, so the work grows with elements times members.
            List<ElementId> subElements = new List<ElementId>();

            foreach (Element e in elements)
            {
                if (e is AssemblyInstance)
                {
                    AssemblyInstance ai = (AssemblyInstance)e;
                    subElements.AddRange(ai.GetMemberIds());
                }
            }

            // Keeps the assemblies themselves and drops any listed element that is a member of one
            // of them.
            return elements.Where(e => !subElements.Contains(e.Id));
        }

        /// <summary>
        /// Retourne les éléments qui ne sont pas sous-composants d'une famille de la liste
        /// </summary>
        /// <param name="elements">Les composant de l'assemblage</param>
        /// <returns>Les éléments hors sous-composants</returns>
        private static IEnumerable<Element> SubFamilyInstanceFilter(IEnumerable<Element> elements)
        {
            if (elements == null)
            {
                throw new ArgumentNullException("elements");
            }

            List<ElementId> subElements = new List<ElementId>();

            foreach (Element e in elements)
            {
                if (e is FamilyInstance)
                {
                    FamilyInstance fi = (FamilyInstance)e;
                    subElements.AddRange(fi.GetSubComponentIds());
                }
            }

            // A nested family is dropped only when its parent is also in the input.
            return elements.Where(e => !subElements.Contains(e.Id));
        }
    }
}
