using Autodesk.Revit.DB;
using System.Collections.Generic;
using System.Linq;

namespace VALRATIA.Snap
{
    /// <summary>
    /// Représente un bloc composé de plusieurs Snaps, avec un nom et une liste de Snaps.
    /// </summary>
    public class BlocSnaps
    {
        /// <summary>
        /// Nom du bloc.
        /// </summary>
        public string BlocName { get; set; }

        /// <summary>
        /// Liste des Snaps appartenant à ce bloc.
        /// </summary>
        public List<Snap> Snaps { get; set; }

        /// <summary>
        /// Constructeur par défaut : initialise la liste des Snaps.
        /// </summary>
        public BlocSnaps()
        {
            // The list is never null after construction, so getAllSnaps and the filter can run on
            // a block with no snaps.
            Snaps = new List<Snap>();
        }

        /// <summary>
        /// Constructeur avec nom de bloc : initialise la liste et assigne le nom.
        /// </summary>
        /// <param name="blocName">Nom du bloc.</param>
        public BlocSnaps(string blocName)
        {
            Snaps = new List<Snap>();
            BlocName = blocName;
        }

        /// <summary>
        /// Retourne tous les Snaps membres de ce bloc.
        /// </summary>
        /// <returns>Liste complète de Snaps.</returns>
        public List<Snap> getAllSnaps()
        {
            return Snaps;
        }

        /// <summary>
        /// Retourne les Snaps appartenant au bloc dont le type est présent dans la liste fournie.
        /// </summary>
        /// <param name="lTypeSnap">Liste des types de Snap à inclure.</param>
        /// <returns>Sous-liste de Snaps filtrés par type.</returns>
        public List<Snap> getAllSnaps(List<string> lTypeSnap)
        {
            // A null lTypeSnap throws here. An empty list returns no snaps, because Contains is
            // never true.
            return Snaps.FindAll(s => lTypeSnap.Contains(s.Type));
        }

        /// <summary>
        /// Retourne le Snap le plus proche du point d’insertion (origine du bloc).
        /// </summary>
        /// <returns>Le Snap le plus proche de l'origine.</returns>
        public Snap getSnapsInsertOrigine()
        {
            // First() throws InvalidOperationException when the block has no snaps. Callers must
            // ensure at least one snap.
            var closestSnap = Snaps.First();
            foreach (var snap in Snaps)
            {
                double currentDistance = snap.DistanceToOrigine();

                // The best distance is recomputed on each pass. It stays correct because it is
                // read from the current best.
                double bestDistance = closestSnap.DistanceToOrigine();

                // The comparison is strict, so on a tie the earliest snap in list order is kept.
                if (currentDistance < bestDistance)
                {
                    closestSnap = snap;
                }
            }

            return closestSnap;
        }
    }
}
