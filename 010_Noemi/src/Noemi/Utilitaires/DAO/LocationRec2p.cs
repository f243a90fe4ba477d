/*
 * Turns the axis-aligned box spanned by p1 and p2 into a Rec anchored at p1. The signs of the
 * offsets pick a quarter-turn angle and decide whether |dx| or |dy| becomes D1, so D1 always lies
 * along the rotated first axis. A zero offset counts as positive.
 */
using System;
using System.Windows;

namespace Noemi.Utilitaires.DAO
{
    public class LocationRec2p
    {
        public LocationRec2p()
        {

        }

        public Rec calculerRec(Point p1, Point p2)
        {
            Point distPoints = p2 - p1;

            double dist1 = Math.Abs(distPoints.X);
            double dist2 = Math.Abs(distPoints.Y);
            Rec rec;

            // Example: p1 (0,0) and p2 (-3,5) give dx < 0 and dy ≥ 0, so D1 is 5, D2 is 3 and the
            // angle is π/2.
            if (distPoints.X >= 0)
            {
                if (distPoints.Y >= 0)
                {
                    rec = new Rec(dist1, dist2);
                    rec.Angle = 0;
                }
                else
                {
                    rec = new Rec(dist2, dist1);
                    rec.Angle = Math.PI * 3 / 2;
                }
            }
            else
            {
                if (distPoints.Y >= 0)
                {
                    rec = new Rec(dist2, dist1);
                    rec.Angle = Math.PI / 2;
                }
                else
                {
                    rec = new Rec(dist1, dist2);
                    rec.Angle = Math.PI;
                }

            }

            rec.point = p1;

            return rec;
        }

    }

}
