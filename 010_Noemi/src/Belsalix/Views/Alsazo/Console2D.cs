/*
 * Builds the lines for Console2D, which extend sideways from x = Xinit by longueur: to the right
 * normally, to the left when isInverse is true. They are kept in listeShape for retourListeShape.
 * The constructor sets coordinates for five named lines in one branch per direction and adds two
 * short etoile marks on the poteau inside that branch. It then styles and appends the five lines
 * after the branch. Each paramSkin method sets colour and thickness and hooks the line's mouse
 * events to private handlers, which re-raise them with the Console2D as sender.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Drawing;
using MigraDoc.DocumentObjectModel;
using System.Windows.Input;
using System.Collections.Generic;
using Belsalix.GestionMetre.Manager;
using APIGestionCloud.Metier;

namespace Belsalix.Views.Alsazo
{
    public class Console2D : IGestionShape
    {
        public List<System.Windows.Shapes.Shape> listeShape;
        public Boolean isInverse;

        public Console2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isInverse)
        {
            listeShape = new List<System.Windows.Shapes.Shape>();
            this.isInverse = isInverse;

            // All five lines are created before the branch so the shared styling code after it can
            // reach them in either direction.
            System.Windows.Shapes.Line lesseSup = new System.Windows.Shapes.Line();
            System.Windows.Shapes.Line lesseInf = new System.Windows.Shapes.Line();
            System.Windows.Shapes.Line platelageInf = new System.Windows.Shapes.Line();
            System.Windows.Shapes.Line console = new System.Windows.Shapes.Line();
            System.Windows.Shapes.Line poteau = new System.Windows.Shapes.Line();

            // The inverse branch mirrors the other about x = Xinit: every offset of longueur is
            // subtracted instead of added, while all y values stay the same.
            if (this.isInverse)
            {
                // The two lesse lines sit a quarter and a half of hauteur above platelageInf at
                // Yinit, where a smaller y is higher on WPF's downward y axis.
                lesseSup.X1 = Xinit;
                lesseSup.Y1 = Yinit - hauteur / 4;
                lesseSup.X2 = Xinit - longueur;
                lesseSup.Y2 = Yinit - hauteur / 4;

                lesseInf.X1 = Xinit;
                lesseInf.Y1 = Yinit - hauteur / 2;
                lesseInf.X2 = Xinit - longueur;
                lesseInf.Y2 = Yinit - hauteur / 2;

                platelageInf.X1 = Xinit;
                platelageInf.Y1 = Yinit;
                platelageInf.X2 = Xinit - longueur;
                platelageInf.Y2 = Yinit;

                // The console line drops below Yinit by longueur, not hauteur, so its slope is
                // always 45 degrees. It joins the far end of platelageInf to a point straight
                // below Xinit.
                console.X1 = Xinit - longueur;
                console.Y1 = Yinit;
                console.X2 = Xinit;
                console.Y2 = Yinit + longueur;

                // The poteau stands at the far end and runs from Yinit up to the lesse line at
                // half of hauteur.
                int nbPoteau = 2;
                poteau.X1 = Xinit - longueur;
                poteau.X2 = Xinit - longueur;
                poteau.Y1 = Yinit;
                poteau.Y2 = Yinit - hauteur / 2;

                // Each etoile mark is 2 × lgEtoile wide and centred on the poteau, at hauteur/4
                // and hauteur/2 above Yinit, where the two lesse lines meet it. With hauteur 48,
                // lgEtoile is 48 / 2 / 12 = 2, so the marks sit 12 and 24 above Yinit and are 4
                // wide.
                float lgEtoile = hauteur / nbPoteau / 12;
                for (int i = 1; i <= nbPoteau; i++)
                {
                    System.Windows.Shapes.Line etoile = new System.Windows.Shapes.Line();
                    etoile.X1 = Xinit - lgEtoile - longueur;
                    etoile.Y1 = Yinit - i * (hauteur / (2 * nbPoteau));
                    etoile.X2 = Xinit + lgEtoile - longueur;
                    etoile.Y2 = Yinit - i * (hauteur / (2 * nbPoteau));
                    paramSkinEtoile(etoile);
                    listeShape.Add(etoile);
                }
            }
            else
            {
                // Worked case with Xinit 0, Yinit 100, longueur 60 and hauteur 48: the lesse lines
                // lie at y 88 and 76 and platelageInf at y 100, all from x 0 to 60. The console
                // line runs from (0, 160) to (60, 100), and the poteau at x 60 runs from y 100 to
                // 76.
                lesseSup.X1 = Xinit;
                lesseSup.Y1 = Yinit - hauteur / 4;
                lesseSup.X2 = Xinit + longueur;
                lesseSup.Y2 = Yinit - hauteur / 4;

                lesseInf.X1 = Xinit;
                lesseInf.Y1 = Yinit - hauteur / 2;
                lesseInf.X2 = Xinit + longueur;
                lesseInf.Y2 = Yinit - hauteur / 2;

                platelageInf.X1 = Xinit;
                platelageInf.Y1 = Yinit;
                platelageInf.X2 = Xinit + longueur;
                platelageInf.Y2 = Yinit;

                console.X1 = Xinit;
                console.Y1 = Yinit + longueur;
                console.X2 = Xinit + longueur;
                console.Y2 = Yinit;

                int nbPoteau = 2;
                poteau.X1 = Xinit + longueur;
                poteau.X2 = Xinit + longueur;
                poteau.Y1 = Yinit;
                poteau.Y2 = Yinit - hauteur / 2;

                float lgEtoile = hauteur / nbPoteau / 12;
                for (int i = 1; i <= nbPoteau; i++)
                {
                    System.Windows.Shapes.Line etoile = new System.Windows.Shapes.Line();
                    etoile.X1 = Xinit - lgEtoile + longueur;
                    etoile.Y1 = Yinit - i * (hauteur / (2 * nbPoteau));
                    etoile.X2 = Xinit + lgEtoile + longueur;
                    etoile.Y2 = Yinit - i * (hauteur / (2 * nbPoteau));
                    paramSkinEtoile(etoile);
                    listeShape.Add(etoile);
                }
            }
            // Appending here puts the two etoile marks first in listeShape, followed by lesseSup,
            // lesseInf, platelageInf, console and poteau, for seven shapes in either direction.
            paramSkinMoise(lesseSup);
            listeShape.Add(lesseSup);
            paramSkinMoise(lesseInf);
            listeShape.Add(lesseInf);
            paramSkinMoise(platelageInf);
            listeShape.Add(platelageInf);
            paramSkinConsole(console);
            listeShape.Add(console);
            paramSkinPoteau(poteau);
            listeShape.Add(poteau);
        }

        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            // Raised only when a handler is attached, and the sender passed on is this Console2D
            // rather than the line under the mouse.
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

        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// paramSkinConsole and paramSkinMoise both use dark orange at thickness 3. The poteau is
        /// thicker at 4 and the etoile marks thinner at 2. Every call adds handlers, so styling a
        /// line twice doubles its events.
        /// </summary>
        public void paramSkinConsole(Shape diag)
        {
            diag.Stroke = System.Windows.Media.Brushes.DarkOrange;
            diag.StrokeThickness = 3;
            diag.MouseUp += new MouseButtonEventHandler(click);
            diag.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            diag.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }
        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = System.Windows.Media.Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(click);
            moise.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        public void paramSkinPoteau(Shape poteau)
        {
            poteau.Stroke = System.Windows.Media.Brushes.GreenYellow;
            poteau.StrokeThickness = 4;
            poteau.MouseUp += new MouseButtonEventHandler(click);
            poteau.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            poteau.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        public void paramSkinEtoile(Shape etoile)
        {
            etoile.Stroke = System.Windows.Media.Brushes.HotPink;
            etoile.StrokeThickness = 2;
            etoile.MouseUp += new MouseButtonEventHandler(click);
            etoile.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            etoile.MouseLeave += new MouseEventHandler(niveauRetourNormale);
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
