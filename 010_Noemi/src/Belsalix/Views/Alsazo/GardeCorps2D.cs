/*
 * Builds the shapes for a GardeCorps2D section above y = Yinit, from x = Xinit to Xinit +
 * longueur, and keeps them in listeShape for retourListeShape. A filled plinthe rectangle always
 * comes first. isGCMoise then picks between two plain dark orange garde lines and a light green
 * frame of two garde lines, two poteau lines and four diagonals. Each paramSkin method colours a
 * shape and hooks its mouse events to private handlers, which re-raise them with the GardeCorps2D
 * as sender.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Drawing;
using MigraDoc.DocumentObjectModel;
using System.Windows.Input;
using Belsalix.GestionMetre.Manager;
using APIGestionCloud.Metier;
using System.Collections.Generic;
using Belsalix.Metier.Volume;

namespace Belsalix.Views.Alsazo
{
    public class GardeCorps2D : IGestionShape
    {
        public List<System.Windows.Shapes.Shape> listeShape;
        public GardeCorps2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isGCMoise)
        {
            listeShape = new List<System.Windows.Shapes.Shape>();

            float plinthe = hauteur * 0.018F; //à 0, la plinthe est sur le platelage. PLus c'est positif, plus la plinthe monte

            // retrait insets the rectangle from both ends and hauteurPlinthe sets its thickness.
            // With longueur 200 and hauteur 100, plinthe is 1.8, retrait 3.6 and hauteurPlinthe 8,
            // so the rectangle spans x 3.6 to 196.4 and rises from Yinit − 1.8 to Yinit − 9.8.
            float retrait = longueur * 0.018F;

            float hauteurPlinthe = hauteur * 0.08F;

            // Points run bottom-left, top-left, top-right, bottom-right, and the Polygon closes
            // the fourth side itself.
            Polygon rectangle = new Polygon();
            rectangle.Points.Add(new System.Windows.Point(Xinit + retrait, Yinit - plinthe));
            rectangle.Points.Add(new System.Windows.Point(Xinit + retrait, Yinit - hauteurPlinthe - plinthe)); //en y, ce point est le haut du rectangle
            rectangle.Points.Add(new System.Windows.Point(Xinit - retrait + longueur, Yinit - hauteurPlinthe - plinthe));
            rectangle.Points.Add(new System.Windows.Point(Xinit - retrait + longueur, Yinit - plinthe));
            paramSkinPlinthe(rectangle);
            listeShape.Add(rectangle);

            // This branch adds eight light green lines for nine shapes in all. The other branch
            // adds only the two garde lines in dark orange, for three shapes in all.
            if (!isGCMoise)
            {
                System.Windows.Shapes.Line garde1 = new System.Windows.Shapes.Line();
                garde1.X1 = Xinit;
                // The garde lines sit at a quarter and a half of hauteur above Yinit. hauteur * 1
                // / 4 is evaluated left to right in float; written as hauteur * (1 / 4), the
                // integer division would give 0 and drop the line onto Yinit.
                garde1.Y1 = Yinit - hauteur * 1 / 4;
                garde1.X2 = Xinit + longueur;
                garde1.Y2 = Yinit - hauteur * 1 / 4;
                paramSkinMDS(garde1);
                listeShape.Add(garde1);


                System.Windows.Shapes.Line garde2 = new System.Windows.Shapes.Line();
                garde2.X1 = Xinit;
                garde2.Y1 = Yinit - hauteur * 2 / 4;
                garde2.X2 = Xinit + longueur;
                garde2.Y2 = Yinit - hauteur * 2 / 4;
                paramSkinMDS(garde2);
                listeShape.Add(garde2);

                // The poteau lines split the width into thirds and span only between the two garde
                // lines.
                System.Windows.Shapes.Line poteau1 = new System.Windows.Shapes.Line();
                poteau1.X1 = Xinit + longueur / 3;
                poteau1.Y1 = Yinit - hauteur * 2 / 4;
                poteau1.X2 = Xinit + longueur / 3;
                poteau1.Y2 = Yinit - hauteur * 1 / 4;
                paramSkinMDS(poteau1);
                listeShape.Add(poteau1);

                System.Windows.Shapes.Line poteau2 = new System.Windows.Shapes.Line();
                poteau2.X1 = Xinit + longueur * 2 / 3;
                poteau2.Y1 = Yinit - hauteur * 2 / 4;
                poteau2.X2 = Xinit + longueur * 2 / 3;
                poteau2.Y2 = Yinit - hauteur * 1 / 4;
                paramSkinMDS(poteau2);
                listeShape.Add(poteau2);

                // The four diagonals form two V shapes. The left one runs from the garde line at x
                // 0 down to Yinit at a sixth of longueur and back up to the foot of the first
                // poteau at a third. The right one mirrors it from longueur through five sixths to
                // two thirds, so with longueur 120 the V points are at x 20 and 100.
                System.Windows.Shapes.Line diag11 = new System.Windows.Shapes.Line(); //montant
                diag11.X1 = Xinit;
                diag11.Y1 = Yinit - hauteur * 1 / 4;
                diag11.X2 = Xinit + longueur / 6;
                diag11.Y2 = Yinit;
                paramSkinMDS(diag11);
                listeShape.Add(diag11);

                System.Windows.Shapes.Line diag12 = new System.Windows.Shapes.Line(); //descendant
                diag12.X1 = Xinit + longueur / 6;
                diag12.Y1 = Yinit;
                diag12.X2 = Xinit + longueur / 3;
                diag12.Y2 = Yinit - hauteur / 4;
                paramSkinMDS(diag12);
                listeShape.Add(diag12);

                System.Windows.Shapes.Line diag21 = new System.Windows.Shapes.Line(); //descendant
                diag21.X1 = Xinit + longueur;
                diag21.Y1 = Yinit - hauteur / 4;
                diag21.X2 = Xinit + longueur * 5 / 6;
                diag21.Y2 = Yinit;
                paramSkinMDS(diag21);
                listeShape.Add(diag21);

                System.Windows.Shapes.Line diag22 = new System.Windows.Shapes.Line(); //montant
                diag22.X1 = Xinit + longueur * 5 / 6;
                diag22.Y1 = Yinit;
                diag22.X2 = Xinit + longueur * 2 / 3;
                diag22.Y2 = Yinit - hauteur * 1 / 4;
                paramSkinMDS(diag22);
                listeShape.Add(diag22);
            }
            else
            {
                System.Windows.Shapes.Line garde1 = new System.Windows.Shapes.Line();
                garde1.X1 = Xinit;
                garde1.Y1 = Yinit - hauteur * 1 / 4;
                garde1.X2 = Xinit + longueur;
                garde1.Y2 = Yinit - hauteur * 1 / 4;
                paramSkinLisseSousLisse(garde1);
                listeShape.Add(garde1);


                System.Windows.Shapes.Line garde2 = new System.Windows.Shapes.Line();
                garde2.X1 = Xinit;
                garde2.Y1 = Yinit - hauteur * 2 / 4;
                garde2.X2 = Xinit + longueur;
                garde2.Y2 = Yinit - hauteur * 2 / 4;
                paramSkinLisseSousLisse(garde2);
                listeShape.Add(garde2);
            }
        }

        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            // Raised only when a handler is attached, and subscribers receive this object as
            // sender.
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

        public void paramSkinLisseSousLisse(Shape lisse)
        {
            lisse.Stroke = System.Windows.Media.Brushes.DarkOrange;
            lisse.StrokeThickness = 3;
            lisse.MouseUp += new MouseButtonEventHandler(click);
            lisse.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            lisse.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        /// <summary>
        /// The plinthe is the only shape here with a Fill, so it is drawn solid.
        /// </summary>
        public void paramSkinPlinthe(Shape plinthe)
        {
            plinthe.Stroke = System.Windows.Media.Brushes.MediumBlue;
            plinthe.Fill = System.Windows.Media.Brushes.MediumBlue;
            plinthe.StrokeThickness = 3;
            plinthe.MouseUp += new MouseButtonEventHandler(click);
            plinthe.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            plinthe.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        /// <summary>
        /// Each call hooks another set of handlers, so styling one shape twice raises each class
        /// event twice.
        /// </summary>
        public void paramSkinMDS(Shape mds)
        {
            mds.Stroke = System.Windows.Media.Brushes.LightGreen;
            mds.StrokeThickness = 3;
            mds.MouseUp += new MouseButtonEventHandler(click);
            mds.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            mds.MouseLeave += new MouseEventHandler(niveauRetourNormale);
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
