/*
 * Models one level of a cell (myMaille) in its row (myFile) as a set of optional parts: a floor,
 * Cadres, MoiseDiago sets, Consoles, Amarrages and inherited Plinthes. Each part has its own slot,
 * and the matching is* property reports whether that slot is non-null. Each add method builds a
 * PointInsert from the cell's X1/X2, the row's Y1/Y2, the decalage offsets and Z1 or Z2, then
 * replaces whatever the slot held. Each rm method empties its slot. tracer later walks the slots
 * in a fixed order and draws only the filled ones onto the Plan, so adds and removes can be called
 * in any order before drawing.
 */
using System;

namespace Noemi.Metier.TaldaNor
{
    public class NiveauTec : NiveauDeBase
    {
        #region "Attributs"

        /// <summary>
        /// Stays null until addPlancher finds a bloc. isPlancher, isAcces and isPorteeX all read
        /// through it, so isAcces and isPorteeX are false whenever there is no floor.
        /// </summary>
        protected Plancher plancher = null;

        /// <summary>
        /// Console slots, one per side. tracer draws each one only when it is non-null, and
        /// isConsoleInt/Ext/G/D report which are set.
        /// </summary>
        protected Console consoleInt = null;

        protected Console consoleExt = null;

        protected Console consoleG = null;

        protected Console consoleD = null;

        /// <summary>
        /// Amarrage slots, filled by addAmarrageInt/Ext/G/D. Every one is anchored 0.2 below Z2.
        /// </summary>
        protected Amarrage amarrageInt = null;

        protected Amarrage amarrageExt = null;

        protected Amarrage amarrageG = null;

        protected Amarrage amarrageD = null;

        /// <summary>
        /// Cadre slots. Int and Ext take the cell's X-direction blocs, while G and D take the row's
        /// Y-direction blocs.
        /// </summary>
        protected Cadre cadreInt = null;

        protected Cadre cadreExt = null;

        protected Cadre cadreG = null;

        protected Cadre cadreD = null;

        /// <summary>
        /// MoiseDiago slots, split by side the same way as the Cadre slots.
        /// </summary>
        protected MoiseDiago mdInt = null;

        protected MoiseDiago mdExt = null;

        protected MoiseDiago mdG = null;

        protected MoiseDiago mdD = null;

        #endregion

        #region "proprietes"

        public override bool isPlancher
        {
            get { return plancher != null; }
        }

        public override bool isAcces
        {
            get { return isPlancher && plancher.isAcces; }
        }

        public override bool isPorteeX
        {
            get { return isPlancher && plancher.isPorteeX; }
        }

        /// <summary>
        /// Unlike the other flags, this one is stored rather than derived from a slot, and only
        /// this class or a derived one can set it.
        /// </summary>
        public override bool isRenforcee { get; protected set; }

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

        /// <summary>
        /// All four GardeCorps flags are constant true at this level, whatever the slots hold; no
        /// GardeCorps object is kept here.
        /// </summary>
        public override bool isGardeCorpsInt
        {
            get { return true; }
        }

        public override bool isGardeCorpsExt
        {
            get { return true; }
        }

        public override bool isGardeCorpsG
        {
            get { return true; }
        }

        public override bool isGardeCorpsD
        {
            get { return true; }
        }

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
        /// The Cadre and MoiseDiago flags are not overrides: they exist only on this class and
        /// report slot nullness like the others.
        /// </summary>
        public bool isCadreInt
        {
            get { return cadreInt != null; }
        }

        public bool isCadreExt
        {
            get { return cadreExt != null; }
        }

        public bool isCadreG
        {
            get { return cadreG != null; }
        }

        public bool isCadreD
        {
            get { return cadreD != null; }
        }

        public bool isMDInt
        {
            get { return mdInt != null; }
        }

        public bool isMDExt
        {
            get { return mdExt != null; }
        }

        public bool isMDG
        {
            get { return mdG != null; }
        }

        public bool isMDD
        {
            get { return mdD != null; }
        }

        #endregion

        #region "Constructeurs"

        /// <summary>
        /// Sets hauteur to 1 after the base constructor has run.
        /// </summary>
        public NiveauTec() : base()
        {
            this.hauteur = 1f;
        }

        #endregion

        #region "CRUD"

