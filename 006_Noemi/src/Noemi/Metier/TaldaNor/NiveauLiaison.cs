/*
 * Holds the optional components of one connecting level in a cell (myMaille) and draws them onto a
 * Plan. Each add method builds a PointInsert from three sources: the cell's X1/X2, its file's
 * Y1/Y2 and the level's Z1/Z2. It then picks a block name from the cell or its file and stores the
 * component in a field or, for Moise, appends it to a per-side list. The rm methods null the field
 * or clear the list, and the is* properties simply test for null. The tube, Moise and side Diago
 * add methods do nothing while GetNiveauDessus() returns null. tracer draws every present
 * component and, when a Plancher exists, adds side ledgers computed on the spot from the
 * neighbouring levels, picking a reinforced block when a load estimate passes a per-span
 * threshold.
 */
using System;
using System.Collections.Generic;

namespace Noemi.Metier.TaldaNor
{
    /// <summary>
    /// Sides are named Int (the file's Y2 edge), Ext (Y1), G (the cell's X1 edge) and D (X2). The
    /// add methods keep to these anchors, and inverse flags only move the anchor along the same
    /// side.
    /// </summary>
    public class NiveauLiaison: NiveauDeBase
    {
        /// <summary>
        /// Null means no floor; isPlancher, isAcces and isPorteeX all read through it, so all three
        /// are false when it is null.
        /// </summary>
        protected Plancher plancher = null;

        /// <summary>
        /// TubeCollier on the Int (Y2) and Ext (Y1) sides; null means absent.
        /// </summary>
        protected TubeCollier tubeColInt = null;
        protected TubeCollier tubeColExt = null;

        /// <summary>
        /// One Diago per side plus one in the horizontal plane. Each add replaces the previous one
        /// and each rm sets it back to null.
        /// </summary>
        protected Diago diagoInt = null;
        protected Diago diagoExt = null;
        protected Diago diagoG = null;
        protected Diago diagoD = null;
        protected Diago diagoHorizontal = null;

        /// <summary>
        /// One Console per side; tracer draws each only when it is not null.
        /// </summary>
        protected Console consoleInt = null;
        protected Console consoleExt = null;
        protected Console consoleG = null;
        protected Console consoleD = null;

        /// <summary>
        /// One GardeCorps per side, replaced on each add.
        /// </summary>
        protected GardeCorps gardeCorpsInt = null;
        protected GardeCorps gardeCorpsExt = null;
        protected GardeCorps gardeCorpsG = null;
        protected GardeCorps gardeCorpsD = null;

        /// <summary>
        /// One Amarrage per side, each placed 0.2 below Z2 by its add method.
        /// </summary>
        protected Amarrage amarrageInt = null;
        protected Amarrage amarrageExt = null;
        protected Amarrage amarrageG = null;
        protected Amarrage amarrageD = null;

        public override bool isPlancher
        {
            get { return plancher != null; }
        }

        public override bool isAcces
        {
            get { return plancher != null && plancher.isAcces; }
        }

        public override bool isPorteeX
        {
            get { return plancher != null && plancher.isPorteeX; }
        }

        public override bool isRenforcee { get; protected set; }

        /// <summary>
        /// Every is* property here is a null test on its field, and tracer relies on these tests
        /// before calling tracer on the component.
        /// </summary>
        public bool isTubeColInt
        {
            get { return tubeColInt != null; }
        }

        public bool isTubeColExt
        {
            get { return tubeColExt != null; }
        }

        public override bool isDiagoInt
        {
            get { return diagoInt != null; }
        }

        public override bool isDiagoExt
        {
            get { return diagoExt != null; }
        }

        public override bool isDiagoG
        {
            get { return diagoG != null; }
        }

        public override bool isDiagoD
        {
            get { return diagoD != null; }
        }

        public override bool isDiagoHorizontal
        {
            get { return diagoHorizontal != null; }
        }

        //CONSOLE:
        public override bool isConsoleInt
        {
            get { return consoleInt != null; }
        }

        public override bool isConsoleExt
        {
            get { return consoleExt != null; }
        }

        public override bool isConsoleG
        {
            get { return consoleG != null; }
        }

        public override bool isConsoleD
        {
            get { return consoleD != null; }
        }

        //GARDE CORPS:
        public override bool isGardeCorpsInt
        {
            get { return gardeCorpsInt != null; }
        }

        public override bool isGardeCorpsExt
        {
            get { return gardeCorpsExt != null; }
        }

        public override bool isGardeCorpsG
        {
            get { return gardeCorpsG != null; }
        }

