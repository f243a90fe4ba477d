/*
 * Contract for tower graph items that paint themselves onto a Graphics surface.
 */
using System.Drawing;
using Noemi.Activation;
using Noemi.Metier.TaldaNor;

namespace Noemi.Presentation.TaldaNor.Graph
{
    interface IDrawable
    {
        void draw(Graphics graph);
    }
}
