/*
 * choisirSCU returns a double, and setSCU takes a double named angle.
 */
namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface IGestionSCU
    {
        double choisirSCU();

        void reinitSCU();

        void cancelOperation();

        void setSCU(double angle);
    }
}
