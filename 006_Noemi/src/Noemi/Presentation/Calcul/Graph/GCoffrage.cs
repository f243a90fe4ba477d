/*
 * Draws a formwork rectangle with the given pen, and for each side flagged as a wall adds a
 * hatched strip 8 pixels thick just outside that side. Clicks are tested against the rectangle
 * alone, so the strips never count as a hit.
 */
using System.Drawing;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    /// <summary>
    /// Outline of the slab formwork; a side that runs along a wall is drawn hatched on its outer
    /// side.
    /// </summary>
    class GCoffrage : IGraphControl
    {
        private Pen _pen;
        private Rectangle _rectangle;

        public bool IsMurTop { get; set; }
        public bool IsMurBottom { get; set; }
        public bool IsMurLeft { get; set; }
        public bool IsMurRight { get; set; }

        public GCoffrage(int x, int y, int width, int height, Pen pen)
        {
            _pen = pen;
            _rectangle = new Rectangle(x, y, width, height);
        }

        public void draw(Graphics graph)
        {
            graph.DrawRectangle(_pen, _rectangle);
            // Thickness in pixels of a wall strip. For a rectangle at (10,20) sized 100×50, the
            // top strip spans y 12 to 20 and the bottom strip spans y 70 to 78.
            int e = 8;
            // The hatch brush is created and disposed on each draw. The pen comes from the caller
            // and is not disposed here.
            using (Brush mur = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, Color.DimGray, Color.Transparent))
            {
                if (IsMurTop)
                    graph.FillRectangle(mur, _rectangle.X, _rectangle.Y - e, _rectangle.Width, e);
                if (IsMurBottom)
                    graph.FillRectangle(mur, _rectangle.X, _rectangle.Bottom, _rectangle.Width, e);
                if (IsMurLeft)
                    graph.FillRectangle(mur, _rectangle.X - e, _rectangle.Y, e, _rectangle.Height);
                if (IsMurRight)
                    graph.FillRectangle(mur, _rectangle.Right, _rectangle.Y, e, _rectangle.Height);
            }
        }

        public bool isClick(int x, int y)
        {
            // Rectangle.Contains counts the left and top edges but not the right and bottom ones.
            return _rectangle.Contains(x, y);
        }
    }
}
