/*
 * Fills its rectangle with a light gray upward-diagonal hatch over a transparent background, then
 * outlines it with the pen given at construction; isClick returns false for any point.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    /// <summary>
    /// The precast slab laid on the formwork: its area, lightly hatched, inside the formwork
    /// outline.
    /// </summary>
    class GPRE : IGraphControl
    {
        private Pen _pen;
        private Rectangle _rectangle;

        public GPRE(int x, int y, int width, int height, Pen pen)
        {
            _pen = pen;
            _rectangle = new Rectangle(x, y, width, height);
        }

        public void draw(Graphics graph)
        {
            using (Brush b = new HatchBrush(HatchStyle.LightUpwardDiagonal, Color.LightGray, Color.Transparent))
            {
                graph.FillRectangle(b, _rectangle);
            }
            // The outline is drawn after the fill so that the hatch does not cover the border.
            graph.DrawRectangle(_pen, _rectangle);
        }

        public bool isClick(int x, int y)
        {
            return false;
        }
    }
}
