using System.Collections.Generic;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Un grand poteau peut regorgé de petit poteaux !
    /// </summary>
    public class GrandPoteau
    {
        /// <summary>
        /// Décalage du petit noeud plancher par rapport au plan (afin d'éviter des anomalies de mailles)
        /// </summary>
        private const float decalageNoeudPlancher = 0.01915f;

        /// <summary>
        /// This is the number of petit posts that make up the grand post.
        /// </summary>
        public int taille;
        public bool dejaTrace;
        private bool isExt;
        public string BlocEmbase { get; set; }
        public string BlocMontant { get; set; }

        // Permet d'associer la hauteur du garde corps avec le nom du bloc de hauteur de montant de garde corps
        private List<KeyValuePair<string, float>> keyValue = new List<KeyValuePair<string, float>>();

        /// <summary>
        /// Liste des petits poteaux qui vont remplir le grand poteau !
        /// </summary>
        public List<PetitPoteau> listePetitsPoteaux = new List<PetitPoteau>();

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public GrandPoteau()
        {
            // Each module code is paired with its height in metres. These are the codes that the
            // passage level uses when it splits a tall post.
            keyValue.Add(new KeyValuePair<string, float>("25m50", 0.5f));
            keyValue.Add(new KeyValuePair<string, float>("25m100", 1));
            keyValue.Add(new KeyValuePair<string, float>("25m200", 2));
            keyValue.Add(new KeyValuePair<string, float>("25m300", 3));


        }
        /// <summary>
        /// Permet de tracer l'ensemble des petits poteaux qui compose le grand poteau
        /// </summary>
        /// <param name="myPlan">Plan de référence où l'on trace</param>
        public void tracerPoteau(Plan myPlan)
        {
            // The small posts are drawn in list order. Each one draws itself at its own stored
            // height.
            foreach (PetitPoteau item in listePetitsPoteaux)
            {
                item.tracer(myPlan);
            }
        }

    }
}
