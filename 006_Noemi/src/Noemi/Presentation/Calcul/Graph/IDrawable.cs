/*
 * Contract for calculation graph items that paint themselves onto a Graphics surface.
 */
using System.Drawing;

namespace Noemi.Presentation.Calcul.Graph
{
    interface IDrawable
    {
        void draw(Graphics graph);
    }
}
