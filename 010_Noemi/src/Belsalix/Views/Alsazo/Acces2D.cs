/*
 * Builds up to two WPF lines inside a box that starts at (Xinit, Yinit) and is longueur wide and
 * hauteur tall, and keeps them in listeShape for retourListeShape. Each line is styled by a
 * paramSkin method, which also hooks its mouse events to the private handlers. Those handlers
 * re-raise the events through the class's own MouseUp, MouseEnter and MouseLeave. Subscribers
 * therefore get the Acces2D as sender, not the single line under the mouse.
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
    public class Acces2D : IGestionShape
    {
        /// <summary>
        /// Holds one or two lines after construction, and retourListeShape hands out this same
        /// list, not a copy.
        /// </summary>
        public List<System.Windows.Shapes.Shape> listeShape;
        public Acces2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean inverse, Boolean isNivDepart)
        {
            listeShape = new List<System.Windows.Shapes.Shape>();

            // The horizontal moise line sits a quarter of hauteur below Yinit and spans the full
            // width. It is left out when isNivDepart is true, which leaves the slanted line as the
            // only shape.
            if (!isNivDepart)
            {
                System.Windows.Shapes.Line moise = new System.Windows.Shapes.Line();
                moise.X1 = Xinit;
                moise.Y1 = Yinit + hauteur / 4;
                moise.X2 = Xinit + longueur;
                moise.Y2 = Yinit + hauteur / 4;
                paramSkinMoise(moise);
                listeShape.Add(moise);
            }

            // The slanted line joins the bottom edge to a top corner. With Xinit 0, Yinit 0,
            // longueur 100 and hauteur 40, it runs from (75, 40) to (100, 0), or from (25, 40) to
            // (0, 0) when inverse. longueur * 3 / 4 is evaluated left to right in float, so it
            // stays 75 rather than collapsing to an integer 3/4.
            if (inverse)
            {
                System.Windows.Shapes.Line acces = new System.Windows.Shapes.Line();
                acces.X1 = Xinit + longueur / 4;
                acces.Y1 = Yinit + hauteur;
                acces.X2 = Xinit;
                acces.Y2 = Yinit;
                paramSkinAcces(acces);
                listeShape.Add(acces);
            }
            else
            {
                System.Windows.Shapes.Line acces = new System.Windows.Shapes.Line();
                acces.X1 = Xinit + longueur * 3 / 4;
                acces.Y1 = Yinit + hauteur;
                acces.X2 = Xinit + longueur;
                acces.Y2 = Yinit;
                paramSkinAcces(acces);
                listeShape.Add(acces);
            }
        }

        public event MouseButtonEventHandler MouseUp;
        protected virtual void OnMouseUpChanged(object sender, MouseButtonEventArgs e)
        {
            // Nothing is raised when no handler is attached.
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
        /// Each call adds another set of handlers, so styling the same shape twice raises each
        /// class event twice per mouse action.
        /// </summary>
        public void paramSkinMoise(Shape moise)
        {
            moise.Stroke = System.Windows.Media.Brushes.DarkOrange;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(click);
            moise.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(niveauRetourNormale);
        }

        public void paramSkinAcces(Shape moise)
        {
            moise.Stroke = System.Windows.Media.Brushes.OrangeRed;
            moise.StrokeThickness = 3;
            moise.MouseUp += new MouseButtonEventHandler(click);
            moise.MouseEnter += new MouseEventHandler(niveauSurbrillance);
            moise.MouseLeave += new MouseEventHandler(niveauRetourNormale);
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
