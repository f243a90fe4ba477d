/*
 * Four settable doubles: EpaisseurDalle, MasseVolBeton, ChargeExecution and PoidsCoffrage.
 */
namespace ALRERIA.Verification
{
    public interface ICharge
    {
        double EpaisseurDalle { get; set; }
        double MasseVolBeton { get; set; }
        double ChargeExecution { get; set; }
        double PoidsCoffrage { get; set; }
    }
}
