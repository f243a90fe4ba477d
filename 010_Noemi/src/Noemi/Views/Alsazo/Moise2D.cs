/*
 * Draws a moise as a single horizontal line from Xinit to Xinit + longueur at height Yinit. The
 * line's mouse events are re-raised as this object's own MouseUp, MouseEnter and MouseLeave, so
 * subscribers attach to the element rather than to the WPF line.
 */
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Moise2D : IGestionShape
    {
        public List<Shape> listeShape;

        public Moise2D(float Xinit, float Yinit, float longueur, float hauteur)
        {
            listeShape = new List<Shape>();

            Line moise = new Line();
            moise.X1 = Xinit;
            moise.Y1 = Yinit;
            moise.X2 = (Xinit + longueur);
            moise.Y2 = (Yinit);
            paramSkinMoise(moise);
            listeShape.Add(moise);
        }
        public event System.Windows.Input.MouseButtonEventHandler MouseUp;

        /// <summary>
        /// The sender is replaced with this Moise2D, so handlers receive the element object, not
        /// the Line shape that was clicked.
        /// </summary>
        protected virtual void OnMouseUpChanged(object? sender, MouseButtonEventArgs e)
        {
            MouseUp?.Invoke(this, e);
        }

        public event System.Windows.Input.MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object? sender, System.Windows.Input.MouseEventArgs e)
        {
            MouseLeave?.Invoke(this, e);
        }

        public event System.Windows.Input.MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object? sender, System.Windows.Input.MouseEventArgs e)
        {
            MouseEnter?.Invoke(this, e);
        }
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }
        /// <summary>
        /// Sets a dark orange stroke 3 px wide and subscribes the forwarding handlers. Calling it
        /// twice on the same shape subscribes them twice, and each event is then raised twice.
        /// </summary>
        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = Brushes.DarkOrange;
            moise.StrokeThickness = 3;

            moise.MouseUp += click;
            moise.MouseEnter += niveauSurbrillance;
            moise.MouseLeave += niveauRetourNormale;

        }
        private void click(object sender, MouseButtonEventArgs e)
        {
            OnMouseUpChanged(sender, e);

        }
        private void niveauSurbrillance(object sender, System.Windows.Input.MouseEventArgs e)
        {
            OnMouseEnter(sender, e);
        }
        private void niveauRetourNormale(object sender, System.Windows.Input.MouseEventArgs e)
        {
            OnMouseLeave(sender, e);

        }
    }
}
