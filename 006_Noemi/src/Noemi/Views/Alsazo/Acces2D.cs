/*
 * Builds the 2D drawing of an access point as WPF lines. A horizontal line at a quarter of the
 * height is drawn unless the level is the starting one. One slanted side is added, whose position
 * depends on inverse. Every line forwards its mouse-up, enter and leave events through this
 * object's own events, so subscribers handle one Acces2D instead of several lines.
 */
namespace Noemi.Views.Alsazo {

    using System.Collections.Generic;
    using System.Windows.Controls;
    using System.Windows.Input;
    using System.Windows.Shapes;
    using System.Windows.Media;
    using Metier.Volume.ParamInterface;
    using System;
    using Noemi.Utilitaires;

    public class Acces2D : IGestionShape {
        public List<Shape> listeShape;

        public event MouseButtonEventHandler MouseUp;

        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e) {
            // The event is re-raised with this as sender, not the Line that was hit, so handlers
            // see the Acces2D.
            if (MouseUp != null)
                MouseUp(this, e);
        }

        public event MouseEventHandler MouseLeave;

        protected virtual void OnMouseLeave(object sender, MouseEventArgs e) {
            if (MouseLeave != null)
                MouseLeave(this, e);
        }

        public event MouseEventHandler MouseEnter;

        protected virtual void OnMouseEnter(object sender, MouseEventArgs e) {
            if (MouseEnter != null)
                MouseEnter(this, e);
        }

        public Acces2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean inverse, Boolean isNivDepart) {
            //
            //listeShape instancier à la construction
            //
            this.listeShape = new List<Shape>();
            //
            //Creation contour
            if (!isNivDepart) {
                Line moise = new Line();
                moise.X1 = Xinit;
                // The line sits a quarter of the height below Yinit; e.g. Yinit 100 and hauteur 40
                // give y = 110 across the full length.
                moise.Y1 = Yinit + (hauteur / 4);
                moise.X2 = Xinit + longueur;
                moise.Y2 = Yinit + (hauteur / 4);
                this.paramSkinMoise(moise);
                listeShape.Add(moise);
            }
            // Both slants run from the bottom edge (Yinit + hauteur) to the top edge. With Xinit 0
            // and longueur 200, inverse goes from x 50 to x 0 and the other case from x 150 to x
            // 200, a mirror image.
            if (inverse) {
                //
                //Creation cote entrant
                Line coteEntrant = new Line();
                coteEntrant.X1 = Xinit + (longueur/4);
                coteEntrant.Y1 = Yinit + hauteur;
                coteEntrant.X2 = Xinit;
                coteEntrant.Y2 = Yinit;
                this.paramSkinAcces(coteEntrant);
                listeShape.Add(coteEntrant);
                //
                //Creation cote sortant
            } else {
                Line coteSortant = new Line();
                coteSortant.X1 = Xinit + ((longueur*3)/4);
                coteSortant.Y1 = Yinit + hauteur;
                coteSortant.X2 = Xinit + longueur;
                coteSortant.Y2 = Yinit;
                this.paramSkinAcces(coteSortant);
                listeShape.Add(coteSortant);

            }
        }

        //Creation des "non métier" graphiques de la composition
        public List<Shape> retourListeShape() {
            return this.listeShape;
        }

        /// <summary>
        /// Differs from paramSkinAcces only in colour. Each call adds the three handlers again, so
        /// styling the same shape twice would raise every event twice.
        /// </summary>
        public void paramSkinMoise(Shape moise) {
            moise.Stroke = Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(this.click);
            moise.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
        }
        public void paramSkinAcces(Shape moise) {
            moise.Stroke = Brushes.OrangeRed;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(this.click);
            moise.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
        }

        void click(object sender, MouseButtonEventArgs e) {
            OnMouseUpChanged(sender, e);
        }

        void niveauSurbrillance(object sender, MouseEventArgs e) {
            OnMouseEnter(sender, e);
        }

        void niveauRetourNormale(object sender, MouseEventArgs e) {
            OnMouseLeave(sender, e);
        }
    }
}
