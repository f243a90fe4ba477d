using Noemi.Activation;
using Noemi.Utilitaires;
using Noemi.Utilitaires.Log;

namespace Noemi.Metier
{
    /// <summary>
    /// Mirror axis to apply; none means no mirroring.
    /// </summary>
    public enum Mirror { none , X, Y, Z}

}
