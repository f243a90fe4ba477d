using Noemi.Activation;
using Noemi.Utilitaires;
using Noemi.Utilitaires.Log;

namespace Noemi.Metier
{
    /// <summary>
    /// Les types de pied
    /// </summary>
    public enum PiedType { verin, baseFix, galet }
}
