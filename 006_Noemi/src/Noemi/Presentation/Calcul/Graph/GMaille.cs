/*
 * Drawable rectangle for a graph surface. draw outlines the rectangle with the pen and fills a
 * 10-pixel dot with the brush, centred on each of the four corners. isClick hit-tests a point
 * against the rectangle. The two constructors differ only in taking a Rectangle or its four
 * coordinates.
 */
using System;
using System.Linq;
using System.Drawing;

using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    public class GMaille : IGraphControl
    {
        private System.Drawing.Pen _pen;
        private System.Drawing.Brush _brush;
        private System.Drawing.Rectangle _rectangle;

        public System.Drawing.Pen Pen
        {
            get { return _pen; }
            set { _pen = value; }
        }
        public System.Drawing.Brush Brush
        {
            get { return _brush; }
            set { _brush = value; }
        }
        public System.Drawing.Rectangle Rectangle
        {
            get { return _rectangle; }
            set { _rectangle = value; }
        }

        public GMaille(System.Drawing.Rectangle rect, System.Drawing.Pen pen, System.Drawing.Brush brush)
        {
            _pen = pen;
            _brush = brush;
            _rectangle = rect;
        }
        public GMaille(int x, int y, int width, int height, System.Drawing.Pen pen, System.Drawing.Brush brush)
        {
            _pen = pen;
            _brush = brush;
            _rectangle = new System.Drawing.Rectangle(x, y, width, height);
        }

        public void draw(System.Drawing.Graphics graph)
        {
            graph.DrawRectangle(_pen, _rectangle.X, _rectangle.Y, _rectangle.Width, _rectangle.Height);
            int _h = 10;
            int _w = 10;
            // Half the dot size, 5, is subtracted so each 10×10 ellipse is centred on its corner.
            // For a rectangle at (100, 50), the top-left dot spans x 95–105 and y 45–55.
            int _a = _h / 2;
            int _b = _w / 2;
            graph.FillEllipse(_brush, _rectangle.X - _a, _rectangle.Y - _b, _h, _w);
            graph.FillEllipse(_brush, _rectangle.X + _rectangle.Width - _a, _rectangle.Y - _b, _h, _w);
            graph.FillEllipse(_brush, _rectangle.X - _a, _rectangle.Y + _rectangle.Height - _b, _h, _w);
            graph.FillEllipse(_brush, _rectangle.X + _rectangle.Width - _a, _rectangle.Y + _rectangle.Height - _b, _h, _w);
        }

        public bool isClick(int x, int y)
        {
            // Only the rectangle is tested, so the parts of the corner dots outside it do not
            // register. Rectangle.Contains includes the left and top edges but not the right and
            // bottom edges.
            return _rectangle.Contains(x, y);
        }
    }
}
