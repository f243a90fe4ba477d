/*
 * Models a top level of a cell with one floor slot, five Diago slots and four GardeCorps slots.
 * Each slot is set by an add method and emptied by its rm method, and the is* flags report slot
 * nullness. tracer first places fourche blocs at the corners this cell owns, judged from
 * neighbouring cells, then draws every filled slot in a fixed order. The four side diago adds do
 * nothing unless a level exists above this one.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauTecHaut : NiveauDeBase
    {
        #region "Attributs"

        /// <summary>
        /// Stays null until addPlancher finds a bloc. isAcces and isPorteeX read through it and are
        /// false without it.
        /// </summary>
        protected Plancher plancher = null;

        /// <summary>
        /// Diago slots. The four side ones are filled only when a level exists above; the
        /// horizontal one has no such check.
        /// </summary>
        private Diago diagoInt = null;
        private Diago diagoExt = null;
        private Diago diagoG = null;
        private Diago diagoD = null;
        private Diago diagoHorizontal = null;

        /// <summary>
        /// GardeCorps slots. Unlike NiveauTec, the isGardeCorps flags here report whether each slot
        /// is actually set.
        /// </summary>
        protected GardeCorps gardeCorpsInt = null;

        protected GardeCorps gardeCorpsExt = null;

        protected GardeCorps gardeCorpsG = null;

        protected GardeCorps gardeCorpsD = null;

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

        public override bool isRenforcee { get;  protected set; }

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

        #endregion

        #region "Constructeurs"

        public NiveauTecHaut() : base()
        {
            this.hauteur = 1f;
        }


        #endregion

        #region "CRUD"

        /// <summary>
        /// Uses the same selection as NiveauTec.addPlancher. An access floor is refused next to a
        /// floored level above or below. A missing X-span bloc falls back to the plain one and
        /// clears porteeX. A null bloc leaves the slot as it was.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            string myBloc = null;
            if (acces)
            {
                INiveau myNiveauDessus = GetNiveauDessus();
                if (myNiveauDessus != null && myNiveauDessus.isPlancher)
                    return;
                INiveau myNiveauDessous = GetNiveauDessous();
                if (myNiveauDessous != null && myNiveauDessous.isPlancher)
                    return;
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
            if (string.IsNullOrEmpty(myBloc))
                return;

            PointInsert myPoint = new PointInsert();
            // When exactly one of longueur and largeur equals 150 once scaled by 100, the anchor
            // flips between X1 and X2 (turned 90°). Example: porteeX true with both at 1.5 gives
            // false for behaveLikeX and anchors at X2.
            bool behaveLikeX = ((myMaille.longueur * 100) == 150 ^ (myMaille.myFile.largeur * 100) == 150);
            if (porteeX ^ behaveLikeX)
            {
                myPoint.X = (float)this.myMaille.X2;
                myPoint.Y = (float)(this.myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
                myPoint.Z = Z1;
                myPoint.angle = 90;
            }
            else
            {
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
        /// Returns without change when there is no level above, so any earlier diago stays.
        /// Otherwise it anchors on the Y2 edge at 180°, using the cell's X-direction bloc: X1
        /// mirrored in X, or X2 unmirrored when inverse.
        /// </summary>
        public void addDiagoInt(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;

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

            this.diagoInt = new Diago(myPoint, myMaille.BlocDiago_X);
        }

        public void rmDiagoInt()
        {
            this.diagoInt = null;
        }

        /// <summary>
        /// Y1-edge version with no angle set: X1 unmirrored, or X2 mirrored in X when inverse.
        /// </summary>
        public void addDiagoExt(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;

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

            this.diagoExt = new Diago(myPoint, myMaille.BlocDiago_X);
        }

        public void rmDiagoExt()
        {
            this.diagoExt = null;
        }

        /// <summary>
        /// Left side at X1, turned 270°, with the row's Y-direction bloc. inverse moves the anchor
        /// from Y1 (mirrored in X) to Y2 (no mirror).
        /// </summary>
        public void addDiagoG(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;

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

            this.diagoG = new Diago(myPoint, myMaille.myFile.BlocDiago_Y);
        }

        public void rmDiagoG()
        {
            this.diagoG = null;
        }

        /// <summary>
        /// Right side at X2, turned 90°. inverse moves the anchor from Y1 (no mirror) to Y2
        /// (mirrored in X).
        /// </summary>
        public void addDiagoD(bool inverse)
        {
            if (GetNiveauDessus() == null)
                return;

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

            this.diagoD = new Diago(myPoint, myMaille.myFile.BlocDiago_Y);
        }

        public void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// There is no level-above check here. tirage is 0, so the bloc goes in at X1/Y1, 0.25
        /// above Z1, mirrored in Y and turned 90°.
        /// </summary>
        public void addDiagoHorizontal()
        {
            int tirage = 0;
            PointInsert myPoint = new PointInsert();
            if (tirage == 0)
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y1;
                myPoint.Z = Z1 + 0.25f;
                myPoint.mirror = Mirror.Y;
                myPoint.angle = 90;
            }
            else
            {
                myPoint.X = (float)this.myMaille.X1;
                myPoint.Y = (float)this.myMaille.myFile.Y2;
                myPoint.Z = Z1 + 0.25f;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 270;
            }

            this.diagoHorizontal = new Diago(myPoint, myMaille.BlocDiago_H);
        }

        public void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }

        #region "GardeCorps"

        /// <summary>
        /// Int GardeCorps on the Y2 edge, pushed out by decalageY2/100, from X2 at 180°. Every
        /// GardeCorps here passes 0 as its last argument.
        /// </summary>
        public void addGardeCorpsInt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X2;
            myPoint.Y = (float)(myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 180;
            this.gardeCorpsInt = new GardeCorps(myPoint, myMaille.BlocGCClavetage_X, 0f);
        }

        public void rmGardeCorpsInt()
        {
            this.gardeCorpsInt = null;
        }

        /// <summary>
        /// Ext starts from X1 at Y1 plus decalageY1/100, with no angle set.
        /// </summary>
        public void addGardeCorpsExt()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)(myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            this.gardeCorpsExt = new GardeCorps(myPoint, myMaille.BlocGCClavetage_X, 0f);
        }

        public void rmGardeCorpsExt()
        {
            this.gardeCorpsExt = null;
        }

        /// <summary>
        /// G uses the row's Y-direction bloc from X1 at Y2 plus decalageY2/100, turned 270°.
        /// </summary>
        public void addGardeCorpsG()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X1;
            myPoint.Y = (float)(myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 270;
            this.gardeCorpsG = new GardeCorps(myPoint, myMaille.myFile.BlocGCClavetage_Y, 0f);
        }

        public void rmGardeCorpsG()
        {
            this.gardeCorpsG = null;
        }

        public void addGardeCorpsD()
        {
            PointInsert myPoint = new PointInsert();
            myPoint.X = (float)myMaille.X2;
            // Placed on the Y1 side with its own offset, like the fork at X2/Y1.
            myPoint.Y = (float)(myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
            myPoint.Z = Z1;
            myPoint.mirror = Mirror.none;
            myPoint.angle = 90;
            this.gardeCorpsD = new GardeCorps(myPoint, myMaille.myFile.BlocGCClavetage_Y, 0f);
        }

        public void rmGardeCorpsD()
        {
            this.gardeCorpsD = null;
        }

        #endregion

        #endregion

        #region "Methodes"

        /// <summary>
        /// Fourches are placed on every call, even when no slot is filled. Filled slots then
        /// follow: floor, diagos (Ext, Int, G, D, horizontal), then GardeCorps.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerFourche(myPlan);
            if (isPlancher)
                plancher.tracer(myPlan);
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
            if (isGardeCorpsExt)
                gardeCorpsExt.tracer(myPlan);
            if (isGardeCorpsInt)
                gardeCorpsInt.tracer(myPlan);
            if (isGardeCorpsG)
                gardeCorpsG.tracer(myPlan);
            if (isGardeCorpsD)
                gardeCorpsD.tracer(myPlan);
        }

        private void tracerFourche(Plan myPlan)
        {
            MailleVolumeTec myDevant = myMaille.myFile.GetMailleDevant(myMaille);
            MailleVolumeTec myDerriere = myMaille.myFile.GetMailleDerriere(myMaille);
            MailleVolumeTec myGauche = myMaille.myFile.GetMailleGauche(myMaille);
            MailleVolumeTec myDroite = myMaille.myFile.GetMailleDroite(myMaille);

            // The front-left fourche is always placed. The other corners follow the NiveauTecBas
            // foot rules, except that a console neighbour counts as tec here and so blocks a
            // fourche.
            addFourche(myPlan, myMaille.X1, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);

            // Front-right: the right neighbour must be non-tec, and so must the front neighbour's
            // right neighbour when a front neighbour exists.
            if (MailleVolumeTec.isNotTec(myDroite))
            {
                bool addFourcheD = true;
                if (myDevant != null)
                {
                    addFourcheD = MailleVolumeTec.isNotTec(myDevant.myFile.GetMailleDroite(myDevant));
                }
                if (addFourcheD)
                    addFourche(myPlan, myMaille.X2, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
            }

            if (MailleVolumeTec.isNotTec(myDerriere))
            {
                addFourche(myPlan, myMaille.X1, myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
            }

            // Back-right needs the right, back and back-right cells all non-tec. Example: empty
            // right and back cells but a tec cell at back-right give no fourche.
            if (MailleVolumeTec.isNotTec(myDroite) && MailleVolumeTec.isNotTec(myDerriere))
            {
                bool addFourcheD = true;
                if (myDerriere != null)
                {
                    addFourcheD = MailleVolumeTec.isNotTec(myDerriere.myFile.GetMailleDroite(myDerriere));
                }
                if (addFourcheD)
                    addFourche(myPlan, myMaille.X2, myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
            }
        }

        private void addFourche(Plan myPlan, float X, float Y)
        {
            // The bloc and its angle come from the row's structure rather than the cell, so every
            // fourche drawn from one structure shares that angle.
            myPlan.AddEntity(myMaille.myFile.myStructure.BlocFourche, X, Y, Z1, myMaille.myFile.myStructure.AngleFourche);
            return;
        }

        #endregion
    }
}
