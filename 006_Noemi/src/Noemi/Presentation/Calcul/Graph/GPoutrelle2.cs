using System.Drawing;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    /// <summary>
    /// A beam drawn as an outlined rectangle; the pen's colour carries its state (checked,
    /// most loaded, out of range).
    /// </summary>
    class GPoutrelle2 : IGraphControl
    {
        private Pen _pen;
        private Rectangle _rectangle;

        public Pen Pen
        {
            get { return _pen; }
            set { _pen = value; }
        }

        public Rectangle Rectangle
        {
            get { return _rectangle; }
            set { _rectangle = value; }
        }

        public GPoutrelle2(int x, int y, int width, int height, Pen pen)
        {
            _pen = pen;
            _rectangle = new Rectangle(x, y, width, height);
        }

        public void draw(Graphics graph)
        {
            graph.DrawRectangle(_pen, _rectangle);
        }

        public bool isClick(int x, int y)
        {
            return _rectangle.Contains(x, y);
        }
    }
}
