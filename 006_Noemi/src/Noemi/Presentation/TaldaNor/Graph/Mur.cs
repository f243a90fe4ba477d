/*
 * Fills a wall rectangle, gray unless Brush is changed, shrunk inward by Dec on every side.
 */
using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
    public class Mur : IDrawable
    {
        private Brush _brush;
        private Rectangle _rectangle;
        private int _dec;

        public Brush Brush { get => _brush; set => _brush = value; }
        public Rectangle Rectangle { get => _rectangle; set => _rectangle = value; }
        public int Dec { get => _dec; set => _dec = value; }

        public Mur(Rectangle rect, int dec)
        {
            _dec = dec;
            _brush = Brushes.Gray;
            _rectangle = rect;
        }

        public Mur(int x, int y, int width, int height, int dec)
        {
            _dec = dec;
            _brush = Brushes.Gray;
            _rectangle = new Rectangle(x, y, width, height);
        }

        public void draw(Graphics graph)
        {
            // The inset is applied on each draw, so Rectangle keeps the outer bounds: (0, 0, 100,
            // 50) with Dec = 5 fills (5, 5, 90, 40).
            Rectangle newRect = new Rectangle(_rectangle.X + _dec, _rectangle.Y + _dec, _rectangle.Width - _dec * 2, _rectangle.Height - _dec * 2);
            graph.FillRectangle(_brush, newRect);
        }
    }
}
