/*
 * Drawing data: two-dimensional Ponctuelles and Reparties arrays, a Coordonnees array, DTotal and
 * getListeAppuisSupprimes.
 */
namespace ALRERIA.Verification
{
    public interface IDessinPoutrelle
    {
        double[,] Ponctuelles { get; }

        double[,] Reparties { get; }

        double[] Coordonnees { get; }
        double DTotal { get; }

        double[] getListeAppuisSupprimes();
    }
}