        public override bool isGardeCorpsD
        {
            get { return gardeCorpsD != null; }
        }

        //AMARRAGE:
        public override bool isAmarrageInt
        {
            get { return amarrageInt != null; }
        }

        public override bool isAmarrageExt
        {
            get { return amarrageExt != null; }
        }

        public override bool isAmarrageG
        {
            get { return amarrageG != null; }
        }

        public override bool isAmarrageD
        {
            get { return amarrageD != null; }
        }


        /// <summary>
        /// Unlike the single-component fields, each side keeps a list. Every addMoise* call appends
        /// one or two Moise (at Z1 and optionally Z2), so calling it twice without the matching
        /// rmMoise* draws duplicates.
        /// </summary>
        protected List<Moise> moiseInt = new List<Moise>();
        protected List<Moise> moiseExt = new List<Moise>();
        protected List<Moise> moiseG = new List<Moise>();
        protected List<Moise> moiseD = new List<Moise>();

        //CONSTRUCTOR:
        public NiveauLiaison() : base()
        {
            // A default height of 1 selects the H100 tube block in GetBlocContreventementTC and
            // the plain Diago blocks. Those switch to their 2m variants only when hauteur is above
            // 1.
            hauteur = 1;
        }

        private string GetBlocContreventementTC(double hauteur)
        {
            // Math.Round uses banker's rounding by default. A hauteur of 1.4 rounds to 1 and gets
            // H100, while 1.5 rounds to 2 and gets H200. Any value that does not round to 1, such
            // as 0.4 or 3, also gets H200.
            if (Math.Round(hauteur) != 1.0)
                return myMaille.BlocContreventementTC_H200_X;
            return myMaille.BlocContreventementTC_H100_X;
        }

        private float calculerAngle(double coteOppose, double coteAdjacent)
        {
            // Returns atan(opposite/adjacent) in degrees, e.g. 0.25 / 2.5 gives atan(0.1) ≈ 5.71.
            // The division is on doubles, so an adjacent side of 0 gives ±90 rather than an
            // exception, and 0/0 gives NaN.
            return (float)((float)Math.Atan(coteOppose / coteAdjacent) * (180 / Math.PI));
        }

        public void addTubeCollierInt(double longueur)
        {
            // Returns without touching tubeColInt when no level is above, so a tube added earlier
            // stays in place.
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointTubeCollier = new PointInsert();
            pointTubeCollier.X = myMaille.X1;
            pointTubeCollier.Y = myMaille.myFile.Y2;
            pointTubeCollier.Z = Z1;
            pointTubeCollier.mirror = Mirror.X;
            // Both sides of the slope are in metres: the cell length is converted from cm here,
            // and the right-hand neighbour's decalageY1 offset is divided by 100 below. With a 250
            // cm cell and an offset of 25, the slope is atan(0.25/2.5) ≈ 5.71, giving an angle of
            // about 174.29 with the X mirror.
            float longueurMaille = (float)(myMaille.cmLongeurMaille / 100f);
            float deltCote = (float)myMaille.myFile.GetMailleDroite(myMaille).decalageY1;
            pointTubeCollier.angle = 180 - calculerAngle(deltCote / 100.0f, longueurMaille);
            // The block depends only on hauteur; longueur and hauteur are passed through to
            // TubeCollier unchanged.
            tubeColInt = new TubeCollier(pointTubeCollier, GetBlocContreventementTC(hauteur), longueur, hauteur);
        }

        public void addTubeCollierExt(double longueur)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointTubeCollier = new PointInsert();
            pointTubeCollier.X = myMaille.X1;
            pointTubeCollier.Y = myMaille.myFile.Y1;
            pointTubeCollier.Z = Z1;
            pointTubeCollier.mirror = Mirror.none;
            float longueurMaille = (float)(myMaille.cmLongeurMaille / 100f);
            // Mirrors the Int case: the Ext side reads the neighbour's decalageY2 and negates the
            // slope. The same 25 cm offset over 2.5 m therefore gives about -5.71 degrees.
            float deltCote = (float)myMaille.myFile.GetMailleDroite(myMaille).decalageY2;
            pointTubeCollier.angle = -calculerAngle(deltCote / 100.0f, longueurMaille);

            tubeColExt = new TubeCollier(pointTubeCollier, GetBlocContreventementTC(hauteur), longueur, hauteur);
        }

