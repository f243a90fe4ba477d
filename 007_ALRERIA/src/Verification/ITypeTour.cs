/*
 * Read-only data: string Id, Nom and Filtre, plus the doubles Poids and ChargeMax.
 */
namespace ALRERIA.Verification
{
    public interface ITypeTour
    {
        string Id { get; }
        string Nom { get; }
        string Filtre { get; }
        double Poids { get; }
        double ChargeMax { get; }
    }
}
