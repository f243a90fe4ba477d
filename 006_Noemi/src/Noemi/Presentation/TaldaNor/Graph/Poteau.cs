#region Utilisation
using System.Drawing;
using System.Drawing.Drawing2D;
#endregion

namespace Noemi.Presentation.TaldaNor.Graph
{
    /// <summary>
    /// Classe metier representant un Poteau (vue de devant) : plancher renforcé
    /// </summary>
    internal class Poteau : IDrawable
    {
        #region Attributs

        private Pen _pen;
        private Brush _brush;
        private RectangleF _rectangle,_rArc;
        private bool _isPoteauSimple;
        #endregion


        #region Getters / Setters

        public Pen Pen
        {
            get { return _pen; }
            set { _pen = value; }
        }

        public Brush Brush
        {
            get { return _brush; }
            set { _brush = value; }
        }

        public RectangleF Rectangle
        {
            get { return _rectangle; }
            set { _rectangle = value; }
        }

        public bool IsPoteauSimple
        {
            get { return _isPoteauSimple; }
            set { _isPoteauSimple = value; }
        }
        #endregion

        /// <summary>
        /// Constructeur avec paramètres
        /// </summary>
        /// <param name="rect">Rectangle du poteau</param>
        /// <param name="pen">Pen du poteau</param>
        public Poteau(RectangleF rect,Pen pen)
        {
            _pen = pen;
            _brush = Brushes.Red;
            _rectangle = rect;
            // The arc box is centred and 0.4375 of the post size: 0.28125 + 0.4375 / 2 = 0.5. A 32
            // by 32 post gives an arc box 14 wide at offset 9.
            _rArc = new RectangleF(rect.X + rect.Width * 0.28125f, rect.Y + rect.Height * 0.28125f, rect.Width * 0.4375f, rect.Height * 0.4375f);
        }
        /// <summary>
        /// Constructeur avec paramètres
        /// </summary>
        /// <param name="x">Position X du poteau</param>
        /// <param name="y">Position Y du poteau</param>
        /// <param name="width">Largeur du poteau</param>
        /// <param name="height">Longueur du poteau</param>
        /// <param name="pen">Pen du poteau</param>
        public Poteau(float x, float y, float width, float height,Pen pen)
        {
            _pen = pen;
            _brush = Brushes.Red;
            _rectangle = new RectangleF(x, y, width, height);
            // This must stay identical to the _rArc formula in the other constructor.
            _rArc = new RectangleF(x + width * 0.28125f, y + height * 0.28125f, width * 0.4375f, height * 0.4375f);
        }

        /// <summary>
        /// Effectue le draw.
        /// </summary>
        public void draw(Graphics graph)
        {
            // A simple post is filled first and then outlined, so the outline is drawn on top of
            // the fill.
            if (_isPoteauSimple)
                graph.FillEllipse(_brush,_rArc);
            graph.DrawArc(_pen, _rArc, 0, 360);
        }
    }
}
