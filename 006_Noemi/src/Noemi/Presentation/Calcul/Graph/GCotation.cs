/*
 * Draws a dimension inside its rectangle: a main line through the middle, a tick across each end
 * and the text beside the line. Horizontal mode measures along the width and vertical mode along
 * the height. It never reports a click.
 */
using System.Drawing;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    /// <summary>
    /// A dimension: a line with end ticks along the width (or along the height when vertical) of
    /// its rectangle, and its text in the middle.
    /// </summary>
    class GCotation : IGraphControl
    {
        private Pen _pen;
        private Rectangle _rectangle;
        private string _text;
        private bool _vertical;

        public GCotation(int x, int y, int width, int height, Pen pen, string text, bool vertical)
        {
            _pen = pen;
            _rectangle = new Rectangle(x, y, width, height);
            _text = text;
            _vertical = vertical;
        }

        public void draw(Graphics graph)
        {
            // The 7-point font is created and disposed on every draw, and it is measured first so
            // the text can be placed from its size.
            using (Font font = new Font(FontFamily.GenericSansSerif, 7f))
            {
                SizeF size = graph.MeasureString(_text, font);
                if (_vertical)
                {
                    // The vertical line runs through the rectangle's horizontal centre, and its
                    // ticks span the full width at the top and bottom. The text sits 2 pixels left
                    // of the line, centred on the height.
                    int x = _rectangle.X + _rectangle.Width / 2;
                    graph.DrawLine(_pen, x, _rectangle.Top, x, _rectangle.Bottom);
                    graph.DrawLine(_pen, _rectangle.Left, _rectangle.Top, _rectangle.Right, _rectangle.Top);
                    graph.DrawLine(_pen, _rectangle.Left, _rectangle.Bottom, _rectangle.Right, _rectangle.Bottom);
                    graph.DrawString(_text, font, Brushes.Black, x - size.Width - 2, _rectangle.Y + (_rectangle.Height - size.Height) / 2);
                }
                else
                {
                    // The line runs through mid-height, and its ticks span the full height at the
                    // left and right edges. For a rectangle at (0,0) sized 100×10 with text 20
                    // wide, the line is at y 5 and the text starts at x 40, 1 pixel above the
                    // line.
                    int y = _rectangle.Y + _rectangle.Height / 2;
                    graph.DrawLine(_pen, _rectangle.Left, y, _rectangle.Right, y);
                    graph.DrawLine(_pen, _rectangle.Left, _rectangle.Top, _rectangle.Left, _rectangle.Bottom);
                    graph.DrawLine(_pen, _rectangle.Right, _rectangle.Top, _rectangle.Right, _rectangle.Bottom);
                    graph.DrawString(_text, font, Brushes.Black, _rectangle.X + (_rectangle.Width - size.Width) / 2, y - size.Height - 1);
                }
            }
        }

        public bool isClick(int x, int y)
        {
            // A dimension never reports a hit, whatever point is tested.
            return false;
        }
    }
}
