using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// Position d'une diagonale système
    /// </summary>
    public enum DiagPos { Left, Top, Right, Bottom };
}
