/*
 * Stores the straight-line distance from p1 to p2 and the direction of p2 as seen from p1, in
 * radians from Math.Atan2, between -π and π.
 */
using System;

namespace Noemi.Utilitaires.DAO
{
    public class Location2p
    {
        public double distance;
        public double angle;

        public Location2p()
        {

        }

        public void calculer(Point p1, Point p2)
        {
            Point distP1P2 = p2 - p1;

            distance = p1.DistanceTo(p2);
            angle = calculerAngle(distP1P2);

        }

        public double calculerAngle(Point v)
        {
            return Math.Atan2(v.Y, v.X);
        }

    }

}
