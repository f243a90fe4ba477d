/*
 * Draws a rectangle outline of four black lines below (Xinit, Yinit), with a thinner dark grey bar
 * across its middle, and re-raises mouse events from any of these lines as its own. Unlike the
 * posts and beams, it extends downward to Yinit + hauteur. Every line is wired through
 * paramSkinPlancher or paramSkinBarreMilieu to private handlers, which fire MouseUp, MouseEnter
 * and MouseLeave with the Plancher2D as sender.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
   public class Plancher2D : IGestionShape
    {
        public List<Shape> listeShape;

        public Plancher2D(float Xinit, float Yinit, float longueur, float hauteur)
        {
            listeShape = new List<Shape>();

            // Edges run clockwise on screen: top from left to right, right side down, bottom from
            // right to left, left side up.
            Line line1 = new Line();
            line1.X1 = Xinit;
            line1.Y1 = Yinit;
            line1.X2 = Xinit + longueur;
            line1.Y2 = Yinit;

            this.paramSkinPlancher(line1);
            listeShape.Add(line1);

            Line line2 = new Line();
            line2.X1 = Xinit + longueur;
            line2.Y1 = Yinit;
            line2.X2 = Xinit + longueur;
            line2.Y2 = Yinit + hauteur;

            this.paramSkinPlancher(line2);
            listeShape.Add(line2);

            Line line3 = new Line();
            line3.X1 = Xinit + longueur;
            line3.Y1 = Yinit + hauteur;
            line3.X2 = Xinit;
            line3.Y2 = Yinit + hauteur;

            this.paramSkinPlancher(line3);
            listeShape.Add(line3);

            Line line4 = new Line();
            line4.X1 = Xinit;
            line4.Y1 = Yinit + hauteur;
            line4.X2 = Xinit;
            line4.Y2 = Yinit;

            this.paramSkinPlancher(line4);
            listeShape.Add(line4);

            // The middle bar sits at half height; for example, Yinit 100 and hauteur 20 put it at
            // y 110.
            Line line5 = new Line();
            line5.X1 = Xinit + longueur;
            line5.Y1 = Yinit + hauteur / 2;
            line5.X2 = Xinit;
            line5.Y2 = Yinit + hauteur / 2;

            this.paramSkinBarreMilieu(line5);
            listeShape.Add(line5);
        }

        public event MouseButtonEventHandler MouseUp;
        /// <summary>
        /// The sender becomes this object, so subscribers see one Plancher2D; the line that was hit
        /// is reachable only through e.
        /// </summary>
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
        /// Returns the stored list itself, so changes a caller makes to it affect this object.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        /// <summary>
        /// Styles a line and subscribes it to the forwarding handlers; calling it twice on one
        /// shape subscribes twice, so each event is raised twice.
        /// </summary>
        public void paramSkinPlancher(Shape moise)
        {
            moise.Stroke = Brushes.Black;
            moise.StrokeThickness = 3;
            moise.MouseUp += click;
            moise.MouseEnter += niveauSurbrillance;
            moise.MouseLeave += niveauRetourNormale;
        }
        public void paramSkinBarreMilieu(Shape moise)
        {
            moise.Stroke = Brushes.DarkGray;
            moise.StrokeThickness = 2;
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
