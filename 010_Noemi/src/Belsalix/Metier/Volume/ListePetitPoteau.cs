/*
 * Holds small posts along with a load-descent record, and can set that record's post load to the
 * summed catalogue weights of its posts.
 */
using System.Collections.Generic;
using Belsalix.Metier.Calcul;

namespace Belsalix.Metier.Volume
{
    public class ListePetitPoteau : List<PetitPoteau>
    {
        public DescenteDeChargePoteaux descenteDeCharge;

        public ListePetitPoteau() : base()
        {
            descenteDeCharge = new DescenteDeChargePoteaux();
        }

        public void AddPoidsPoteaux(CollectionPiece catalogue)
        {
            float sumPoidsPoteaux = 0;
            foreach (PetitPoteau petitPoteau in this)
            {
                om_Piece poteau = catalogue.TrouverDXF(petitPoteau.blocPoteau);
                // Posts not found in the catalogue add nothing, so weights 12.5 and 7 plus one
                // miss give 19.5.
                if (poteau != null)
                {
                    sumPoidsPoteaux += (float)poteau.Poids;
                }
            }
            // This overwrites the load instead of adding to it, and an empty list sets it to 0.
            descenteDeCharge.chargePoteau = sumPoidsPoteaux;
        }
    }

}
