/*
 * Draws an orange lattice beam in the top quarter of a level's height. Two horizontal chords run
 * at Yinit - hauteur and Yinit - 3 * hauteur / 4 from Xinit to Xinit + longueur, a short vertical
 * joins them at Xinit, and four diagonals zigzag between the chords. Every line is styled by
 * paramSkinMoise, whose handlers re-raise MouseUp, MouseEnter and MouseLeave with the Poutre2D as
 * sender.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Poutre2D : IGestionShape
    {
        public List<Shape> listeShape;

        public Poutre2D(float Xinit, float Yinit, float longueur, float hauteur)
        {
            listeShape = new List<Shape>();

            Line line1 = new Line();
            line1.X1 = Xinit;
            line1.Y1 = Yinit - hauteur;
            line1.X2 = Xinit;
            line1.Y2 = Yinit - 3 * hauteur / 4;

            this.paramSkinMoise(line1);
            listeShape.Add(line1);

            Line line2 = new Line();
            line2.X1 = Xinit;
            line2.Y1 = Yinit - hauteur;
            line2.X2 = Xinit + longueur;
            line2.Y2 = Yinit - hauteur;

            this.paramSkinMoise(line2);
            listeShape.Add(line2);

            Line line3 = new Line();
            line3.X1 = Xinit;
            line3.Y1 = Yinit - 3 * hauteur / 4;
            line3.X2 = Xinit + longueur;
            line3.Y2 = Yinit - 3 * hauteur / 4;

            this.paramSkinMoise(line3);
            listeShape.Add(line3);

            // r takes only 0 and 2, and each pass draws a down-then-up pair over two quarters of
            // the length. Example with Xinit 0, Yinit 100, longueur 200, hauteur 80: the chords
            // lie at y 20 and 40, and the zigzag vertices fall at x 0, 50, 100, 150 and 200,
            // touching the upper chord at 0, 100 and 200.
            for (int r = 0; r <= 2; r = r + 2)
            {

                Line linehaut = new Line();
                linehaut.X1 = Xinit + r * longueur / 4;
                linehaut.Y1 = Yinit - hauteur;
                linehaut.X2 = Xinit + (r + 1) * longueur / 4;
                linehaut.Y2 = Yinit - 3 * hauteur / 4;

                this.paramSkinMoise(linehaut);
                listeShape.Add(linehaut);

                Line linebas = new Line();
                linebas.X1 = Xinit + (r + 1) * longueur / 4;
                linebas.Y1 = Yinit - 3 * hauteur / 4;
                linebas.X2 = Xinit + (r + 2) * longueur / 4;
                linebas.Y2 = Yinit - hauteur;

                this.paramSkinMoise(linebas);
                listeShape.Add(linebas);
            }

            // Same coordinates as line1, at the beam's left end.
            Line line4 = new Line();
            line4.X1 = Xinit;
            line4.Y1 = Yinit - hauteur;
            line4.X2 = Xinit;
            line4.Y2 = Yinit - 3 * hauteur / 4;

            this.paramSkinMoise(line4);
            listeShape.Add(line4);
        }

        /// <summary>
        /// Subscribers receive this Poutre2D as sender; the line that was hit is reachable only
        /// through e.
        /// </summary>
        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            if (MouseUp != null)
            {
                MouseUp(this, e);
            }
        }
        public event MouseEventHandler MouseLeave;
        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            if (MouseLeave != null)
            {
                MouseLeave(this, e);
            }
        }
        public event MouseEventHandler MouseEnter;
        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            if (MouseEnter != null)
            {
                MouseEnter(this, e);
            }
        }


        /// <summary>
        /// Returns the stored list itself, so callers share it with this object.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// Styles a line and subscribes it to the forwarding handlers; each call adds another
        /// subscription.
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
            this.OnMouseUpChanged(sender, e);
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            this.OnMouseEnter(sender, e);
        }

        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            this.OnMouseLeave(sender, e);
        }
    }
}
