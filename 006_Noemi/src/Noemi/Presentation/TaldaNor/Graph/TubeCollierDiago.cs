/*
 * Draws a sloped tube segment with a parallel link line ending in a black triangle. The
 * constructor fixes both pens, then initPointsTubeCollier computes every point from a unit vector
 * along the tube and its perpendicular. draw paints those stored points.
 */
using System.Drawing;

namespace Noemi.Presentation.TaldaNor.Graph
{
    public class TubeCollierDiago : IAccrochable
    {
        Pen _pen1;
        Pen _pen2;

        public Pen Pen1 { get => _pen1; set => _pen1 = value; }
        public Pen Pen2 { get => _pen2; set => _pen2 = value; }

        PointF _p1;
        PointF _p2;

        PointF _pDiago1;
        PointF _pDiago2;
        PointF[] _pDiago;

        Side side;
        int _dec;
        decimal ratio;

        public TubeCollierDiago(float x1, float y1, float x2, float y2, int decalageY, int dec, Side _side, bool isRevers, decimal _ratio)
        {
            _pen1 = PENS.pTubeCollier;
            _pen2 = PENS.pLiaison1;

            _dec = dec;
            side = _side;
            ratio = _ratio;

            initPointsTubeCollier(x1, y1, x2, y2, decalageY, _side, isRevers, false);
        }

        private void initPointsTubeCollier(float startPt_x, float startPt_y, float costPt_x, float costPt_y, int decalage_y, Side _side, bool isRevers, bool isInt)
        {
            float vec_x = costPt_x - startPt_x;
            // The rise is decalage_y divided by ratio, since the startPt_y terms cancel. The end's
            // Y is likewise rebuilt as startPt_y + decalage_y / ratio rather than taken from
            // costPt_y. A ratio of zero makes the decimal division throw DivideByZeroException.
            float vec_y = startPt_y + (float)((decimal)decalage_y / ratio) - startPt_y;
            // If both components are zero, the length is zero and the unit components become NaN.
            float vecNorme = (float)System.Math.Sqrt(vec_x * vec_x + vec_y * vec_y);
            float vec_x_norm = vec_x / vecNorme;
            float vec_y_norm = vec_y / vecNorme;

            float dec2 = _dec * 0.75f;
            float dec3 = dec2;
            float dec4 = dec2 / 2;
            float startPt_yl = startPt_y + (float)((decimal)decalage_y / ratio);

            // Both ends are pulled in by 0.75 × dec along the tube. Example: start (0, 0),
            // costPt_x = 40, decalage_y = 30, ratio = 1 and dec = 10 give the unit vector (0.8,
            // 0.6), p1 = (6, 4.5) and p2 = (34, 25.5).
            _p1 = new PointF(startPt_x + dec3 * vec_x_norm, startPt_y + dec3 * vec_y_norm);
            _p2 = new PointF(costPt_x - dec3 * vec_x_norm, startPt_yl - dec3 * vec_y_norm);

            _pDiago = new PointF[3];
            PointF p3T, to_pDiago, from_pDiago;
            PointF p1T, p2T;

            float ortho_x = -vec_y_norm;
            float ortho_y = vec_x_norm;

            // The link line is shifted half a dec straight up for Top, and straight down for every
            // other Side. The triangle's tip p3T has p2's X; its Y is on the link line, moved half
            // the pen width toward the tube.
            if (_side == Side.Top)
            {
                p1T = new PointF(_p1.X + dec4 * vec_x_norm, _p1.Y + dec4 * vec_y_norm - _dec / 2);
                p2T = new PointF(_p2.X - dec3 * vec_x_norm, _p2.Y - dec3 * vec_y_norm - _dec / 2);

                p3T = new PointF(p2T.X + dec2 * vec_x_norm, p2T.Y + dec2 * vec_y_norm + _pen1.Width / 2);
                to_pDiago = new PointF(p3T.X - _dec * vec_x_norm, p3T.Y - _dec * vec_y_norm);
                from_pDiago = new PointF(to_pDiago.X - _dec / 2 * ortho_x, to_pDiago.Y - _dec / 2 * ortho_y);
            }
            else
            {
                p1T = new PointF(_p1.X + dec4 * vec_x_norm, _p1.Y + dec4 * vec_y_norm + _dec / 2);
                p2T = new PointF(_p2.X - dec3 * vec_x_norm, _p2.Y - dec3 * vec_y_norm + _dec / 2);

                p3T = new PointF(p2T.X + dec2 * vec_x_norm, p2T.Y + dec2 * vec_y_norm - _pen1.Width / 2);
                to_pDiago = new PointF(p3T.X - _dec * vec_x_norm, p3T.Y - _dec * vec_y_norm);
                from_pDiago = new PointF(to_pDiago.X + _dec / 2 * ortho_x, to_pDiago.Y + _dec / 2 * ortho_y);
            }

            _pDiago1 = p1T;
            _pDiago2 = p2T;
            _pDiago[0] = p3T;
            _pDiago[1] = to_pDiago;
            _pDiago[2] = from_pDiago;
        }

        public void draw(Graphics graph)
        {
            graph.DrawLine(_pen1, _p1, _p2);
            graph.DrawLine(_pen2, _pDiago1, _pDiago2);
            graph.FillPolygon(Brushes.Black, _pDiago);
        }
    }
}