        public void addMoiseInt(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointMoised = new PointInsert();

            // inverse moves the anchor from X1 to X2 along the Y2 edge and drops the X mirror; the
            // angle stays 180 either way.
            if (!inverse)
            {
                pointMoised.X = myMaille.X1;
                pointMoised.Y = myMaille.myFile.Y2;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.X;
                pointMoised.angle = 180;
            }
            else
            {
                pointMoised.X = myMaille.X2;
                pointMoised.Y = myMaille.myFile.Y2;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.none;
                pointMoised.angle = 180;
            }
            // Int and Ext Moise use the cell's BlocMoise_X, while G and D use the file's
            // BlocMoiseLiaison_Y.
            moiseInt.Add(new Moise(pointMoised, myMaille.BlocMoise_X));
            if (addMoiseHaut)
            {
                // The optional upper Moise starts from DeepCopy of the lower point, and only its Z
                // is changed to Z2.
                var moiseHaut = pointMoised.DeepCopy();
                moiseHaut.Z = Z2;
                moiseInt.Add(new Moise(moiseHaut, myMaille.BlocMoise_X));
            }
        }

        public void rmMoiseInt()
        {
            // Removes every Moise on this side, including any upper ones added with addMoiseHaut.
            moiseInt.Clear();
        }

        public void addMoiseExt(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointMoised = new PointInsert();
            // No angle is set on the Ext side, so both variants keep PointInsert's default angle.
            // inverse moves the anchor to X2 and adds the X mirror.
            if (!inverse)
            {
                pointMoised.X = myMaille.X1;
                pointMoised.Y = myMaille.myFile.Y1;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.none;
            }
            else
            {
                pointMoised.X = myMaille.X2;
                pointMoised.Y = myMaille.myFile.Y1;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.X;
            }
            moiseExt.Add(new Moise(pointMoised, myMaille.BlocMoise_X));
            if (addMoiseHaut)
            {
                var moiseHaut = pointMoised.DeepCopy();
                moiseHaut.Z = Z2;
                moiseExt.Add(new Moise(moiseHaut, myMaille.BlocMoise_X));
            }
        }

        public void rmMoiseExt()
        {
            moiseExt.Clear();
        }

        public void addMoiseG(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointMoised = new PointInsert();
            // The G side stays on X1 with angle 270. inverse only switches the anchor from Y1 to
            // Y2 and the mirror from X to none.
            if (!inverse)
            {
                pointMoised.X = myMaille.X1;
                pointMoised.Y = myMaille.myFile.Y1;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.X;
                pointMoised.angle = 270;
            }
            else
            {
                pointMoised.X = myMaille.X1;
                pointMoised.Y = myMaille.myFile.Y2;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.none;
                pointMoised.angle = 270;
            }
            moiseG.Add(new Moise(pointMoised, myMaille.myFile.BlocMoiseLiaison_Y));
            if (addMoiseHaut)
            {
                var moiseHaut = pointMoised.DeepCopy();
                moiseHaut.Z = Z2;
                moiseG.Add(new Moise(moiseHaut, myMaille.myFile.BlocMoiseLiaison_Y));
            }
        }

        public void rmMoiseG()
        {
            moiseG.Clear();
        }

