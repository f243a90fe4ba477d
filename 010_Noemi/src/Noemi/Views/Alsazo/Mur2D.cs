/*
 * Draws a wall as one gray-filled polygon with corners (Xinit,Yinit), (X,Yinit), (X,Y) and
 * (Xinit,Y), added in order around the rectangle so the edges never cross. For example, Mur2D(10,
 * 50, 20, 120) fills a 40 × 100 rectangle.
 */
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    class Mur2D : IGestionShape
    {

        public List<Shape> listeShape;

        public Mur2D(float Xinit, float X, float Yinit, float Y)
        {
            listeShape = new List<Shape>();

            Polygon mur = new Polygon();
            mur.Fill = Brushes.Gray;
            System.Windows.Point A = new System.Windows.Point(Xinit, Yinit);
            System.Windows.Point B = new System.Windows.Point(X, Yinit);
            System.Windows.Point C = new System.Windows.Point(X, Y);
            System.Windows.Point D = new System.Windows.Point(Xinit, Y);
            mur.Points.Add(A);
            mur.Points.Add(B);
            mur.Points.Add(C);
            mur.Points.Add(D);
            listeShape.Add(mur);

        }

        public List<Shape> retourListeShape()
        {
            return listeShape;
        }

    }
}
