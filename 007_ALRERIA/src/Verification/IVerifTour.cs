/*
 * A tower result with one Red and Rrd group: strings, PrcRrd as a double, and a Verif flag.
 */
namespace ALRERIA.Verification
{
    public interface IVerifTour
    {
        long Id { get; }

        string StrRed { get; }

        double PrcRrd { get; }

        string StrPrcRrd { get; }

        string RrdColor { get; }

        bool Verif { get; }

        string Nom { get; }
        string StrTypeTour { get; }

        bool NdC { get; }
    }
}
