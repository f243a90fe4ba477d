/*
 * Draws a single orange horizontal line of length longueur at height Yinit. Mouse up, enter and
 * leave on that line are re-raised as this object's events, so callers subscribe once here. The
 * constructor builds the list, and retourListeShape returns it by reference.
 */
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Moise2D : IGestionShape
    {
        #region attributs

        /// <summary>
        /// Holds just the one line added in the constructor, unless a caller changes the returned
        /// list.
        /// </summary>
        public List<Shape> listeShape;

        #endregion

        #region constructeurs

        /// <summary>
        /// Unlike the railing and beam classes, nothing is subtracted from Yinit; the line lies on
        /// the given coordinate itself.
        /// </summary>
        public Moise2D(float Xinit, float Yinit, float longueur,float hauteur)
        {
            this.listeShape = new List<Shape>();
            Line moise = new Line();
            moise.X1 = Xinit;
            moise.Y1 = Yinit;
            moise.X2 = Xinit + longueur;
            moise.Y2 = Yinit;
            this.paramSkinMoise(moise);
            this.listeShape.Add(moise);
        }

        #endregion

        #region Méthodes
        #region gestion_events
        public event System.Windows.Input.MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Forwards only when something is subscribed, and swaps the shape sender for this object
        /// while keeping the event arguments.
        /// </summary>
        protected virtual void OnMouseUpChanged(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (this.MouseUp != null)
            {
                this.MouseUp(this, e);
            }
        }
        

        public event System.Windows.Input.MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (this.MouseLeave != null)
            {
                this.MouseLeave(this, e);
            }
        }
        

        public event System.Windows.Input.MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (this.MouseEnter != null)
            {
                this.MouseEnter(this, e);
            }
        }
        #endregion

        public List<Shape> retourListeShape()
        {
            return this.listeShape;
        }

        /// <summary>
        /// Same orange, three-pixel stroke as the rail style elsewhere; every call attaches another
        /// set of forwarding handlers.
        /// </summary>
        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = Brushes.DarkOrange;
            moise.StrokeThickness =3;
            moise.MouseUp += new System.Windows.Input.MouseButtonEventHandler(this.click);
            moise.MouseEnter += new System.Windows.Input.MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new System.Windows.Input.MouseEventHandler(this.niveauRetourNormale);
        }


        /// <summary>
        /// Private adapters between the line's WPF events and the protected raisers; a subclass
        /// changes the behavior by overriding the raisers.
        /// </summary>
        void click(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            this.OnMouseUpChanged(sender, e);
        }
        void niveauSurbrillance(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.OnMouseEnter(sender, e);
        }
        void niveauRetourNormale(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.OnMouseLeave(sender, e);
        }
        #endregion
    }
}
