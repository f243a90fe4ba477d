/*
 * Represents a diagonal brace as one named block at one insertion point. DiagoDouble draws the
 * same block twice, with the second copy one unit higher. getPoids looks the block name up in a
 * parts catalogue. XmlInclude lets XML serialization write and read a DiagoDouble held in a
 * Diago-typed member.
 */
using System;
using System.Xml.Serialization;


namespace Noemi.Metier.Volume
{
    [XmlInclude(typeof(DiagoDouble))]
    public class Diago : ITracable
    {
        public PointInsert point;
        public string bloc;
        public Boolean isInverse;

        public Diago()
        {
        }

        public Diago(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
            // The brace counts as inverted when its point is mirrored on any axis. A null point
            // gives false instead of throwing.
            this.isInverse = (point != null && (point.mirrorX | point.mirrorY | point.mirrorZ));
        }

        public Diago(PointInsert point, string bloc, Boolean isInverse)
        {
            this.point = point;
            this.bloc = bloc;
            this.isInverse = isInverse;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerDiago(myPlan);
        }

        /// <summary>
        /// Virtual, so subclasses change how many copies are drawn while tracer stays the single
        /// entry point.
        /// </summary>
        protected virtual void tracerDiago(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, point);
        }

        /// <summary>
        /// Moves the existing point object in place instead of replacing it, so point must already
        /// be non-null.
        /// </summary>
        public void redefineBloc(String bloc, float X, float Y, float Z)
        {
            this.bloc = bloc;
            point.X = X;
            point.Y = Y;
            point.Z = Z;
        }

        /// <summary>
        /// Returns 0 when the block is not in the catalogue. A DiagoDouble still reports the weight
        /// of a single piece.
        /// </summary>
        public float getPoids(CollectionPiece catalogue)
        {
            float poids = 0;
            om_Piece testpiece = catalogue.TrouverDXF(this.bloc);
            if (testpiece != null)
            {
                poids += (float)testpiece.Poids;
            }
            return poids;
        }
    }

    public class DiagoDouble : Diago
    {
        public DiagoDouble()
            : base()
        {
        }

        /// <summary>
        /// Implicitly runs the parameterless base constructor first, then sets the same fields as
        /// the matching Diago constructor.
        /// </summary>
        public DiagoDouble(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
            this.isInverse = (point != null && (point.mirrorX | point.mirrorY | point.mirrorZ));
        }

        public DiagoDouble(PointInsert point, string bloc, Boolean isInverse)
        {
            this.point = point;
            this.bloc = bloc;
            this.isInverse = isInverse;
        }

        protected override void tracerDiago(Plan myPlan)
        {
            // The point is copied first so that raising Z for the upper brace leaves the stored
            // point unchanged. For example, Z 4 draws the block at 4 and at 5.
            PointInsert pointSup = point.copier();
            pointSup.Z = pointSup.Z + 1;

            myPlan.AddEntity(this.bloc, point);
            myPlan.AddEntity(this.bloc, pointSup);
        }
    }
}
