/*
 * Draws a screw jack under a point as a short vertical stem ending in a horizontal base, both
 * sized from the level height. It re-raises mouse events from either line as its own, with the
 * VerinPieds as sender.
 */
using Noemi.Metier.Volume.ParamInterface;
using System.Collections.Generic;
using System.Security.Policy;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class VerinPieds : IGestionShape
    {
        public List<Shape> listeShape;

        public event MouseButtonEventHandler MouseUp;

        /// <summary>
        /// Replaces the original sender with this object, so listeners see the jack as a whole.
        /// </summary>
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            this.MouseUp?.Invoke(this, e);
        }

        public event MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            this.MouseLeave?.Invoke(this, e);
        }

        public event MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            this.MouseEnter?.Invoke(this, e);
        }

        public List<Shape> retourListeShape()
        {
            return this.listeShape;
        }

        /// <summary>
        /// Unlike Poteau2D, the jack grows downward: larger Y is lower on screen, so the stem ends
        /// at Yinit + hauteur / 10. The base lies at that same Y and is 2 × hauteur / 14 wide.
        /// Example: hauteur 140 gives a stem 14 long and a base from Xinit - 10 to Xinit + 10.
        /// </summary>
        public VerinPieds(float Xinit, float Yinit, float hauteur)
        {
            this.listeShape = new List<Shape>();
            Line poteau = new Line();
            poteau.X1 = Xinit;
            poteau.X2 = Xinit;
            poteau.Y1 = Yinit;
            poteau.Y2 = Yinit + hauteur/10;
            this.paramSkinPoteau(poteau);
            listeShape.Add(poteau);
            Line basVerin = new Line();


            float demiLongueurVerin = hauteur / 14; //longueur du verin au sol

            basVerin.X1 = Xinit - demiLongueurVerin;
            basVerin.Y1 = Yinit + hauteur / 10;
            basVerin.X2 = Xinit + demiLongueurVerin;
            basVerin.Y2 = Yinit +hauteur /10;
            this.paramSkinBasVerin(basVerin);
            listeShape.Add(basVerin);

        }

        /// <summary>
        /// Both lines are dark gray, 3 px for the stem and 2 px for the base, and both subscribe
        /// the same three relays, so a click on either one reaches MouseUp.
        /// </summary>
        public void paramSkinPoteau(Shape poteau)
        {
            poteau.Stroke = Brushes.DarkGray;
            poteau.StrokeThickness = 3.0;

            poteau.MouseUp += this.click;
            poteau.MouseEnter +=  this.niveauSurbrillance;
            poteau.MouseLeave += this.niveauRetourNormale;
        }

        public void paramSkinBasVerin(Shape etoile)
        {
            etoile.Stroke = Brushes.DarkGray;
            etoile.StrokeThickness = 2.0;

            etoile.MouseUp += this.click;
            etoile.MouseEnter += this.niveauSurbrillance;
            etoile.MouseLeave += this.niveauRetourNormale;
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
