/*
 * Contract for 2D elements that return their WPF shapes for drawing.
 */
using System.Collections.Generic;

namespace Noemi.Views.Alsazo
{
    interface IGestionShape
    {
        public List<System.Windows.Shapes.Shape> retourListeShape();
    }
}
