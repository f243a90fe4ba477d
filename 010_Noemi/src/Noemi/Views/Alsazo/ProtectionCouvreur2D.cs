/*
 * Builds a 2D figure as WPF lines and relays mouse events from every line to one object. The
 * constructor adds up to two orange horizontal rails depending on hauteurProtect, two posts at
 * both ends whose height follows the upper rail, and pink marks to the left of the figure. Each
 * paramSkin method colours a line and hooks its MouseUp, MouseEnter and MouseLeave to private
 * handlers. Those handlers raise this class's own events with the whole object as sender. Callers
 * take the lines from retourListeShape and subscribe to the events to react to any part.
 */
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public class ProtectionCouvreur2D : IGestionShape
    {
        public List<Shape> listeShape;
        


        /// <summary>
        /// ratio converts hauteurProtect to screen units, while longueur is used as given. Example:
        /// hauteurProtect 1.2, ratio 50 and longueur 100 give rails at Yinit - 60 and Yinit - 30,
        /// and posts 60 high at Xinit and Xinit + 100. The marks are 0.1 wide, centred at Xinit -
        /// 100, at Yinit - 15 and Yinit - 30.
        /// </summary>
        public ProtectionCouvreur2D(float Xinit, float Yinit, float longueur,float ratio, float hauteurProtect)
        {

            listeShape = new List<Shape>();
            Line poteauGauche = new Line();
            Line poteauDroit = new Line();


            // Stays 0 when hauteurProtect is below 0.5, so the posts and the marks then all
            // collapse onto Yinit.
            float hauteurEcran = 0;


            if (hauteurProtect >= 0.5f)
            {
                Line lhauteur = new Line();
                lhauteur.X1 = Xinit;
                lhauteur.Y1 = Yinit - hauteurProtect*ratio;
                lhauteur.X2 = Xinit + longueur;
                lhauteur.Y2 = Yinit - hauteurProtect * ratio;
                paramSkinMoise(lhauteur);
                listeShape.Add(lhauteur);
                hauteurEcran = hauteurProtect * ratio;
            }
            // From 1 upward a second rail is added at half the protection height; the posts still
            // reach only the upper rail.
            if (hauteurProtect >= 1)
            {
                Line lhauteur2 = new Line();
                lhauteur2.X1 = Xinit;
                lhauteur2.Y1 = Yinit - hauteurProtect * ratio / 2;
                lhauteur2.X2 = Xinit + longueur;
                lhauteur2.Y2 = Yinit - hauteurProtect * ratio / 2;
                paramSkinMoise(lhauteur2);
                listeShape.Add(lhauteur2);
            }



            int nbEtoile = 2;
            poteauGauche.X1 = Xinit;
            poteauGauche.X2 = Xinit ;
            poteauGauche.Y1 = Yinit;
            poteauGauche.Y2 = Yinit - hauteurEcran;
            paramSkinPoteau(poteauGauche);
            listeShape.Add(poteauGauche);
            poteauDroit.X1 = Xinit + longueur;
            poteauDroit.X2 = Xinit + longueur;
            poteauDroit.Y1 = Yinit;
            poteauDroit.Y2 = Yinit - hauteurEcran;
            paramSkinPoteau(poteauDroit);
            listeShape.Add(poteauDroit);
            // Half-width of each mark, taken from hauteurProtect without applying ratio.
            float taille = hauteurProtect / nbEtoile / 12 ;

            for (int i = 1; i <= nbEtoile; i++)
            {
                Line e1 = new Line();
                e1.X1 = Xinit - taille - longueur;
                // Mark i sits at i quarters of hauteurEcran, because nbEtoile is 2.
                e1.Y1 = Yinit - i * (hauteurEcran / (2 * nbEtoile));
                e1.X2 = Xinit + taille - longueur;
                e1.Y2 = Yinit - i * (hauteurEcran / (2 * nbEtoile));
                paramSkinEtoile(e1);
                listeShape.Add(e1);
                Line e2 = new Line();
                e2.X1 = Xinit - taille - longueur;
                e2.Y1 = Yinit - i * (hauteurEcran / (2 * nbEtoile));
                e2.X2 = Xinit + taille - longueur;
                e2.Y2 = Yinit - i * (hauteurEcran / (2 * nbEtoile) );
                paramSkinEtoile(e2);
                listeShape.Add(e2);
            }



        }

        #region Evenements
        /// <summary>
        /// Each raiser checks for subscribers first, so a mouse action on a line raises no error
        /// when nothing is attached.
        /// </summary>
        public event MouseButtonEventHandler MouseUp; 
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            if (MouseUp != null) MouseUp(this, e);
        }
        public event MouseEventHandler MouseLeave; 
        protected virtual void OnMouseLeave(object sender, MouseEventArgs e)
        {
            if (MouseLeave != null) MouseLeave(this, e);
        }
        public event MouseEventHandler MouseEnter; 
        protected virtual void OnMouseEnter(object sender, MouseEventArgs e)
        {
            if (MouseEnter != null) MouseEnter(this, e);
        }
        #endregion
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += click;
            moise.MouseEnter += niveauSurbrillance;
            moise.MouseLeave += niveauRetourNormale;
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

        #region Evenements Natifs
        private void click(object sender, MouseButtonEventArgs e)
        {
            OnMouseUpChanged(sender, e);
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            OnMouseEnter(sender, e);
        }

        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            OnMouseLeave(sender, e);
        }
        #endregion
    }
}
