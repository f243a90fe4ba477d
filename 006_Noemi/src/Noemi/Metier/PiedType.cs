using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    /// <summary>
    /// Les types de pied
    /// </summary>
    public enum PiedType { verin, baseFix, galet }
}
