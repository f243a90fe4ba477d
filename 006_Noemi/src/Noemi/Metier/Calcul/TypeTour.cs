/*
 * Plain data for a tower type: identifier, name, weight and the ChargeMax that Tour checks loads
 * against.
 */
namespace Noemi.Metier.Calcul
{
    public class TypeTour
    {
        public string Id { get; set; }
        public string Nom { get; set; }
        public double Poids { get; set; }
        public double ChargeMax { get; set; }
    }
}
