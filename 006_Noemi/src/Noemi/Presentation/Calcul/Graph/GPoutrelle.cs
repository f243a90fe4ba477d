/*
 * Filled rectangle drawn rotated by angle degrees around (centerX, centerY), then outlined in
 * black. draw builds the rotation as translate, rotate, translate back on the Graphics transform,
 * paints, and then resets the transform. With the first constructor the angle and centre stay 0,
 * so nothing rotates. The second constructor rotates about the origin.
 */
using System;
using System.Drawing;
using System.Linq;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul.Graph
{
    class GPoutrelle : IGraphControl
    {
        /// <summary>
        /// Degrees, as RotateTransform expects. This field and the centre fields stay 0 when a
        /// constructor leaves them unset.
        /// </summary>
        float angle;
        float centerX;
        float centerY;
        private System.Drawing.Brush _pen;
        private System.Drawing.Rectangle _rectangle;

        public System.Drawing.Brush Pen
        {
            get { return _pen; }
            set { _pen = value; }
        }
        public System.Drawing.Rectangle Rectangle
        {
            get { return _rectangle; }
            set { _rectangle = value; }
        }

        public GPoutrelle(System.Drawing.Rectangle rect, System.Drawing.Brush pen)
        {
            _pen = pen;
            _rectangle = rect;
        }
        public GPoutrelle(int x, int y, int width, int height, System.Drawing.Brush pen, float _angle)
        {
            _pen = pen;
            _rectangle = new System.Drawing.Rectangle(x, y, width, height);
            angle = _angle;
        }
        public GPoutrelle(int x, int y, int width, int height, System.Drawing.Brush pen, float _angle, float _centerX, float _centerY)
        {
            _pen = pen;
            _rectangle = new System.Drawing.Rectangle(x, y, width, height);
            angle = _angle;
            centerX = _centerX;
            centerY = _centerY;
        }

        public void draw(System.Drawing.Graphics graph)
        {
            // The three calls together rotate about (centerX, centerY). For example, with centre
            // (50, 20) and angle 90, the corner (60, 20) is drawn at (50, 30).
            graph.TranslateTransform(centerX, centerY);
            graph.RotateTransform(angle);
            graph.TranslateTransform(-centerX, -centerY);

            graph.FillRectangle(_pen, _rectangle.X, _rectangle.Y, _rectangle.Width, _rectangle.Height);
            graph.DrawRectangle(new System.Drawing.Pen(System.Drawing.Brushes.Black), _rectangle.X, _rectangle.Y, _rectangle.Width, _rectangle.Height);
            // Clears the whole transform, including any the caller set before draw, so later
            // drawing is neither rotated nor translated.
            graph.ResetTransform();
        }

        public bool isClick(int x, int y)
        {
            // Tests the axis-aligned rectangle without the rotation, so for a non-zero angle the
            // clickable area is not the drawn shape.
            return _rectangle.Contains(x, y);
        }
    }
}
