/*
 * A finish choice pairing a display name with a numeric id stored as float; initConfig passes only
 * 0 or 1. copier returns a new instance with both values.
 */
namespace Noemi.Metier
{ 
    public class MontantFinition
    {
        public string nomMontant { get; set; }
        public float idMontant { get; set; }

        public MontantFinition() { }
        public MontantFinition(string nomMontant, float idMontant)
        {
            this.nomMontant = nomMontant;
            this.idMontant = idMontant;
        }
        public MontantFinition copier()
        {
            return new MontantFinition() { nomMontant=nomMontant,idMontant=idMontant };
        }
    }
}
