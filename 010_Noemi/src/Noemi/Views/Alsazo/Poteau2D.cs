/*
 * Draws a vertical green-yellow post from (Xinit, Yinit) up to Yinit - hauteur, with nbEtoile
 * short pink ticks spread evenly along it. Mouse events from any of these lines are re-raised with
 * the Poteau2D as sender, through handlers wired in paramSkinPoteau and paramSkinEtoile.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Poteau2D : IGestionShape
    {
        public List<Shape> listeShape;

        public Poteau2D(float Xinit, float Yinit, float hauteur, int nbEtoile)
        {
            listeShape = new List<Shape>();

            Line line1 = new Line();
            line1.X1 = Xinit;
            line1.X2 = Xinit;
            line1.Y1 = Yinit;
            line1.Y2 = Yinit - hauteur;

            this.paramSkinPoteau(line1);
            listeShape.Add(line1);

            // The half tick width is one twelfth of the spacing. With hauteur 120 and nbEtoile 4,
            // spacing is 30 and demilargeur is 2.5, so the ticks are 5 wide at Yinit - 30, - 60, -
            // 90 and - 120, the last at the post's top.
            float demilargeur = hauteur / nbEtoile / 12;

            // With nbEtoile 0 the loop does not run and only the post is drawn.
            for (int r = 1; r <= nbEtoile; r++)
            {
                Line line3 = new Line();
                line3.X1 = Xinit - demilargeur;
                line3.Y1 = Yinit - (r)* (hauteur / nbEtoile);
                line3.X2 = Xinit + demilargeur;
                line3.Y2 = Yinit - (r) * (hauteur / nbEtoile);

                this.paramSkinEtoile(line3);
                listeShape.Add(line3);
            }


        }

        /// <summary>
        /// Subscribers receive this Poteau2D as sender rather than the line that was hit.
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
        /// Returns the stored list itself, not a copy.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        public void paramSkinPoteau(Shape poteau)
        {
            poteau.Stroke = Brushes.GreenYellow;
            poteau.StrokeThickness = 4;
            poteau.MouseUp += click;
            poteau.MouseEnter += niveauSurbrillance;
            poteau.MouseLeave += niveauRetourNormale;
        }
        public void paramSkinEtoile(Shape etoile)
        {
            etoile.Stroke = Brushes.HotPink;
            etoile.StrokeThickness = 2;
            etoile.MouseUp += click;
            etoile.MouseEnter += niveauSurbrillance;
            etoile.MouseLeave += niveauRetourNormale;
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
