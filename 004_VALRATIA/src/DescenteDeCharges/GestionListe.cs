using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System;
using System.Collections.Generic;

namespace VALRATIA.DescenteDeCharges
{
    /// <summary>
    /// Shared state between the UI and the external event: listeRatio holds what to hide,
    /// listeElementHide remembers what was hidden so it can be shown again.
    /// </summary>
    public class GestionListe
    {
        public List<Element> listeRatio;
        /// <summary>
        /// liste des Elements Masqués
        /// </summary>
        public List<ElementId> listeElementHide;
        public bool isAfficher;
        public bool isEffacerListe;

        public GestionListe()
        {
            listeRatio = new List<Element>();
            listeElementHide = new List<ElementId>();
        }

        /// <summary>
        /// Exécute l'opération de filtrage.
        /// </summary>
        public virtual void Execute(UIApplication app)
        {
            // Any failure, including one inside the transaction, ends in a dialog; the transaction
            // is disposed uncommitted and so rolled back.
            try
            {
                UIDocument uiDoc = app.ActiveUIDocument;
                Document doc = uiDoc.Document;
                View activeView = doc.ActiveView;

                // Lancement de la transaction
                using (Transaction transaction = new Transaction(doc, "Gérer la visibilité des éléments"))
                {
                    transaction.Start();

                    // isAfficher selects the direction: true shows the remembered elements again,
                    // false hides the listeRatio elements and their sub-components.
                    if (isAfficher)
                    {
                        AfficherListe(activeView);
                    }
                    else
                    {
                        MasquerListe(doc, activeView);
                    }

                    // Valider la transaction
                    transaction.Commit();
                }
            }
            catch (Exception ex)
            {
                // En cas d'erreur, afficher la pile d'erreurs
                TaskDialog.Show("Erreur", "Une erreur est survenue : " + ex.Message);
            }
        }

        /// <summary>
        /// Affiche tous les éléments de la liste listeElementHide dans la vue active.
        /// </summary>
        /// <param name="activeView">Vue active où afficher les éléments.</param>
        private void AfficherListe(View activeView)
        {
            // UnhideElements is only called with a non-empty list, so an empty or null list makes
            // this a no-op.
            if (listeElementHide == null || listeElementHide.Count == 0) return;
            activeView.UnhideElements(listeElementHide);

            // Without clearing, the ids stay remembered, so a later hide adds to them and a later
            // show reveals them all again.
            if (isEffacerListe)
                listeElementHide.Clear();
        }

        /// <summary>
        /// Masque tous les éléments de la liste listeRatio dans la vue actuelle de Revit.
        /// </summary>
        /// <param name="doc">Document Revit.</param>
        /// <param name="activeView">Vue active où masquer les éléments.</param>
        private void MasquerListe(Document doc, View activeView)
        {
            if (listeRatio == null || listeRatio.Count == 0) return;

            foreach (Element element in listeRatio)
            {
                if (element == null) continue;
                ElementId elementId = element.Id;
                MasquerElementEtSousElements(doc, activeView, elementId);
            }
            // Hides every id collected so far, including ones from earlier runs that were never
            // cleared, not only those from this call.
            activeView.HideElements(listeElementHide);
        }


        /// <summary>
        /// Masque un élément et ses sous-composants dans la vue active de Revit.
        /// </summary>
        /// <param name="doc">Document Revit.</param>
        /// <param name="activeView">Vue active où masquer l'élément.</param>
        /// <param name="elementId">ID de l'élément à masquer.</param>
        private void MasquerElementEtSousElements(Document doc, View activeView, ElementId elementId)
        {
            // Vérifiez si l'élément est déjà dans la liste pour éviter les doublons
            if (listeElementHide.Contains(elementId)) return;

            // The id is added before recursing so a sub-component that leads back here stops at
            // the Contains check.
            listeElementHide.Add(elementId);
            // Si l'élément est une FamilyInstance, obtenez ses sous-composants
            if (doc.GetElement(elementId) is FamilyInstance familyInstance)
            {
                ICollection<ElementId> subComponentIds = familyInstance.GetSubComponentIds();
                foreach (ElementId subComponentId in subComponentIds)
                {
                    MasquerElementEtSousElements(doc, activeView, subComponentId);
                }
            }
        }
    }
}
