/*
 * Draws a single filled square polygon centred on (Xinit, Yinit) and stores it in listeShape,
 * which retourListeShape returns as the same list instance. isAmarrageLong picks the colour: green
 * when true, red otherwise. The class declares the same MouseUp, MouseEnter and MouseLeave events
 * as the other shapes. Its On methods re-raise them with the Amarrage2D as sender and do nothing
 * when no handler is attached.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using MigraDoc.DocumentObjectModel;
using System.Windows.Input;
using System.Collections.Generic;
using Belsalix.GestionMetre.Manager;
using APIGestionCloud.Metier;

namespace Belsalix.Views.Alsazo
{
    public class Amarrage2D : IGestionShape
    {
        public List<System.Windows.Shapes.Shape> listeShape;

        public Amarrage2D(float Xinit, float Yinit, float longueur, float hauteur, Boolean isAmarrageLong, float echelle2M)
        {
            listeShape = new List<System.Windows.Shapes.Shape>();

            Point pt1 = new Point(Xinit, 50);
            Point pt2 = new Point(Xinit, 80);
            Point pt3 = new Point(Xinit, 50);
            Point pt4 = new Point(Xinit, 50);
            PointCollection collection = new PointCollection();

            // The half-side of the square is a twentieth of echelle2M. With echelle2M 100,
            // taillePix is 5 and the corners are Xinit±5 by Yinit±5, giving a 10 by 10 square. The
            // points run clockwise on screen from the top-right, since WPF's y grows downward.
            float taillePix = echelle2M / 20;
            pt1 = new Point(Xinit + taillePix, Yinit - taillePix);
            pt2 = new Point(Xinit + taillePix, Yinit + taillePix);
            pt3 = new Point(Xinit - taillePix, Yinit + taillePix);
            pt4 = new Point(Xinit - taillePix, Yinit - taillePix);

            collection.Add(pt1);
            collection.Add(pt2);
            collection.Add(pt3);
            collection.Add(pt4);

            // A Polygon closes itself from the last point back to the first, so four points give
            // all four sides.
            Polygon rectangle = new Polygon();
            rectangle.Points = collection;

            // Both styles stroke and fill in one solid colour at full opacity with thickness 3, so
            // only the colour tells the two cases apart.
            if (isAmarrageLong)
            {
                paramSkinAmLong(rectangle);
            }
            else
            {
                paramSkinAmCourt(rectangle);
            }
            listeShape.Add(rectangle);
        }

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

        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

        public void paramSkinAmLong(Polygon rectangle)
        {
            rectangle.Stroke = System.Windows.Media.Brushes.Green;
            rectangle.StrokeThickness = 3;
            rectangle.Fill = System.Windows.Media.Brushes.Green;
            rectangle.Opacity = 1;
        }

        public void paramSkinAmCourt(Polygon rectangle)
        {
            rectangle.Stroke = System.Windows.Media.Brushes.Red;
            rectangle.StrokeThickness = 3;
            rectangle.Fill = System.Windows.Media.Brushes.Red;
            rectangle.Opacity = 1;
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
