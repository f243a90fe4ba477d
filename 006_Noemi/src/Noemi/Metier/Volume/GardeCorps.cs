/*
 * Models a guardrail anchored at one point and built from up to three blocks: a rail, ledgers
 * (moise) and a plinthe. tracer picks one of three layouts. A moise rail gets two ledgers plus the
 * plinthe. A stair rail is a single mirrored rail. Any other rail is a single rail plus the
 * plinthe. Every layout then stacks extra ledgers every 0.5 from 1.5 up to hauteurGardeCorps.
 * getPoids follows the same branch order when it sums catalogue weights. GardeCorpsPassagePieton
 * overrides tracer with a fixed ledger layout.
 */
using System;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    [XmlInclude(typeof(GardeCorpsPassagePieton))]
    public class GardeCorps : ITracable
    {
        public PointInsert point;
        public string blocGardeCorps, blocMoise, blocPlinthe;
        public bool isGCMoise = false;
        public bool isPlynthe = true;
        public float hauteurGardeCorps, decalageGardeCorps;
        public bool isEscalier = false;

        public GardeCorps()
        {
        }

        /// <summary>
        /// This is the moise variant with no rail block. Its height of 1 means no extra ledgers are
        /// stacked, because the first one would sit at 1.5.
        /// </summary>
        public GardeCorps(PointInsert point, string blocMoise, string blocPlinthe)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = true;
            this.hauteurGardeCorps = 1f;
            this.decalageGardeCorps = 0f;
        }

        /// <summary>
        /// This is a single rail with the default height of 1 and no vertical offset.
        /// </summary>
        public GardeCorps(PointInsert point, string blocGardeCorps, string blocMoise, string blocPlinthe)
        {
            this.point = point;
            this.blocGardeCorps = blocGardeCorps;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = false;
            this.hauteurGardeCorps = 1f;
            this.decalageGardeCorps = 0f;
        }

        /// <summary>
        /// This is the moise variant with a chosen height. For example, a height of 2 adds extra
        /// ledgers at 1.5 and 2 above the point.
        /// </summary>
        public GardeCorps(PointInsert point, string blocMoise, string blocPlinthe, float hauteurGardeCorps)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = true;
            this.hauteurGardeCorps = hauteurGardeCorps;
            this.decalageGardeCorps = 0f;
        }

        public GardeCorps(PointInsert point, string blocGardeCorps, string blocMoise, string blocPlinthe, float hauteurGardeCorps)
        {
            this.point = point;
            this.blocGardeCorps = blocGardeCorps;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = false;
            this.hauteurGardeCorps = hauteurGardeCorps;
            this.decalageGardeCorps = 0f;
        }

        /// <summary>
        /// decalageGardeCorps raises only the rail block; the plinthe and the ledgers keep the
        /// point's own Z.
        /// </summary>
        public GardeCorps(PointInsert point, string blocGardeCorps, string blocMoise, string blocPlinthe, float hauteurGardeCorps, float decalageGardeCorps)
        {
            this.point = point;
            this.blocGardeCorps = blocGardeCorps;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = false;
            this.hauteurGardeCorps = hauteurGardeCorps;
            this.decalageGardeCorps = decalageGardeCorps;
        }

        /// <summary>
        /// isEscalier only matters when isGCMoise is false, and this constructor always sets it
        /// false.
        /// </summary>
        public GardeCorps(PointInsert point, string blocGardeCorps, string blocMoise, string blocPlinthe, float hauteurGardeCorps, float decalageGardeCorps, Boolean isEscalier)
        {
            this.point = point;
            this.blocGardeCorps = blocGardeCorps;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            this.isGCMoise = false;
            this.hauteurGardeCorps = hauteurGardeCorps;
            this.decalageGardeCorps = decalageGardeCorps;
            this.isEscalier = isEscalier;
        }

        /// <summary>
        /// Overwrites the three block names and moves the point in place. isGCMoise, isEscalier and
        /// the heights stay unchanged.
        /// </summary>
        public void redefineBloc(string blocGardeCorps, string blocMoise, string blocPlinthe, float X, float Y, float Z)
        {
            this.blocGardeCorps = blocGardeCorps;
            this.blocMoise = blocMoise;
            this.blocPlinthe = blocPlinthe;
            point.X = X;
            point.Y = Y;
            point.Z = Z;
        }

        public virtual void tracer(Plan myPlan)
        {
            Boolean ecrireDxf = myPlan.ecrireDxf != null;

            // The order of the tests matters: isGCMoise wins over isEscalier, and the stair branch
            // draws no plinthe.
            if (this.isGCMoise)
            {
                this.tracerGardeCorpsMoise(myPlan);
                this.tracerPlinthe(myPlan);
            }
            else if (this.isEscalier)
            {
                this.tracerGardeCorpsEsc(myPlan);
            }
            else
            {
                this.tracerGardeCorps(myPlan);
                this.tracerPlinthe(myPlan);
            }
            this.tracerGCSup1m(myPlan);
        }

        /// <summary>
        /// Each lookup that finds nothing adds 0. The moise case counts the ledger twice, once for
        /// each ledger drawn at 0.5 and at 1. The stair case adds no rail weight and only gets the
        /// extra ledgers.
        /// </summary>
        public float getPoids(CollectionPiece catalogue)
        {
            float poids = 0;

            if (this.isGCMoise)
            {
                om_Piece testpiece = catalogue.TrouverDXF(this.blocMoise);
                if (testpiece != null)
                {
                    poids += 2 * (float)testpiece.Poids;
                }
                om_Piece testpiece2 = catalogue.TrouverDXF(this.blocPlinthe);
                if (testpiece2 != null)
                {
                    poids += (float)testpiece2.Poids;
                }
            }
            else if (!this.isEscalier)
            {
                om_Piece testpiece = catalogue.TrouverDXF(this.blocGardeCorps);
                if (testpiece != null)
                {
                    poids += (float)testpiece.Poids;
                }
                om_Piece testpiece2 = catalogue.TrouverDXF(this.blocPlinthe);
                if (testpiece2 != null)
                {
                    poids += (float)testpiece2.Poids;
                }

            }
            // Each ledger drawn above 1 adds its weight.
            for (float z = 1.5f; z <= this.hauteurGardeCorps; z = z + 0.5f)
            {
                om_Piece testpiece = catalogue.TrouverDXF(this.blocMoise);
                if (testpiece != null)
                {
                    poids += (float)testpiece.Poids;
                }
            }
            return poids;
        }

        /// <summary>
        /// The copy keeps the offset off the stored point, which the plinthe and the extra ledgers
        /// are drawn from afterwards.
        /// </summary>
        private void tracerGardeCorps(Plan myPlan)
        {
            PointInsert pointNew = this.point.DeepCopy();
            
            pointNew.Z = pointNew.Z + this.decalageGardeCorps;
            myPlan.AddEntity(blocGardeCorps, pointNew);
        }
        /// <summary>
        /// The stair rail is always drawn mirrored in Y, whatever mirroring the stored point has.
        /// </summary>
        private void tracerGardeCorpsEsc(Plan myPlan)
        {
                PointInsert pointNew = this.point.DeepCopy();
                pointNew.Z = pointNew.Z + this.decalageGardeCorps;
                pointNew.mirrorY = true;
                myPlan.AddEntity(blocGardeCorps, pointNew);
        }
        private void tracerGardeCorpsMoise(Plan myPlan)
        {
            //GC moisé
            PointInsert pointNew = this.point.DeepCopy();

            pointNew.Z = pointNew.Z + 0.5f;
            myPlan.AddEntity(blocMoise, pointNew);

            // Z is reset from the original before the second ledger, so the offsets do not add up.
            // The ledgers land at 0.5 and 1, not at 0.5 and 1.5.
            pointNew.Z = this.point.Z;
            pointNew.Z = pointNew.Z + 1;
            myPlan.AddEntity(blocMoise, pointNew);
        }

        /// <summary>
        /// Draws a ledger every 0.5, starting 1.5 above the point, while the offset is at most
        /// hauteurGardeCorps. A height of 2.5 gives ledgers at 1.5, 2 and 2.5. The variable z
        /// tracks only the offset, so the limit does not depend on the point's own Z.
        /// </summary>
        private void tracerGCSup1m(Plan myPlan)
        {
            PointInsert pointNew = this.point.DeepCopy();
            float z = 1.5f;

            pointNew.Z = pointNew.Z + z;
            while (z <= this.hauteurGardeCorps)
            {
                myPlan.AddEntity(blocMoise, pointNew);
                z = z + 0.5f;
                pointNew.Z += 0.5f;
            }
        }

        /// <summary>
        /// isPlynthe defaults to true. Setting it to false removes the plinthe from the drawing,
        /// but getPoids still counts it.
        /// </summary>
        private void tracerPlinthe(Plan myPlan)
        {
            if (isPlynthe)
            {
                myPlan.AddEntity(this.blocPlinthe, point);
            }
        }
    }

    public class GardeCorpsPassagePieton : GardeCorps
    {
        /// <summary>
        /// When true, the ledger at height 1 is left out.
        /// </summary>
        Boolean isOuverture = false;

        public GardeCorpsPassagePieton()
            : base()
        {
        }

        /// <summary>
        /// Only the ledger block is set here; the tracer override uses no other block.
        /// </summary>
        public GardeCorpsPassagePieton(PointInsert point, string blocMoise, Boolean isOuverture)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.isGCMoise = true;
            this.hauteurGardeCorps = 1f;
            this.decalageGardeCorps = 0f;
            this.isOuverture = isOuverture;
        }


        /// <summary>
        /// Draws ledgers at 1 (unless isOuverture is set), 2 and 2.5 above the point. It does not
        /// call the base layout, so no plinthe is drawn and hauteurGardeCorps has no effect.
        /// </summary>
        public override void tracer(Plan myPlan)
        {            
            PointInsert pointNew = this.point.DeepCopy();

            //GC moisé
            pointNew.Z = pointNew.Z + 1f;
            if (!isOuverture)
            {
                myPlan.AddEntity(blocMoise, pointNew);
            }

            
            // Z is reset from the stored point each time, so each offset is measured from the base
            // and not from the previous ledger.
            pointNew.Z = this.point.Z;
            pointNew.Z = pointNew.Z + 2f;
            myPlan.AddEntity(blocMoise, pointNew);

            pointNew.Z = this.point.Z;
            pointNew.Z = pointNew.Z + 2.5f;
            myPlan.AddEntity(blocMoise, pointNew);
        }

    }
}
