/*
 * A record of Id, Nom and a Comm string, all settable.
 */
namespace ALRERIA.Verification
{
    public interface INonVerif
    {
        long Id { get; set; }
        string Nom { get; set; }
        string Comm { get; set; }
    }
}