        public void addMoiseD(bool inverse, bool addMoiseHaut)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointMoised = new PointInsert();
            // The D side is the X2 counterpart of G, at angle 90. inverse switches the anchor from
            // Y1 to Y2 and adds the X mirror.
            if (!inverse)
            {
                pointMoised.X = myMaille.X2;
                pointMoised.Y = myMaille.myFile.Y1;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.none;
                pointMoised.angle = 90;
            }
            else
            {
                pointMoised.X = myMaille.X2;
                pointMoised.Y = myMaille.myFile.Y2;
                pointMoised.Z = Z1;
                pointMoised.mirror = Mirror.X;
                pointMoised.angle = 90;
            }
            moiseD.Add(new Moise(pointMoised, myMaille.myFile.BlocMoiseLiaison_Y));
            if (addMoiseHaut)
            {
                var moiseHaut = pointMoised.DeepCopy();
                moiseHaut.Z = Z2;
                moiseD.Add(new Moise(moiseHaut, myMaille.myFile.BlocMoiseLiaison_Y));
            }
        }

        public void rmMoiseD()
        {
            moiseD.Clear();
        }

        public void addDiagoInt(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointDiago = new PointInsert();
            if (!inverse)
            {
                pointDiago.X = myMaille.X1;
                pointDiago.Y = myMaille.myFile.Y2;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.X;
                pointDiago.angle = 180;
            }
            else
            {
                pointDiago.X = myMaille.X2;
                pointDiago.Y = myMaille.myFile.Y2;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.none;
                pointDiago.angle = 180;
            }
            // The comparison is strict: hauteur 1 picks BlocDiago_X, and anything above, e.g. 1.2
            // or 2, picks BlocDiago_X2m. A hauteur of 1.2 therefore gets a 2m Diago but, through
            // rounding, an H100 tube.
            var blocName = (hauteur > 1.0f) ? myMaille.BlocDiago_X2m : myMaille.BlocDiago_X;
            diagoInt = new Diago(pointDiago, blocName);
        }

        public void rmDiagoInt()
        {
            // Nulling the field turns isDiagoInt false, so tracer skips it.
            diagoInt = null;
        }

        public void addDiagoExt(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointDiago = new PointInsert();
            // As in addMoiseExt, the angle is left at its default here; inverse moves the anchor
            // to X2 with the X mirror.
            if (!inverse)
            {

                pointDiago.X = myMaille.X1;
                pointDiago.Y = myMaille.myFile.Y1;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.none;
            }
            else
            {
                pointDiago.X = myMaille.X2;
                pointDiago.Y = myMaille.myFile.Y1;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.X;
            }
            var blocName = (hauteur > 1.0f) ? myMaille.BlocDiago_X2m : myMaille.BlocDiago_X;
            diagoExt = new Diago(pointDiago, blocName);
        }

        public void rmDiagoExt()
        {
            diagoExt = null;
        }



        public void addDiagoG(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointDiago = new PointInsert();
            if (!inverse)
            {
                pointDiago.X = myMaille.X1;
                pointDiago.Y = myMaille.myFile.Y1;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.X;
                pointDiago.angle = 270;
            }
            else
            {
                pointDiago.X = myMaille.X1;
                pointDiago.Y = myMaille.myFile.Y2;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.none;
                pointDiago.angle = 270;
            }
            // Side diagonals take their blocks from the file rather than the cell, with the same
            // hauteur > 1 switch to the 2m variant.
            var blocName = (hauteur > 1.0f) ? myMaille.myFile.BlocDiagoLiaison_Y2m : myMaille.myFile.BlocDiagoLiaison_Y;
            diagoG = new Diago(pointDiago, blocName);
        }

        public void rmDiagoG()
        {
            diagoG = null;
        }

        public void addDiagoD(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;
            PointInsert pointDiago = new PointInsert();
            if (!inverse)
            {
                pointDiago.X = myMaille.X2;
                pointDiago.Y = myMaille.myFile.Y1;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.none;
                pointDiago.angle = 90;
            }
            else
            {
                pointDiago.X = myMaille.X2;
                pointDiago.Y = myMaille.myFile.Y2;
                pointDiago.Z = Z1;
                pointDiago.mirror = Mirror.X;
                pointDiago.angle = 90;
            }
            var blocName = (hauteur > 1.0f) ? myMaille.myFile.BlocDiagoLiaison_Y2m : myMaille.myFile.BlocDiagoLiaison_Y;
            diagoD = new Diago(pointDiago, blocName);
        }

        public void rmDiagoD()
        {
            diagoD = null;
        }

        public void addDiagoHorizontal()
        {
            // Uses a raise of 0.25 above Z1.
            addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// Unlike the other Diago adds, this one does not require GetNiveauDessus() to return a
        /// level.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            float longueur = myMaille.longueur;
            float largeur = myMaille.myFile.largeur;
            // The anchor depends on which dimension is smaller. A 2.5 long cell in a 0.7 wide file
            // is not inverse and starts at X1,Y1, mirrored in Y at 90 degrees. A 0.7 long cell in
            // a 1.0 wide file is inverse and starts at X2,Y2 at 180 degrees. Equal dimensions
            // count as not inverse.
            bool inverse = (longueur < largeur);
            PointInsert pointDiago = new PointInsert();
            if (!inverse)
            {
                pointDiago.X = myMaille.X1;
                pointDiago.Y = myMaille.myFile.Y1;
                pointDiago.Z = Z1 + decalageZ;
                pointDiago.mirror = Mirror.Y;
                pointDiago.angle = 90;
            }
            else
            {
                pointDiago.X = myMaille.X2;
                pointDiago.Y = myMaille.myFile.Y2;
                pointDiago.Z = Z1 + decalageZ;
                pointDiago.mirror = Mirror.none;
                pointDiago.angle = 180;
            }
            diagoHorizontal = new Diago(pointDiago, myMaille.BlocDiago_H);
        }

        public void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Chooses a floor block from the cell, falls back to the other orientation when the
        /// requested one has no block, and places it. The resulting Plancher's acces and porteeX
        /// then drive isAcces and isPorteeX.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            string blocPlancher = null;
            PointInsert p;
            if (acces)
            {
                // An access floor is refused when the level directly above or below already has a
                // floor, and the existing plancher is then left as it was.
                INiveau nivUp = GetNiveauDessus();
                if (nivUp != null && nivUp.isPlancher)
                    return;
                INiveau nivDown = myMaille.GetNiveauDessous(this);
                if (nivDown != null && nivDown.isPlancher)
                    return;
                if (porteeX)
                {
                    // When BlocAccesPortX is null, the plain access block is used and porteeX is
                    // cleared, so the floor is placed and recorded as not spanning X.
                    if (myMaille.BlocAccesPortX != null)
                        blocPlancher = myMaille.BlocAccesPortX;
                    else if (myMaille.BlocAcces != null)
                    {
                        blocPlancher = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocAcces != null)
                        blocPlancher = myMaille.BlocAcces;

                }
            }
            else
            {
                // Ordinary floors follow the same fallback with BlocPlancherPortX and
                // BlocPlancher, but without the neighbour checks.
                if (porteeX)
                {
                    if (myMaille.BlocPlancherPortX != null)
                        blocPlancher = myMaille.BlocPlancherPortX;
                    else if (myMaille.BlocPlancher != null)
                    {
                        blocPlancher = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocPlancher != null)
                        blocPlancher = myMaille.BlocPlancher;
                }
            }

            // Reached with no usable block when the cell has neither variant, or only an empty
            // name. Nothing is created and any existing floor is kept.
            if (string.IsNullOrEmpty(blocPlancher))
                return;

            p = new PointInsert();
            // An X-spanning floor is anchored at X2,Y1 and turned 90 degrees.
            if (porteeX)
            {
                p.X = myMaille.X2;
                p.Y = myMaille.myFile.Y1;
                p.Z = Z1;
                p.angle = 90;
            }
            else
            {
                // A floor not spanning X on a cell of 0.5 or shorter still uses the rotated X2,Y1
                // placement, though it is recorded with porteeX false. Longer cells anchor at
                // X1,Y1 with the default angle.
                if (myMaille.longueur <= .5f)
                {
                    p.X = myMaille.X2;
                    p.Y = myMaille.myFile.Y1;
                    p.Z = Z1;
                    p.angle = 90;
                }
                else
                {
                    p.X = myMaille.X1;
                    p.Y = myMaille.myFile.Y1;
                    p.Z = Z1;
                }
            }
            plancher = new Plancher(p, blocPlancher, acces, porteeX);
        }

        public void rmPlancher()
        {
            plancher = null;
        }

        public void addGardeCorpsInt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X2;
            p.Y = myMaille.myFile.Y2;
            p.Z = Z1;
            p.mirror = Mirror.none;
            p.angle = 180;
            // Without a dedicated guardrail block, the GardeCorps is assembled from the cell's
            // Moise block and its guardrail tube block. Otherwise the guardrail block is used with
            // the cell's decalageGardeCorps offset.
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
            {
                gardeCorpsInt = new GardeCorps(p, myMaille.BlocMoise_X, myMaille.BlocGCTube_X);
            }
            else
            {
                gardeCorpsInt = new GardeCorps(p, myMaille.BlocGardeCorps_X, myMaille.decalageGardeCorps);
            }
        }

        public void rmGardeCorpsInt()
        {
            gardeCorpsInt = null;
        }

        public void addGardeCorpsExt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z1;
            p.mirror = Mirror.none;
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
            {
                gardeCorpsExt = new GardeCorps(p, myMaille.BlocMoise_X, myMaille.BlocGCTube_X);
            }
            else
            {
                gardeCorpsExt = new GardeCorps(p, myMaille.BlocGardeCorps_X, myMaille.decalageGardeCorps);
            }
        }

        public void rmGardeCorpsExt()
        {
            gardeCorpsExt = null;
        }

        public void addGardeCorpsG()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y2;
            p.Z = Z1;
            p.mirror = Mirror.none;
            p.angle = 270;
            // Side guardrails read their blocks from the file, but the offset still comes from the
            // cell.
            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y))
            {
                gardeCorpsG = new GardeCorps(p, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocGCTube_Y);
            }
            else
            {
                gardeCorpsG = new GardeCorps(p, myMaille.myFile.BlocGardeCorps_Y, myMaille.decalageGardeCorps);
            }
        }

        public void rmGardeCorpsG()
        {
            gardeCorpsG = null;
        }


        public void addGardeCorpsD()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X2;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z1;
            p.mirror = Mirror.none;
            p.angle = 90;
            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y))
            {
                gardeCorpsD = new GardeCorps(p, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocGCTube_Y);
            }
            else
            {
                gardeCorpsD = new GardeCorps(p, myMaille.myFile.BlocGardeCorps_Y, myMaille.decalageGardeCorps);
            }
        }

        public void rmGardeCorpsD()
        {
            gardeCorpsD = null;
        }

        public void addAmarrageInt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y2;
            // Each Amarrage sits 0.2 below Z2, e.g. 2.8 for a Z2 of 3.0. Int keeps the default
            // angle, while Ext turns 180, G 90 and D 270. G and D use the file's
            // BlocAmarrageLong_Y.
            p.Z = Z2 - .2f;
            amarrageInt = new Amarrage(p, myMaille.BlocAmarrageLong_X, true);
        }

        public void addAmarrageExt()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - .2f;
            p.angle = 180;
            amarrageExt = new Amarrage(p, myMaille.BlocAmarrageLong_X, true);
        }

        public void addAmarrageG()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X1;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - .2f;
            p.angle = 90;
            amarrageG = new Amarrage(p, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        public void addAmarrageD()
        {
            PointInsert p = new PointInsert();
            p.X = myMaille.X2;
            p.Y = myMaille.myFile.Y1;
            p.Z = Z2 - .2f;
            p.angle = 270;
            amarrageD = new Amarrage(p, myMaille.myFile.BlocAmarrageLong_Y, true);
        }


        /// <summary>
        /// The Plinthe adds reuse the guardrail anchors and angles on each side and, like them, do
        /// not depend on a level above. Int and Ext use the cell's X block, and G and D use the
        /// file's Y block.
        /// </summary>
        public void addPlintheInt()
        {
            PointInsert pointDiago = new PointInsert();
            pointDiago.X = myMaille.X2;
            pointDiago.Y = myMaille.myFile.Y2;
            pointDiago.Z = Z1;
            pointDiago.mirror = Mirror.none;
            pointDiago.angle = 180;
            plintheInt = new Plinthe(pointDiago, myMaille.BlocPlinthe_X);
        }
        public void addPlintheExt()
        {
            PointInsert pointDiago = new PointInsert();
            pointDiago.X = myMaille.X1;
            pointDiago.Y = myMaille.myFile.Y1;
            pointDiago.Z = Z1;
            pointDiago.mirror = Mirror.none;
            plintheExt = new Plinthe(pointDiago, myMaille.BlocPlinthe_X);
        }
        public void addPlintheG()
        {
            PointInsert pointDiago = new PointInsert();
            pointDiago.X = myMaille.X1;
            pointDiago.Y = myMaille.myFile.Y2;
            pointDiago.Z = Z1;
            pointDiago.mirror = Mirror.none;
            pointDiago.angle = 270;
            plintheG = new Plinthe(pointDiago, myMaille.myFile.BlocPlinthe_Y);
        }
        public void addPlintheD()
        {
            PointInsert pointDiago = new PointInsert();
            pointDiago.X = myMaille.X2;
            pointDiago.Y = myMaille.myFile.Y1;
            pointDiago.Z = Z1;
            pointDiago.mirror = Mirror.none;
            pointDiago.angle = 90;
            plintheD = new Plinthe(pointDiago, myMaille.myFile.BlocPlinthe_Y);
        }


        //TRACER
        public override void tracer(Plan myPlan)
        {
            // The floor's edge ledgers are not stored. They are recomputed from the current
            // neighbours on every call, so changes to adjacent levels show up at the next draw.
            if (isPlancher)
            {
                plancher.tracer(myPlan);
                tracerMoisePlancherX(myPlan);
                tracerMoisePlancherY(myPlan);
            }
            if (isGardeCorpsExt)
                gardeCorpsExt.tracer(myPlan);
            if (isGardeCorpsInt)
                gardeCorpsInt.tracer(myPlan);
            if (isGardeCorpsG)
                gardeCorpsG.tracer(myPlan);
            if (isGardeCorpsD)
                gardeCorpsD.tracer(myPlan);

            // Every Moise in the side lists is drawn, upper ones included, in the order they were
            // added.
            foreach (var m in moiseExt)
                m.tracer(myPlan);
            foreach (var m in moiseInt)
                m.tracer(myPlan);
            foreach (var m in moiseG)
                m.tracer(myPlan);
            foreach (var m in moiseD)
                m.tracer(myPlan);

            // The remaining components are drawn only when present, grouped by kind: tubes,
            // diagonals, consoles, ties, then Plinthe.
            if (isTubeColInt)
                tubeColInt.tracer(myPlan);
            if (isTubeColExt)
                tubeColExt.tracer(myPlan);
            if (isDiagoExt)
                diagoExt.tracer(myPlan);
            if (isDiagoInt)
                diagoInt.tracer(myPlan);
            if (isDiagoG)
                diagoG.tracer(myPlan);
            if (isDiagoD)
                diagoD.tracer(myPlan);
            if (isDiagoHorizontal)
                diagoHorizontal.tracer(myPlan);
            if (isConsoleExt)
                consoleExt.tracer(myPlan);
            if (isConsoleInt)
                consoleInt.tracer(myPlan);
            if (isConsoleG)
                consoleG.tracer(myPlan);
            if (isConsoleD)
                consoleD.tracer(myPlan);

            if (isAmarrageExt)
                amarrageExt.tracer(myPlan);
            if (isAmarrageInt)
                amarrageInt.tracer(myPlan);
            if (isAmarrageG)
                amarrageG.tracer(myPlan);
            if (isAmarrageD)
                amarrageD.tracer(myPlan);

            if (isPlintheG)
                plintheG.tracer(myPlan);
            if (isPlintheD)
                plintheD.tracer(myPlan);
            if (isPlintheInt)
                plintheInt.tracer(myPlan);
            if (isPlintheExt)
                plintheExt.tracer(myPlan);
        }


        /// <summary>
        /// Only an X-spanning floor can need a reinforced X ledger. The loaded width is half the
        /// file width, plus half the neighbour's file width when the neighbour is also an
        /// X-spanning NiveauLiaison. verifMoise then gets the cell length as the span and the file
        /// width as its third argument.
        /// </summary>
        private bool isMoiseRenforceeX(INiveau _nivAdjacent)
        {
            if (!isPorteeX)
                return false;
            float longueurPlancher = myMaille.longueur;

            float longueurMoise = myMaille.myFile.cmLargeurMaille / 100f;
            float dimNiveau = longueurMoise / 2f;
            if (_nivAdjacent != null && _nivAdjacent is NiveauLiaison && this.isPorteeX && _nivAdjacent.isPorteeX)
            {
                float longueurMoise2 = (_nivAdjacent as NiveauLiaison).myMaille.myFile.cmLargeurMaille / 100f;
                dimNiveau += longueurMoise2 / 2f;
            }
            return verifMoise(longueurPlancher, dimNiveau, longueurMoise);
        }
        /// <summary>
        /// The Y counterpart applies to a floor not spanning X. The span passed to verifMoise is
        /// the file width. The loaded width is half the cell length plus half the cell length of a
        /// Y-spanning NiveauLiaison neighbour, and the third argument is the cell length.
        /// </summary>
        private bool isMoiseRenforceeY(INiveau _nivAdjacent)
        {
            // An X-spanning floor never gets reinforced Y ledgers.
            if (isPorteeX)
                return false;
            float longueurMoise = myMaille.myFile.cmLargeurMaille / 100f;
            float longueurPlancher = myMaille.longueur;
            float dimNiveau = longueurPlancher / 2f;
            if (_nivAdjacent != null && _nivAdjacent is NiveauLiaison && !this.isPorteeX && !_nivAdjacent.isPorteeX)
            {
                float longueurPlancher2 = (_nivAdjacent as NiveauLiaison).myMaille.longueur;
                dimNiveau += longueurPlancher2 / 2f;
            }
            return verifMoise(longueurMoise, dimNiveau, longueurPlancher);
        }
        /// <summary>
        /// Callers pass the span first, the loaded width second and the other floor dimension
        /// third. The load is the loaded width times 222, or times 172 when span and third
        /// dimension are both exactly 3. The ledger is reinforced when the load exceeds the
        /// threshold for its span.
        /// </summary>
        private bool verifMoise(float longueurMoise, float longueurPlancher, float dimNiveau)
        {
            float poids;
            if (longueurMoise == 3f && dimNiveau == 3f)
                poids = longueurPlancher * 150 + longueurPlancher * 22;
            else
                poids = longueurPlancher * 200 + longueurPlancher * 22;
			
            // The span tests are exact float comparisons. Span 0.7 is never reinforced. Spans of
            // 1.0, 1.5, 2 and 2.5 need loads above 950, 465, 179 and 98, and any other span, e.g.
            // 3 or 2.4, needs above 65. A 2.5 span with a 0.7 file alone gives 0.35 × 222 ≈ 77.7,
            // not reinforced. With a matching neighbour the width becomes 0.7, and 155.4 passes
            // 98.
            if (longueurMoise == 0.7f)//celui la on ne devrait meme pas le trouver
                return false;
            else if (longueurMoise == 1.0f)
            {
                if (poids <= 950)
                    return false;
                return true;
            }
            else if (longueurMoise == 1.5f)
            {
                if (poids <= 465)
                    return false;
                return true;
            }
            else if (longueurMoise == 2f)
            {
                if (poids <= 179)
                    return false;
                return true;
            }
            else if (longueurMoise == 2.5f)
            {
                if (poids <= 98)
                    return false;
                return true;
            }
            else
            {
                if (poids <= 65)
                    return false;
                return true;
            }
        }
        /// <summary>
        /// A front or back ledger is drawn when the neighbour is missing, a wall or empty. For a
        /// neighbouring connecting level, the front side also draws when this floor spans X or the
        /// neighbour does not, while the back side draws only when this floor spans X and the
        /// neighbour does not, or when the neighbour has no floor. This keeps a ledger shared by
        /// two floors from being drawn twice.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            INiveau nivResultat;
            bool isMoiseRenforcee;
            // When drawn, the front ledger runs from X1 along Y1 at angle 0, and its block is
            // chosen by isMoiseRenforceeX for this same front neighbour.
            nivResultat = myMaille.GetNiveauDevant(this);
            if (nivResultat == null || nivResultat is NiveauMur ||
                nivResultat is NiveauVide ||
                (nivResultat is NiveauLiaison && (this.isPorteeX || !nivResultat.isPorteeX)))
            {
                isMoiseRenforcee = isMoiseRenforceeX(nivResultat);
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X,
                    myMaille.X1,
                    myMaille.myFile.Y1,
                    Z1,
                    0);
            }
            // Example: when the level behind is a NiveauLiaison with an X-spanning floor and this
            // floor spans X too, the front ledger is drawn and the back one at Y2 is not.
            nivResultat = myMaille.GetNiveauDerriere(this);
            if (nivResultat == null || nivResultat is NiveauMur ||
                nivResultat is NiveauVide ||
                (nivResultat is NiveauLiaison &&
                (!nivResultat.isPlancher || (this.isPorteeX && !nivResultat.isPorteeX))))
            {
                isMoiseRenforcee = isMoiseRenforceeX(nivResultat);
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X,
                    myMaille.X1,
                    myMaille.myFile.Y2,
                    Z1,
                    0);
            }
        }
        /// <summary>
        /// The same sharing rule applies along Y. The left side draws unless this floor spans X and
        /// the neighbour does not, and the right side draws only when this floor spans Y and the
        /// neighbour spans X; both also draw when the neighbour has no floor.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            INiveau nivResultat;
            bool isMoiseRenforcee;
            // The left ledger sits at X1,Y1 and the right one at X2,Y1, both at angle 90 with
            // file-level blocks. Their reinforcement comes from isMoiseRenforceeY, which is always
            // false for an X-spanning floor.
            nivResultat = myMaille.GetNiveauGauche(this);
            if (nivResultat == null || nivResultat is NiveauMur ||
                nivResultat is NiveauVide ||
                (nivResultat is NiveauLiaison &&
                (!nivResultat.isPlancher || !this.isPorteeX || nivResultat.isPorteeX)))
            {
                isMoiseRenforcee = isMoiseRenforceeY(nivResultat);
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y,
                     myMaille.X1,
                     myMaille.myFile.Y1,
                     Z1,
                     90);
            }
            // Example: with Y-spanning floors on both sides, the left ledger is drawn but the
            // right one is not, since the right-hand neighbour has a floor and does not span X.
            nivResultat = myMaille.GetNiveauDroite(this);
            if (nivResultat == null || nivResultat is NiveauMur ||
                nivResultat is NiveauVide ||
                (nivResultat is NiveauLiaison &&
                (!nivResultat.isPlancher || (!this.isPorteeX && nivResultat.isPorteeX))))
            {
                isMoiseRenforcee = isMoiseRenforceeY(nivResultat);
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y,
                    myMaille.X2,
                    myMaille.myFile.Y1,
                    Z1,
                    90);
            }
        }
    }
}
