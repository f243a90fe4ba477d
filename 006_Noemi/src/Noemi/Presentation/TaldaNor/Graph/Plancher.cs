/*
 * Draws one floor piece in plan view as a four-point polyline inside its rectangle, laid out
 * across or down it depending on PWidth, and overlays a warning image when the piece is flagged in
 * error. The constructors set the pen and rectangle, and setAcces may swap the pen before draw
 * runs through IDrawable. The display ratio only scales the warning image.
 */
#region Utilisation
using System.Drawing;
using System.Drawing.Drawing2D;
#endregion

namespace Noemi.Presentation.TaldaNor.Graph
{
    /// <summary>
    /// Classe metier representant un Plancher (vue en Plan) : surface de platelage
    /// </summary>
    internal class Plancher : IDrawable
    {
        /// <summary>
        /// Divisor for the warning image: the 50-unit icon becomes 50 / ratio pixels, so a larger
        /// ratio draws a smaller icon.
        /// </summary>
        decimal ratio;



        #region Attributs

        private Pen _pen;
        private Pen _penErreur;
        private Rectangle _rectangle;
        private bool _isErreurPlancher;
        /// <summary>
        /// Chooses the layout in draw: true gives a vertical stroke centred on the rectangle's
        /// width, false a horizontal stroke centred on its height.
        /// </summary>
        private bool _pWidth;

        #endregion


        #region Getters / Setters

        public Pen Pen
        {
            get { return _pen; }
            set { _pen = value; }
        }

        public Pen PenErreur
        {
            get { return _penErreur; }
            set { _penErreur = value; }
        }

        public Rectangle Rectangle
        {
            get { return _rectangle; }
            set { _rectangle = value; }
        }

        public bool isErreurPlancher
        {
            get { return _isErreurPlancher; }
            set { _isErreurPlancher = value; }
        }

        public bool PWidth
        {
            get { return _pWidth; }
            set { _pWidth = value; }
        }

        #endregion

        /// <summary>
        /// Constructeur avec paramètres (Plancher Rectangulaire)
        /// </summary>
        /// <param name="rect">Rectangle du plancher</param>
        /// <param name="isErreurPlancher">Indique si le plancher est en erreur</param>
        /// <param name="_ratio">Ratio d'affichage</param>
        public Plancher(Rectangle rect,bool isErreurPlancher,decimal _ratio)
        {
            _pen = PENS.pAcces;
            _penErreur = PENS.Erreur;
            _rectangle = rect;
            _isErreurPlancher = isErreurPlancher;
            ratio = _ratio;
        }

        /// <summary>
        /// Constructeur avec paramètres (Plancher Unitaire)
        /// </summary>
        /// <param name="x">Position X du plancher</param>
        /// <param name="y">Position Y du plancher</param>
        /// <param name="width">Largeur du plancher</param>
        /// <param name="height">Longueur du plancher</param>
        /// <param name="penWidth">Epaisseur du plancher</param>
        public Plancher(int x, int y, int width, int height, float penWidth)
        {
            _pen = PENS.pAcces;
            _rectangle = new Rectangle(x, y, width, height);
        }

        /// <summary>
        /// Changer de PEN selon le type voulu
        /// </summary>
        /// <param name="isAcces">true = pen d'accès, false = pen de plancher</param>
        public void setAcces(bool isAcces)
        {
            // Both constructors start on PENS.pAcces, so calling this with false switches the
            // piece to the floor pen for the next draw.
            if (isAcces)
                _pen = PENS.pAcces;
            else
                _pen = PENS.pPlancher;
        }

        /// <summary>
        /// Effectue le draw().
        /// </summary>
        public void draw(Graphics graph)
        {
            Point[] points = new Point[4];

            // Vertical case, e.g. Left 0, Top 0, Width 40, Height 80: taille = 10, _top = 10, _bot
            // = 70, _x = 20, giving (30,20), (20,10), (20,70), (10,60), a line down the middle
            // with a short diagonal hook at each end.
            if (_pWidth)
            {
                int _top = _rectangle.Top + _rectangle.Height / 8;
                int _bot = _rectangle.Bottom - _rectangle.Height / 8;
                int _x = _rectangle.Left + _rectangle.Width / 2;
                int taille = _rectangle.Height / 8;

                points[0].X = _x + taille;
                points[0].Y = _top + taille;

                points[1].X = _x;
                points[1].Y = _top;

                points[2].X = _x;
                points[2].Y = _bot;

                points[3].X = _x - taille;
                points[3].Y = _bot - taille;
            }
            else
            {
                // Horizontal case, e.g. Left 0, Top 0, Width 80, Height 40: taille = 10, _left =
                // 10, _right = 70, _y = 20, giving (20,10), (10,20), (70,20), (60,30). Integer
                // division truncates, so a width under 8 gives taille 0 and a plain segment.
                int _left = _rectangle.Left + _rectangle.Width / 8;
                int _right = _rectangle.Right - _rectangle.Width / 8;
                int _y = _rectangle.Top + _rectangle.Height / 2;
                int taille = _rectangle.Width / 8;
                
                points[0].X = _left + taille;
                points[0].Y = _y - taille;
                
                points[1].X = _left;
                points[1].Y = _y;
                
                points[2].X = _right;
                points[2].Y = _y;
                
                points[3].X = _right - taille;
                points[3].Y = _y + taille;
            }
                        
            graph.DrawLines(this._pen, points);
            if (isErreurPlancher)
            {
                Rectangle r = new Rectangle();
                // Centres a 50 / ratio square on the rectangle's centre; e.g. X 0, Width 80, ratio
                // 2: 40 - 12.5 = 27.5, truncated to 27, with Width 25. The half-width is
                // integer-divided before the decimal conversion, and ratio must be non-zero or the
                // decimal division throws DivideByZeroException.
                r.X = (int)((decimal)(this.Rectangle.X + this.Rectangle.Width / 2) - 25 / ratio);
                r.Y = (int)((decimal)(this.Rectangle.Y + this.Rectangle.Height / 2) - 25 / ratio);
                r.Width = (int)(50 / ratio);
                r.Height = (int)(50 / ratio);
                graph.DrawImage(Noemi.Properties.Resources.warning, r);
            }
        }
    }
}
