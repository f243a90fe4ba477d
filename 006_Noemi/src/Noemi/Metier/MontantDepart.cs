/*
 * A montant start choice pairing a display name with a height. copier returns a new instance with
 * the same values, and the parameterless constructor is what XmlSerializer needs.
 */
namespace Noemi.Metier
{
    public class MontantDepart
    {
        public string nomMontant { get; set; }
        public float hauteurMontant { get; set; }
        public MontantDepart() { }
        public MontantDepart(string nomMontant, float hauteurMontant)
        {
            this.nomMontant = nomMontant;
            this.hauteurMontant = hauteurMontant;
        }
        public MontantDepart copier()
        {
            return new MontantDepart() { nomMontant=nomMontant, hauteurMontant=hauteurMontant };
        }
    }

}
