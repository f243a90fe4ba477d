/*
 * Draws a shortened straight segment with an 80-degree arc at one end, plus an optional red
 * triangle on the segment. A constructor passes the raw end coordinates, the offset dec and a Side
 * to initPoints, which derives the segment and the arc. addEntree then places the triangle from
 * that segment. draw paints the segment and the arc, and paints the triangle only while isEntree
 * is true. addEntree has to run before the triangle is shown, because nothing else gives its
 * points a position.
 */
using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
    public class Cadre : IAccrochable
    {
        private Pen _pen;
        private PointF _p1;
        private PointF _p2;

        private PointF _entree1;
        private PointF _entree2;
        private PointF _entree3;

        private float _sweepAngle;

        private RectangleF _rArc;
        private float _startAngle;

        private int _dec;
        private bool _isEntree;

        public Pen Pen { get => _pen; set => _pen = value; }
        public bool isEntree { get => _isEntree; set => _isEntree = value; }

        public Cadre(float x1, float y1, float x2, float y2, int dec, Side side)
        {
            _pen = PENS.pMaille;
            _sweepAngle = 80f;
            _dec = dec;
            isEntree = _isEntree;

            initPoints(x1, y1, x2, y2, side);
        }
        public Cadre(float x1, float y1, float x2, float y2, int dec, Side side, Pen pen)
        {
            _pen = pen;
            _sweepAngle = 80f;
            _dec = dec;

            initPoints(x1, y1, x2, y2, side);
        }

        /// <summary>
        /// The end that carries the arc is pulled in by 0.75 × dec and the other end by 0.5 × dec.
        /// The arc's square is centred on the arc corner with radius 0.75 × dec. Each start angle
        /// makes the 80° sweep straddle the line's direction, so the middle of the arc lands on the
        /// line's end. Example, Top with dec = 8 and x1 = 0: p1 = (6, y1), and the arc runs from
        /// 320° to 40° around (0, y1), passing 0° exactly at p1. Any other Side leaves every point
        /// at its default.
        /// </summary>
        protected void initPoints(float x1, float y1, float x2, float y2, Side side)
        {
            float dec1 = ((float)_dec) * 0.5f;
            float dec2 = ((float)_dec) * 0.75f;

            switch (side)
            {
                case Side.Top:
                    _p1 = new PointF(x1 + dec2, y1);
                    _p2 = new PointF(x2 - dec1, y2);
                    _rArc = new RectangleF(x1 - dec2, y1 - dec2, 2 * dec2, 2 * dec2);
                    _startAngle = 320f;
                    break;
                case Side.Bottom:
                    _p1 = new PointF(x1 + dec1, y1);
                    _p2 = new PointF(x2 - dec2, y2);
                    _rArc = new RectangleF(x2 - dec2, y2 - dec2, 2 * dec2, 2 * dec2);
                    _startAngle = 140f;
                    break;
                case Side.Left:
                    _p1 = new PointF(x1, y1 + dec1);
                    _p2 = new PointF(x2, y2 - dec2);
                    _rArc = new RectangleF(x1 - dec2, y2 - dec2, 2 * dec2, 2 * dec2);
                    _startAngle = 230f;
                    break;
                case Side.Right:
                    _p1 = new PointF(x1, y1 + dec2);
                    _p2 = new PointF(x2, y2 - dec1);
                    _rArc = new RectangleF(x1 - dec2, y1 - dec2, 2 * dec2, 2 * dec2);
                    _startAngle = 50f;
                    break;
            }
        }

        /// <summary>
        /// Places the triangle about five sixths of the way along the segment, measured back from
        /// p2 for Top and Right and forward from p1 for Bottom and Left. Its base sits cote/20 on
        /// one side of the line and its tip cote/12 on the other. Example, Top with cote = 120: the
        /// base is at p2.X − 96 and p2.X − 104, 6 above the line, and the tip is at p2.X − 100, 10
        /// below it.
        /// </summary>
        public void addEntree(Side side)
        {
            float cote;
            switch (side)
            {
                case Side.Top:
                    cote = _p2.X - _p1.X;
                    _entree1 = new PointF(_p2.X - (cote / 6) * 4.8f, _p2.Y - cote / 20);
                    _entree2 = new PointF(_p2.X - (cote / 6) * 5.2f, _p2.Y - cote / 20);
                    _entree3 = new PointF(_p2.X - (cote / 6) * 5, _p2.Y + cote / 12);
                    break;
                case Side.Bottom:
                    cote = _p2.X - _p1.X;
                    _entree1 = new PointF(_p1.X + (cote / 6) * 4.8f, _p2.Y + cote / 20);
                    _entree2 = new PointF(_p1.X + (cote / 6) * 5.2f, _p2.Y + cote / 20);
                    _entree3 = new PointF(_p1.X + (cote / 6) * 5, _p2.Y - cote / 12);
                    break;
                case Side.Left:
                    cote = _p2.Y - _p1.Y;
                    _entree1 = new PointF(_p1.X - cote / 20, _p1.Y + (cote / 6) * 4.8f);
                    _entree2 = new PointF(_p2.X - cote / 20, _p1.Y + (cote / 6) * 5.2f);
                    _entree3 = new PointF(_p1.X + cote / 12, _p1.Y + (cote / 6) * 5);
                    break;
                case Side.Right:
                    cote = _p2.Y - _p1.Y;
                    _entree1 = new PointF(_p1.X + cote / 20, _p2.Y - (cote / 6) * 4.8f);
                    _entree2 = new PointF(_p2.X + cote / 20, _p2.Y - (cote / 6) * 5.2f);
                    _entree3 = new PointF(_p1.X - cote / 12, _p2.Y - (cote / 6) * 5);
                    break;
                default:
                    break;
            }
        }

        public void draw(Graphics graph)
        {
            graph.DrawLine(_pen, _p1, _p2);
            graph.DrawArc(_pen, _rArc, _startAngle, _sweepAngle);

            if (isEntree)
            {
                PointF[] entree = { _entree1, _entree2, _entree3 };
                graph.FillPolygon(Brushes.Red, entree);
            }
        }
    }
}
