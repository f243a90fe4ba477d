/*
 * Draws a vertical post as a thick line plus evenly spaced horizontal ticks, and funnels mouse
 * events from all those lines into three events of its own, raised with the Poteau2D as sender.
 */
using System.Collections.Generic;
using System.Reflection.Emit;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class Poteau2D : IGestionShape
    {
        public List<Shape> listeShape;

        public event System.Windows.Input.MouseButtonEventHandler MouseUp;

        protected virtual void OnMouseUpChanged(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // The original sender Shape is dropped, so listeners receive this object instead.
            this.MouseUp?.Invoke(this, e);
        }

        public event System.Windows.Input.MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.MouseLeave?.Invoke(this, e);
        }

        public event System.Windows.Input.MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.MouseEnter?.Invoke(this, e);
        }

        public List<Shape> retourListeShape()
        {
           return this.listeShape;
        }

        /// <summary>
        /// The post runs from (Xinit, Yinit) up to Yinit - hauteur. Ticks sit every hauteur /
        /// nbEtoile, the last one at the top, and each is 2 × hauteur / nbEtoile / 12 wide.
        /// Example: hauteur 120 and nbEtoile 4 give ticks 30, 60, 90 and 120 above Yinit, each 5
        /// wide. With nbEtoile 0 or less, the loop adds no ticks and only the post is returned.
        /// </summary>
        public Poteau2D(float Xinit, float Yinit, float hauteur, int nbEtoile)
        {
          this.listeShape = new List<Shape>();
          Line poteau = new Line();
          poteau.X1 = Xinit;
          poteau.X2 = Xinit;
          poteau.Y1 = Yinit;
          poteau.Y2 = Yinit - hauteur;
          this.paramSkinPoteau(poteau);
          listeShape.Add(poteau);

           float demiLongueurEtoile = hauteur / nbEtoile/12 ; 

            for (int i = 1; i <= nbEtoile; i++)
            {
                Line etoile = new Line();
                etoile.X1 = Xinit - demiLongueurEtoile;
                etoile.Y1 = Yinit - i * (hauteur / nbEtoile);
                etoile.X2 = Xinit + demiLongueurEtoile;
                etoile.Y2 = Yinit - i * (hauteur / nbEtoile);
                this.paramSkinEtoile(etoile);
                listeShape.Add(etoile);
            }
        }

        /// <summary>
        /// Subscribes the shape to the relays that re-raise this object's events; the post is drawn
        /// yellow-green at 4 px and the ticks hot pink at 2 px.
        /// </summary>
        public void paramSkinPoteau(Shape poteau)
        {
            poteau.Stroke = Brushes.GreenYellow;
            poteau.StrokeThickness = 4.0;
            poteau.MouseUp += click;
            poteau.MouseEnter += niveauSurbrillance;
            poteau.MouseLeave += niveauRetourNormale;
        }

        public void paramSkinEtoile(Shape etoile)
        {
            etoile.Stroke = Brushes.HotPink;
            etoile.StrokeThickness = 2.0;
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
