/*
 * A clickable text label: it keeps a rectangle, a brush, a string and an Arial font of the given
 * em size. draw writes the string near the rectangle's centre, and isClick hit-tests a point
 * against the same rectangle.
 */
using System;
using System.Linq;
using System.Drawing;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Facadier
{
    public class GText : IGraphControl
    {
        Font font;
        string val;
        Brush _brush;
        Rectangle _rectangle;
        public Brush Brush { get => _brush; set => _brush = value; }
        public System.Drawing.Rectangle Rectangle{ get => _rectangle; set => _rectangle = value; }

		public GText(Rectangle rect, Brush brush, string val, float emSize)
		{
			this._brush = brush;
			this._rectangle = rect;
			this.val = val;
			this.font = new Font("Arial", emSize);
		}

		public GText(int x, int y, int width, int height, Brush brush, string val, float emSize)
        {
			this._brush = brush;
			this._rectangle = new Rectangle(x, y, width, height);
			this.val = val;
			this.font = new Font("Arial", emSize);
        }

		public void draw(Graphics graph)
        {
			// The start point is the rectangle centre moved back by half the font size on both
			// axes. For rect (0, 0, 100, 40) and size 10 it is (45, 15). The string's real width
			// is not measured.
			graph.DrawString(this.val, this.font, this._brush, _rectangle.X - (font.Size / 2) + _rectangle.Width / 2 , _rectangle.Y - (font.Size / 2) + _rectangle.Height / 2 );
		}

		public bool isClick(int x, int y)
		{
			return _rectangle.Contains(x, y);
		}
    }
}
