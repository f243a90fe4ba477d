/*
 * Builds one gray filled rectangle for a wall, with no outline and no mouse events wired, unlike
 * the other drawing classes here.
 */
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    class Mur2D: IGestionShape
    { 
        public List<Shape> listeShape;

        /// <summary>
        /// Corners are (Xinit,Yinit) and (X,Y), with the x pair given before the y pair. Points go
        /// around the perimeter, so the rectangle closes on whichever side of Xinit or Yinit the
        /// other corner lies.
        /// </summary>
        public Mur2D(float Xinit, float X, float Yinit, float Y)
        {
            this.listeShape = new List<Shape>();
            Polygon mur= new Polygon();
            mur.Fill = Brushes.Gray;
            System.Windows.Point p1 = new System.Windows.Point(Xinit, Yinit);
            System.Windows.Point p2 = new System.Windows.Point(X, Yinit);
            System.Windows.Point p3 = new System.Windows.Point(X, Y);
            System.Windows.Point p4 = new System.Windows.Point(Xinit, Y);
            mur.Points.Add(p1);
            mur.Points.Add(p2);
            mur.Points.Add(p3);
            mur.Points.Add(p4);
            this.listeShape.Add(mur);

        }
        public List<Shape> retourListeShape()
        {
            return this.listeShape;
        }
    }
}