        /// <summary>
        /// Places the Int Cadre on the Y2 edge, pulled back by decalageY1/100 and turned 180°.
        /// Example: Y2 = 5 and decalageY1 = 20 give Y = 4.8. Without inverse it anchors at X1
        /// mirrored in X; with inverse it anchors at X2 with no mirror. isEntree picks BlocCadreE_X
        /// instead of BlocCadre_X. Calling the method again replaces the earlier Cadre.
        /// </summary>
        public void addCadreInt(bool inverse, bool isEntree)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)(myMaille.myFile.Y2 - myMaille.decalageY1 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 180f;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(myMaille.myFile.Y2 - myMaille.decalageY1 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 180f;
            }

            string myBloc;
            if (isEntree)
                myBloc = this.myMaille.BlocCadreE_X;
            else
                myBloc = this.myMaille.BlocCadre_X;

            this.cadreInt = new Cadre(myPoint, myBloc);
        }

        public void rmCadreInt()
        {
            this.cadreInt = null;
        } 

        /// <summary>
        /// Ext counterpart on the Y1 edge, pulled back by decalageY2/100 rather than decalageY1,
        /// with no angle set here. Without inverse it anchors at X1 unmirrored; with inverse it
        /// anchors at X2 mirrored in X.
        /// </summary>
        public void addCadreExt(bool inverse, bool isEntree)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)(myMaille.myFile.Y1 - myMaille.decalageY2 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(myMaille.myFile.Y1 - myMaille.decalageY2 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
            }

            string myBloc;
            if (isEntree)
                myBloc = this.myMaille.BlocCadreE_X;
            else
                myBloc = this.myMaille.BlocCadre_X;

            this.cadreExt = new Cadre(myPoint, myBloc);
        }

        public void rmCadreExt()
        {
            this.cadreExt = null;
        }

        /// <summary>
        /// Left Cadre, always anchored at X1 and turned 270°. Without inverse it sits exactly on
        /// Y1, mirrored in X. With inverse it sits at Y2 plus decalageY2/100, unmirrored. Its bloc
        /// comes from the row (myFile) rather than from the cell.
        /// </summary>
        public void addCadreG(bool inverse, bool isEntree)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)myMaille.myFile.Y1;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 270;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)(myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 270;
            }

            string myBloc;
            if (isEntree)
                myBloc = this.myMaille.myFile.BlocCadreE_Y;
            else
                myBloc = this.myMaille.myFile.BlocCadre_Y;

            this.cadreG = new Cadre(myPoint, myBloc);
        }

        public void rmCadreG()
        {
            this.cadreG = null;
        }

        /// <summary>
        /// Right Cadre at X2, turned 90°. Without inverse it sits at Y1 minus decalageY2/100,
        /// unmirrored. With inverse it sits exactly on Y2, mirrored in X.
        /// </summary>
        public void addCadreD(bool inverse, bool isEntree)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(myMaille.myFile.Y1 - myMaille.decalageY2 / 100f);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 90;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(myMaille.myFile.Y2);
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 90;
            }

            string myBloc;
            if (isEntree)
                myBloc = this.myMaille.myFile.BlocCadreE_Y;
            else
                myBloc = this.myMaille.myFile.BlocCadre_Y;

            this.cadreD = new Cadre(myPoint, myBloc);
        }

        public void rmCadreD()
        {
            this.cadreD = null;
        }

        /// <summary>
        /// Builds the Y2-edge MoiseDiago from the cell's X-direction moise and diago blocs. Unlike
        /// the Cadres, no decalage offset is applied. Both anchors are turned 180°: X1 mirrored in
        /// X, or X2 with no mirror when inverse.
        /// </summary>
        public void addMDInt(bool inverse)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y2;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 180;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)this.myMaille.myFile.Y2;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 180;
            }

            this.mdInt = new MoiseDiago(myPoint, myMaille.BlocMoise_X, myMaille.BlocDiago_X);
        }

        public void rmMDInt()
        {
            this.mdInt = null;
        }

        /// <summary>
        /// Y1-edge version with no angle set: X1 unmirrored, or X2 mirrored in X when inverse.
        /// </summary>
        public void addMDExt(bool inverse)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y1;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)this.myMaille.myFile.Y1;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
            }

            this.mdExt = new MoiseDiago(myPoint, myMaille.BlocMoise_X, myMaille.BlocDiago_X);
        }

        public void rmMDExt()
        {
            this.mdExt = null;
        }

        /// <summary>
        /// Left side at X1, turned 270°, using the row's Y-direction blocs. inverse moves the
        /// anchor from Y1 (mirrored in X) to Y2 (no mirror).
        /// </summary>
        public void addMDG(bool inverse)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y1;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 270;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y2;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 270;
            }

            this.mdG = new MoiseDiago(myPoint, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocDiago_Y);
        }

        public void rmMDG()
        {
            this.mdG = null;
        }

        /// <summary>
        /// Right side at X2, turned 90°. inverse moves the anchor from Y1 (no mirror) to Y2
        /// (mirrored in X).
        /// </summary>
        public void addMDD(bool inverse)
        {
            PointInsert myPoint = new PointInsert();
            if (!inverse)
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)this.myMaille.myFile.Y1;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 90;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)this.myMaille.myFile.Y2;
                myPoint.Z = Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 90;
            }

            this.mdD = new MoiseDiago(myPoint, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocDiago_Y);
        }

        public void rmMDD()
        {
            this.mdD = null;
        }

        /// <summary>
        /// Picks a floor bloc from the cell and inserts it at Z1. If no usable bloc is found, the
        /// method returns and any floor already in the slot is kept.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            string myBloc = null;
            // An access floor is refused when the level directly above or below already has a
            // floor. The early return leaves the current slot unchanged.
            if (acces)
            {
                INiveau myNiveauDessus = GetNiveauDessus();
                if (myNiveauDessus != null && myNiveauDessus.isPlancher)
                    return;
                INiveau myNiveauDessous = GetNiveauDessous();
                if (myNiveauDessous != null && myNiveauDessous.isPlancher)
                    return;
                // If the X-span access bloc is missing, the plain access bloc is used and porteeX
                // is cleared. The stored Plancher, and so isPorteeX, then report the span that was
                // actually used.
                if (porteeX)
                {
                    if (myMaille.BlocAccesPortX != null)
                        myBloc = myMaille.BlocAccesPortX;
                    else if (myMaille.BlocAcces != null)
                    {
                        myBloc = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocAcces != null)
                        myBloc = myMaille.BlocAcces;
                }
            }
            else
            {
                // The plain floor follows the same fallback: use BlocPlancher and clear porteeX
                // when BlocPlancherPortX is null.
                if (porteeX)
                {
                    if (myMaille.BlocPlancherPortX != null)
                        myBloc = myMaille.BlocPlancherPortX;
                    else if (myMaille.BlocPlancher != null)
                    {
                        myBloc = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocPlancher != null)
                        myBloc = myMaille.BlocPlancher;
                }
            }
            // This is reached with no bloc when every wanted variant is null, e.g. acces false,
            // porteeX false and BlocPlancher null.
            if (string.IsNullOrEmpty(myBloc))
                return;

            PointInsert myPoint = new PointInsert();
            // True when exactly one of the cell length and the row width, scaled by 100, equals
            // 150. Example: longueur 1.5 with largeur 2 gives true XOR false = true; both at 1.5
            // give false.
            bool behaveLikeX = ((myMaille.longueur * 100) == 150 ^ (myMaille.myFile.largeur * 100) == 150);
            // The XOR lets behaveLikeX flip the placement chosen by porteeX. Example: porteeX
            // false with behaveLikeX true takes this branch and anchors at X2, turned 90°. porteeX
            // true with behaveLikeX true falls back to X1.
            if (porteeX ^ behaveLikeX)
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(this.myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
                myPoint.Z = Z1;
                myPoint.angle = 90;
            }
            else
            {
                // Default anchor at X1 with no angle set. Both branches use Y1 plus
                // decalageY1/100.
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)(this.myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
                myPoint.Z = Z1;
            }

            this.plancher = new Plancher(myPoint, myBloc, acces, porteeX);
        }

        public void rmPlancher()
        {
            this.plancher = null;
        }

        /// <summary>
        /// The Plinthe slots are inherited from the base class. Int runs on the Y2 edge from X2,
        /// turned 180°, with no decalage offset.
        /// </summary>
        public void addPlintheInt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X2;
            myPoint.Y = (float)myMaille.myFile.Y2;
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 180;

            this.plintheInt = new Plinthe(myPoint, myMaille.BlocPlinthe_X);
        }

        public void rmPlintheInt()
        {
            this.plintheInt = null;
        }

        /// <summary>
        /// Ext starts at X1 on Y1, with no angle set.
        /// </summary>
        public void addPlintheExt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)myMaille.myFile.Y1;
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;

            this.plintheExt = new Plinthe(myPoint, myMaille.BlocPlinthe_X);
        }

        public void rmPlintheExt()
        {
            this.plintheExt = null; 
        }

        /// <summary>
        /// The side Plinthes use the row's Y-direction bloc. G is anchored at X1/Y2 and turned
        /// 270°.
        /// </summary>
        public void addPlintheG()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)myMaille.myFile.Y2;
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 270;

            this.plintheG = new Plinthe(myPoint, myMaille.myFile.BlocPlinthe_Y);
        }

        public void rmPlintheG()
        {
            this.plintheG = null;
        }

        /// <summary>
        /// D is anchored at X2/Y1 and turned 90°, using the same row bloc as addPlintheG.
        /// </summary>
        public void addPlintheD()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X2;
            myPoint.Y = (float)myMaille.myFile.Y1;
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 90;

            this.plintheD = new Plinthe(myPoint, myMaille.myFile.BlocPlinthe_Y);
        }

        public void rmPlintheD()
        {
            this.plintheD = null;
        }

        #region "Amarrages"

        /// <summary>
        /// Each Amarrage is anchored 0.2 below Z2, built with the long bloc for its direction and a
        /// true flag. Int sits at X1/Y2 with no angle set.
        /// </summary>
        public void addAmarrageInt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)myMaille.myFile.Y2;
            myPoint.Z = Z2 - 0.2f;
            this.amarrageInt = new Amarrage(myPoint, myMaille.BlocAmarrageLong_X, true);
        }

        /// <summary>
        /// Ext shares the X1 anchor but on Y1, turned 180°.
        /// </summary>
        public void addAmarrageExt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)myMaille.myFile.Y1;
            myPoint.Z = Z2 - 0.2f;
            myPoint.angle = 180f;
            this.amarrageExt = new Amarrage(myPoint, myMaille.BlocAmarrageLong_X, true);
        }

        /// <summary>
        /// G uses the row's Y-direction bloc from X1/Y1, turned 90°; D starts from X2/Y1, turned
        /// 270°.
        /// </summary>
        public void addAmarrageG()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)myMaille.myFile.Y1;
            myPoint.Z = Z2 - 0.2f;
            myPoint.angle = 90f;
            this.amarrageG = new Amarrage(myPoint, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        public void addAmarrageD()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X2;
            myPoint.Y = (float)myMaille.myFile.Y1;
            myPoint.Z = Z2 - 0.2f;
            myPoint.angle = 270f;
            this.amarrageD = new Amarrage(myPoint, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        #endregion

        #endregion

        #region "Methodes"

        /// <summary>
        /// Draws the filled slots in a fixed order: floor, Cadres, MoiseDiago sets, Consoles,
        /// Amarrages, then Plinthes. Within each group the order is Ext, Int, G, D. Empty slots are
        /// skipped, so a level with nothing added draws nothing.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            if (isPlancher)
                plancher.tracer(myPlan);
            if (isCadreExt)
                cadreExt.tracer(myPlan);
            if (isCadreInt)
                cadreInt.tracer(myPlan);
            if (isCadreG)
                cadreG.tracer(myPlan);
            if (isCadreD)
                cadreD.tracer(myPlan);
            if (isMDExt)
                mdExt.tracer(myPlan);
            if (isMDInt)
                mdInt.tracer(myPlan);
            if (isMDG)
                mdG.tracer(myPlan);
            if (isMDD)
                mdD.tracer(myPlan);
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
            if (isPlintheExt)
                plintheExt.tracer(myPlan);
            if (isPlintheInt)
                plintheInt.tracer(myPlan);
            if (isPlintheG)
                plintheG.tracer(myPlan);
            if (isPlintheD)
                plintheD.tracer(myPlan);
        }

        #endregion
    }
}
