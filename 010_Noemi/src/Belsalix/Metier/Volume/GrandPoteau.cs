/*
 * Groups small posts into one large post, and draws it by handing the same plan to each small post
 * in list order.
 */
using System.Collections.Generic;
using Belsalix.Metier.Calcul;

namespace Belsalix.Metier.Volume
{
    public class GrandPoteau
    {
        public int taille;
        public bool dejaTrace;        
        private const float decalageNoeudPlancher = 0.01915f;

        public string BlocEmbase { get; set; }
        public string BlocMontant { get; set; }
        private List<KeyValuePair<string, float>> keyValue = new List<KeyValuePair<string, float>>();
        public List<PetitPoteau> listePetitsPoteaux = new List<PetitPoteau>();
        private bool isExt;

        public GrandPoteau()
        {
            // Each new instance gets the same four string keys in this order, with the values 0.5,
            // 1, 2 and 3.
            keyValue.Add(new KeyValuePair<string, float>("25m50", 0.5f));
            keyValue.Add(new KeyValuePair<string, float>("25m100", 1f));
            keyValue.Add(new KeyValuePair<string, float>("25m200", 2f));
            keyValue.Add(new KeyValuePair<string, float>("25m300", 3f));
        }

        public void tracerPoteau(Plan myPlan)
        {
            // An empty list draws nothing, and neither dejaTrace nor taille is checked before
            // drawing.
            foreach (PetitPoteau poteau in listePetitsPoteaux)
            {
                poteau.tracer(myPlan);
            }
        }
    }
}
