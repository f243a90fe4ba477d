/*
 * Contract for facade graph items that paint themselves onto a Graphics surface.
 */
using System.Drawing;
using Noemi.Activation;


namespace Noemi.Presentation.Facadier.Graph
{
    interface IDrawable
    {
        void draw(Graphics graph);
    }
}
