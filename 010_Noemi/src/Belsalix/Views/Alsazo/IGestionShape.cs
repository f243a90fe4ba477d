using System.Collections.Generic;

namespace Belsalix.Views.Alsazo
{
    /// <summary>
    /// Interface pour les classes possedant des shapes avec la possiblité de les récupérer.
    /// </summary>
    public interface IGestionShape
    {
        /// <summary>
        /// Returns the WPF shapes the implementing view holds, so callers can read or redraw them.
        /// </summary>
        List<System.Windows.Shapes.Shape> retourListeShape();
    }
}
