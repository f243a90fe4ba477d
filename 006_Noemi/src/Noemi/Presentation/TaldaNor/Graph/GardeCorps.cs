/*
 * Draws a railing segment with both ends pulled in and closed by 80-degree arcs, and optionally a
 * parallel offset line that ends in a filled triangle. The constructor applies the console styling
 * through setConsole before initPointsMoise computes the geometry, because the triangle's position
 * depends on _pen1.Width at that moment. Later calls to setMD or the pen setters change colours
 * and widths but leave the stored points as they are. draw paints the line and the arcs, and adds
 * the offset line and triangle only while _isDiago is true.
 */
using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
    class GardeCorps : IAccrochable
    {
        private Pen _pen1;
        private Pen _pen2;
        private Brush _brush2;
        private bool _isDiago;
        private int _dec;
        private PointF _p1;
        private PointF _p2;
        private float _sweepAngle;
        private RectangleF _rArc1;
        private float _startAngle1;
        private RectangleF _rArc2;
        private float _startAngle2;
        private PointF _pDiago1;
        private PointF _pDiago2;
        private PointF[] _pDiago;
        public Pen Pen1 { get => _pen1; set => _pen1 = value; }
        public Pen Pen2 { get => _pen2; set => _pen2 = value; }
        public Brush Brush2 { get => _brush2; set => _brush2 = value; }
        public bool IsDiago { get => _isDiago; set => _isDiago = value; }

        public GardeCorps(float x1, float y1, float x2, float y2, int dec, Side side, bool isRevers, bool isInt)
        {
            _pen1 = PENS.pMaille;
            _pen2 = PENS.pMaille;
            _sweepAngle = 80f;
            _dec = dec;
            setConsole();

            initPointsMoise(x1, y1, x2, y2, side, isRevers, isInt);
        }

        /// <summary>
        /// true switches to the pMD pens and a red triangle and forces the offset line on. false
        /// restores the pMaille pens and a black brush but leaves _isDiago as it was, so after
        /// construction the offset line stays visible unless IsDiago is set to false.
        /// </summary>
        public void setMD(bool isMD)
        {         
            if (isMD)
            {
                _isDiago = true;
                _pen1 = PENS.pMD;
                _pen2 = PENS.pMD;
                _brush2 = Brushes.Red;
            }
            else
            {
                _pen1 = PENS.pMaille;
                _pen2 = PENS.pMaille;
                _brush2 = Brushes.Black;
            }
        }

        public void setConsole()
        {
            _isDiago = true;
            _pen1 = PENS.pConsole;
            _pen2 = PENS.pConsole;
            _brush2 = Brushes.ForestGreen;
        }

        /// <summary>
        /// Both ends are shortened by 0.75 × dec and each end carries an arc around its own corner.
        /// For Top and Bottom the arcs are centred on the 0° and 180° directions around (x1, y1)
        /// and (x2, y2); for Left and Right they are centred on 90° and 270°. Here the Side only
        /// decides horizontal versus vertical; the four blocks below decide where the offset line
        /// goes.
        /// </summary>
        private void initPointsMoise(float x1, float y1, float x2, float y2, Side side, bool isRevers, bool isInt)
        {
            float dec2 = ((float)_dec) * 0.75f;
            if (side == Side.Top || side == Side.Bottom)
            {
                _p1 = new PointF(x1 + dec2, y1);
                _p2 = new PointF(x2 - dec2, y2);
                _rArc1 = new RectangleF(x1 - dec2, y1 - dec2, 2 * dec2, 2 * dec2);
                _startAngle1 = 320f;
                _rArc2 = new RectangleF(x2 - dec2, y2 - dec2, 2 * dec2, 2 * dec2);
                _startAngle2 = 140f;
            }
            else if (side == Side.Left || side == Side.Right)
            {
                _p1 = new PointF(x1, y1 + dec2);
                _p2 = new PointF(x2, y2 - dec2);
                _rArc1 = new RectangleF(x1 - dec2, y1 - dec2, 2 * dec2, 2 * dec2);
                _startAngle1 = 50f;
                _rArc2 = new RectangleF(x2 - dec2, y2 - dec2, 2 * dec2, 2 * dec2);
                _startAngle2 = 230f;
            }

            _pDiago = new PointF[3];
            // _dec / 2 is integer division before the float conversion, as are the other _dec / 2
            // offsets below, so an odd dec rounds down: dec = 7 gives 3.
            float dec5 = _dec / 2;

            //phase de calcul des points de la diago
            if (side == Side.Top)
            {
                // The offset line runs half a dec outside the top edge, or inside it when isInt is
                // set. y2b shifts half the pen width back toward the main line, so the triangle's
                // flat side meets the stroke edge nearest it; dec gives the direction in which the
                // triangle grows. Example, with dec = 10, pen width 2, x1 = 0, x2 = 200, y1 = 0
                // and no reversal: the line goes from (10, −5) to (180, −5) and the triangle is
                // (180, −4), (180, −9), (190, −4).
                float y = y1 - _dec / 2;
                float y2b = y + _pen1.Width / 2;
                float dec = -dec5;
                if (isInt)
                {
                    y = y1 + _dec / 2;
                    y2b = y - _pen1.Width / 2;
                    dec = dec5;
                }
                // For Top and Bottom, isRevers moves the triangle to the x1 end; for Left and
                // Right it moves it to the y2 end. The offset line stops at the triangle's base,
                // two dec from that corner, and stops one dec from the opposite corner. The tip
                // sits one dec from its corner.
                if (isRevers)
                {
                    _pDiago1 = new PointF(x1 + 2 * _dec, y);
                    _pDiago2 = new PointF(x2 - _dec, y);
                    _pDiago[0] = new PointF(x1 + 2 * _dec, y2b);
                    _pDiago[1] = new PointF(x1 + 2 * _dec, y2b + dec);
                    _pDiago[2] = new PointF(x1 + _dec, y2b);
                }
                else
                {
                    _pDiago1 = new PointF(x1 + _dec, y);
                    _pDiago2 = new PointF(x2 - 2 * _dec, y);
                    _pDiago[0] = new PointF(x2 - 2 * _dec, y2b);
                    _pDiago[1] = new PointF(x2 - 2 * _dec, y2b + dec);
                    _pDiago[2] = new PointF(x2 - _dec, y2b);
                }
            }
            // The same construction turned vertical: the line sits half a dec left of x1, or right
            // of it when isInt is set, and the triangle points along y. Bottom and Right below
            // mirror Top and Left, with "outside" meaning below y2 and right of x2.
            if (side == Side.Left)
            {
                float x = x1 - _dec / 2;
                float x2b = x + _pen1.Width / 2;
                float dec = -dec5;
                if (isInt)
                {
                    x = x1 + _dec / 2;
                    x2b = x - _pen1.Width / 2;
                    dec = dec5;
                }
                if (isRevers)
                {
                    _pDiago1 = new PointF(x, y1 + _dec);
                    _pDiago2 = new PointF(x, y2 - 2 * _dec);
                    _pDiago[0] = new PointF(x2b, y2 - 2 * _dec);
                    _pDiago[1] = new PointF(x2b + dec, y2 - 2 * _dec);
                    _pDiago[2] = new PointF(x2b, y2 - _dec);
                }
                else
                {
                    _pDiago1 = new PointF(x, y1 + 2 * _dec);
                    _pDiago2 = new PointF(x, y2 - _dec);
                    _pDiago[0] = new PointF(x2b, y1 + 2 * _dec);
                    _pDiago[1] = new PointF(x2b + dec, y1 + 2 * _dec);
                    _pDiago[2] = new PointF(x2b, y1 + _dec);
                }
            }
            if (side == Side.Bottom)
            {
                float y = y2 + _dec / 2;
                float y2b = y - _pen1.Width / 2;
                float dec = dec5;
                if (isInt)
                {
                    y = y2 - _dec / 2;
                    y2b = y + _pen1.Width / 2;
                    dec = -dec5;
                }
                if (isRevers)
                {
                    _pDiago1 = new PointF(x1 + 2 * _dec, y);
                    _pDiago2 = new PointF(x2 - _dec, y);
                    _pDiago[0] = new PointF(x1 + 2 * _dec, y2b);
                    _pDiago[1] = new PointF(x1 + 2 * _dec, y2b + dec);
                    _pDiago[2] = new PointF(x1 + _dec, y2b);
                }
                else
                {
                    _pDiago1 = new PointF(x1 + _dec, y);
                    _pDiago2 = new PointF(x2 - 2 * _dec, y);
                    _pDiago[0] = new PointF(x2 - 2 * _dec, y2b);
                    _pDiago[1] = new PointF(x2 - 2 * _dec, y2b + dec);
                    _pDiago[2] = new PointF(x2 - _dec, y2b);
                }
            }
            if (side == Side.Right)
            {
                float x = x2 + _dec / 2;
                float x2b = x - _pen1.Width / 2;
                float dec = dec5;
                if (isInt)
                {
                    x = x2 - _dec / 2;
                    x2b = x + _pen1.Width / 2;
                    dec = -dec5;
                }
                if (isRevers)
                {
                    _pDiago1 = new PointF(x, y1 + _dec);
                    _pDiago2 = new PointF(x, y2 - 2 * _dec);
                    _pDiago[0] = new PointF(x2b, y2 - 2 * _dec);
                    _pDiago[1] = new PointF(x2b + dec, y2 - 2 * _dec);
                    _pDiago[2] = new PointF(x2b, y2 - _dec);
                }
                else
                {
                    _pDiago1 = new PointF(x, y1 + 2 * _dec);
                    _pDiago2 = new PointF(x, y2 - _dec);
                    _pDiago[0] = new PointF(x2b, y1 + 2 * _dec);
                    _pDiago[1] = new PointF(x2b + dec, y1 + 2 * _dec);
                    _pDiago[2] = new PointF(x2b, y1 + _dec);
                }
            }
        }

        public void draw(Graphics graph)
        {
            //trace des lignes
            graph.DrawLine(_pen1, _p1, _p2);
            graph.DrawArc(_pen2, _rArc1, _startAngle1, _sweepAngle);
            graph.DrawArc(_pen2, _rArc2, _startAngle2, _sweepAngle);

            //dessin des diago
            if (_isDiago)
            {
                graph.DrawLine(_pen1, _pDiago1, _pDiago2);
                graph.FillPolygon(_brush2, _pDiago);
            }
        }
    }
}
