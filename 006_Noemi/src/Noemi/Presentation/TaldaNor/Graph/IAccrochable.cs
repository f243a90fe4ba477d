using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
    /// <summary>
    /// An element hung on one side of a mesh (frame, diagonal brace, guard-rail, console), drawn
    /// with the mesh.
    /// </summary>
    interface IAccrochable
    {
        /// <summary>
        /// Paints this element with the given graphics object.
        /// </summary>
        void draw(Graphics graph);
    }
}
