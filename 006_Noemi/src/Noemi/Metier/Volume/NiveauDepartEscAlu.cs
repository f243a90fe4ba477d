/*
 * Builds and draws one level of myMaille that starts an aluminium stair. Each add method builds an
 * insertion point from myMaille.X1/X2, myMaille.myFile.Y1/Y2 and this level's Z1 or Z2, sets a
 * mirror and an angle, and stores one component: a brace, floor, stair flight or tie. The rm
 * methods set those fields back to null. tracer then draws the ledgers, floor, braces, ties, stair
 * flight and posts. Many brace placements depend on whether myMaille.longueur is greater or less
 * than myFile.largeur. Most braces also need a level above this one in myMaille.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace Noemi.Metier.Volume
{
    public class NiveauDepartEscAlu : NiveauDepartCrab
    {
        /// <summary>
        /// Each component field stays null until its add method runs. The matching is-property
        /// reports whether it is present, and tracer draws only the components that are present.
        /// </summary>
        protected VoleeMarche voleeMarche;
        protected Auvent auventInt;
        protected Auvent auventExt;
        protected Auvent auventG;
        protected Auvent auventD;
        protected Amarrage amarrageInt;
        protected Amarrage amarrageExt;

        public bool isVoleeMarche
        {
            get { return voleeMarche != null; }
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }

            //----------------gc palier haut ----------------------------

            PointInsert point = new PointInsert();

            if (!isMirrorZ)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 0;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
        }




        //---------------------------- Amarrage ----------------------------------------
        public bool isAmarrageInt
        {
            get { return amarrageInt != null; }
        }
        public bool isAmarrageExt
        {
            get { return amarrageExt != null; }
        }

        /// <summary>
        /// Protected block names for the upper and lower stair-landing guardrails, so subclasses
        /// can read or replace them.
        /// </summary>
        protected string blocGCEscH = "escalu650gcpalh";
        protected string blocGCEscB = "escalu650gcpalb";

        /// <summary>
        /// A new level of this type starts with hauteur 2.
        /// </summary>
        public NiveauDepartEscAlu()
        {
            this.hauteur = 2;
        }

        /// <summary>
        /// Does nothing when no level exists above, so a top level never gets this brace. The
        /// inverse placement is also refused when longueur is less than largeur. For example,
        /// longueur 1 and largeur 2 with inverse set leaves diagoInt as it was. Otherwise the brace
        /// sits on the Y2 side at 180 degrees: at X1 mirrored in X, or at X2 unmirrored when
        /// inverse is set.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }

            if (myMaille.longueur < myMaille.myFile.largeur && inverse)
            {
                return;
            }

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }

            // The brace uses myMaille's X-direction brace block.
            this.diagoInt = new Diago(point, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Picks the corner and angle of the flight from the shape of myMaille and the side flag.
        /// When longueur is greater than largeur, the flight goes at X1/Y2 at 0 degrees, or at
        /// X2/Y1 at 180. Otherwise it goes at X2/Y2 at 270, or at X1/Y1 at 90. Equal length and
        /// width fall into the second pair. Every case is mirrored in Y. A later call replaces the
        /// existing flight.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            PointInsert point = new PointInsert();

            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                if (!isVoleeDroiteGauche)
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                    point.mirror = Mirror.Y;
                    point.angle = 0;
                }
                else
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y1;
                    point.Z = this.Z1;
                    point.mirror = Mirror.Y;
                    point.angle = 180;
                }
            }
            else
            {
                if (!isVoleeDroiteGauche)
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                    point.mirror = Mirror.Y;
                    point.angle = 270;
                }
                else
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y1;
                    point.Z = this.Z1;
                    point.mirror = Mirror.Y;
                    point.angle = 90;
                }
            }

            // With fewer than two levels in myMaille the flight uses BlocVoleeMarcheHautBas;
            // otherwise it uses BlocVoleeMarcheBas.
            if (myMaille.niveaux.Count < 2)
            {
                this.voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarcheHautBas);

            }
            else
            {
                this.voleeMarche = new VoleeMarche(point, myMaille.BlocVoleeMarcheBas);

            }
        }
        /// <summary>
        /// Always anchors at X1/Y1/Z1 with myMaille.BlocPlancher and both access and landing set to
        /// false. Unlike addPlancher, it picks no block variant and has no early return.
        /// </summary>
        public void addPlancherDepart(bool isPorteeX)
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = this.Z1;

            this.plancher = new Plancher(point, myMaille.BlocPlancher, false, false, isPorteeX);
        }

        public override void rmDiagoInt()
        {
            this.diagoInt = null;
        }

        /// <summary>
        /// This is the Y1-side counterpart of addDiagoInt with no angle set. It needs a level
        /// above. Here it is the non-inverse placement that is refused when longueur is less than
        /// largeur.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }

            if (myMaille.longueur < myMaille.myFile.largeur && !inverse)
            {
                return;
            }

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
            }

            this.diagoExt = new Diago(point, myMaille.BlocDiago_X);
        }



        public override void rmDiagoExt()
        {
            this.diagoExt = null;
        }

        /// <summary>
        /// This brace goes on the X1 side at 270 degrees and uses myFile's Y-direction block. It
        /// needs a level above. When longueur is greater than largeur, only the inverse placement
        /// (Y2, unmirrored) is allowed. Otherwise both placements are, and the non-inverse one goes
        /// at Y1 mirrored in X.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }

            if (myMaille.longueur > myMaille.myFile.largeur && !inverse)//cas ou longueur > largeur
            {
                return;
            }

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }

            this.diagoG = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            this.diagoG = null;
        }


        /// <summary>
        /// This brace goes on the X2 side at 90 degrees. When longueur is greater than largeur,
        /// only the non-inverse placement (Y1, unmirrored) is allowed. The single &amp; evaluates
        /// both operands, but with two booleans it gives the same result as &amp;&amp;.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }

            if (myMaille.longueur > myMaille.myFile.largeur & inverse)
            {
                return;
            }

            PointInsert point = new PointInsert();

            if (!inverse)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1;
                point.mirror = Mirror.X;
                point.angle = 90;
            }
            this.diagoD = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }



        public override void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// The default places the horizontal brace 0.25 above Z1.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            this.addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// Raised by decalageZ above Z1. It sits at X1/Y1, mirrored in Y at 90 degrees, unless
        /// largeur is greater than longueur; then it sits at X2/Y2, unmirrored at 180. Equal sizes
        /// take the first placement. Unlike the other braces it does not check for a level above.
        /// </summary>
        public void addDiagoHorizontal(float decalageZ)
        {
            float longueur = myMaille.longueur;
            float largeur = myMaille.myFile.largeur;

            bool isLargBiggerThanLong = longueur < largeur;

            PointInsert point = new PointInsert();

            //diago horizontale

            if (!isLargBiggerThanLong)//diago horizontale cas ou longueur > largeur
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1 + decalageZ;
                point.mirror = Mirror.Y;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = this.Z1 + decalageZ;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
            this.diagoHorizontal = new Diago(point, myMaille.BlocDiago_H);
        }

        public override void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }

        /// <summary>
        /// Chooses a floor block first and then its anchor. With acces set, the level counts as a
        /// landing when the level above or the level below is an access level that is not inverse.
        /// Without acces, isPalier stays false. The port-X block variants are preferred when
        /// porteeX is set. If the X variant is null, the plain block is used and porteeX is
        /// cleared, so both the anchor and the stored Plancher follow the non-X layout.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            //choppe demi palier superieur et inferieur
            bool isPalier = false;
            string bloc = null;

            if (acces)
            {
                INiveau niveau = myMaille.getUpperNiveau(this);

                //cas ou demi niveau superieur
                if (niveau != null && niveau.isAcces && !niveau.isInverse)
                {
                    isPalier = true;
                }

                //cas ou demi niveau inferieur
                INiveau inf = myMaille.getLowerNiveau(this);
                if (inf != null && inf.isAcces && !inf.isInverse)
                {
                    isPalier = true;
                }

                if (porteeX)
                {
                    if (myMaille.BlocAccesPortX != null)
                    {
                        bloc = myMaille.BlocAccesPortX;
                    }
                    else if (myMaille.BlocAcces != null)
                    {
                        bloc = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else if (myMaille.BlocAcces != null)
                {
                    bloc = myMaille.BlocAcces;
                }
            }
            else
            {
                if (porteeX)
                {
                    if (myMaille.BlocPlancherPortX != null)
                    {
                        bloc = myMaille.BlocPlancherPortX;
                    }
                    else if (myMaille.BlocPlancher != null)
                    {
                        bloc = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                else if (myMaille.BlocPlancher != null)
                {
                    bloc = myMaille.BlocPlancher;
                }
            }

            // With no usable block, the method returns and any existing plancher is kept.
            if (String.IsNullOrEmpty(bloc))
            {
                return;
            }

            PointInsert point = new PointInsert();

            // Landing anchors depend on whether myMaille.longueur is at most 0.5. For example, a
            // port-X landing with longueur 0.5 anchors at X2/Y2 with no angle, while longueur 2
            // anchors at X1/Y2 at 270.
            if (isPalier && porteeX)
            {
                //moise port x avec palier
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                }
                else
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                    point.angle = 270;
                }
            }


            else if (isPalier)
            {
                //moise port y avec palier
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                    point.angle = 270;
                }
                else
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = this.Z1;
                    point.angle = 180;
                }
            }



            else if (porteeX)
            {
                //moise port x
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.angle = 90;
            }


            else if (myMaille.longueur <= 0.5f)
            {
                //moise port y
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
                point.angle = 90;
            }

            else
            {
                // The default case, porteeX false with longueur above 0.5 and no landing, anchors
                // at X1/Y1 with no rotation.
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = this.Z1;
            }
            // The stored porteeX is the value after any fallback, not necessarily the value the
            // caller passed.
            this.plancher = new Plancher(point, bloc, acces, isPalier, porteeX);
        }

        public void rmPlancher()
        {
            this.plancher = null;
        }

        /// <summary>
        /// The only effect is a call to addVoleemarche, with the side chosen from the parity of the
        /// level's height.
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCIntExt, INiveau nivPrecedent)
        {
            PointInsert point = new PointInsert();

            //choppe le niveau dans z()		
            int decZUntilGroundLevel = 0;

            // Counts 2-unit steps from Z1 down to 0.5. Z1 of 0 gives 0, Z1 of 2 gives 1, and Z1 of
            // 4 gives 2.
            for (float i = this.Z1; i > 0.5; i = i - 2)
            {
                decZUntilGroundLevel++;
            }

            // Starts from myMaille.isPorteeX and flips it when the count is even, so levels 2
            // apart alternate the flight's side. With isPorteeX true, Z1 of 2 (count 1) keeps
            // true, while Z1 of 0 or 4 gives false.
            bool odd = myMaille.isPorteeX;

            if (decZUntilGroundLevel % 2 == 0)
            {
                odd = !odd;
            }

            //tracer
            addVoleemarche(odd);
        }

        /// <summary>
        /// Every tie is placed 0.2 below Z2 and flagged long. Int goes at X1/Y2 with no rotation
        /// and Ext at X1/Y1 turned 180, both with the X block. G goes at X1/Y1 at 90 and D at X2/Y1
        /// at 270, both with myFile's Y block.
        /// </summary>
        public void addAmarrageInt()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y2;
            point.Z = this.Z2-0.2f;

            this.amarrageInt = new Amarrage(point, myMaille.BlocAmarrageLong_X, true);
        }
        public void addAmarrageExt()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = this.Z2-0.2f;
            point.angle = 180;
            this.amarrageExt = new Amarrage(point, myMaille.BlocAmarrageLong_X, true);
        }
        public void addAmarrageG()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = this.Z2-0.2f;
            point.angle = 90;
            this.amarrageG = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
        }
        public void addAmarrageD()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = this.Z2-0.2f;
            point.angle = 270;
            this.amarrageD = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        //------------------------Tracers ---------------------------------
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;

            // Draws the ledgers first, then the ledgers 1 above Z1, but only when
            // myStructure.isMoise1m is set and a level exists above. Then come the floor, the five
            // braces, the four ties, the stair flight and the posts. The X ledger pass runs before
            // the Y pass, and both rewrite isRenforcee, so the value read later depends on this
            // order.
            this.tracerMoisePlancherX(myPlan);
            this.tracerMoisePlancherY(myPlan);
            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
            {
                this.tracerMoise1mX(myPlan);
                this.tracerMoise1mY(myPlan);
            }

            if (this.isPlancher)
            {
                this.plancher.tracer(myPlan);
            }

            if (isDiagoExt)
            {

                diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {

                diagoInt.tracer(myPlan);
            }
            if (isDiagoG)
            {
                this.diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                this.diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                this.diagoHorizontal.tracer(myPlan);
            }
           
            if (isAmarrageExt)
            {
                this.amarrageExt.tracer(myPlan);
            }
            if (isAmarrageInt)
            {
                this.amarrageInt.tracer(myPlan);
            }
            if (isAmarrageG)
            {
                this.amarrageG.tracer(myPlan);
            }
            if (isAmarrageD)
            {
                this.amarrageD.tracer(myPlan);
            }
            if (this.isVoleeMarche)
            {
                this.voleeMarche.tracer(myPlan);
            }
            this.tracerPoteau(myPlan);
        }

        private void tracerMoisePlancherX(Plan myPlan)
        {
            // Skipped entirely when this level has a floor and the level below is a
            // NiveauPoutreCrab with decalagePoutreX exactly 2.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2.00f)
                return;
            // The Y1 ledger is reinforced in two cases. The first is when longueur and largeur are
            // both at least 2 and this level has a floor with porteeX; that also sets isRenforcee.
            // The second is when the level after is reinforced with porteeX; that clears this
            // level's own flag if it has porteeX. In every other case, isRenforcee is cleared only
            // when isPorteeX is true.
            bool renf = false;
            INiveau niveauSuiv = this.myMaille.getAfterNiveau(this);
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX == true && isPlancher == true)
            {
                renf = true;
                isRenforcee = true;
            }
            else if (niveauSuiv != null && niveauSuiv.isRenforcee == true && niveauSuiv.isPorteeX == true)
            {
                renf = true;
                if (isPorteeX == true)
                    isRenforcee = false;
            }
            else
            {
                renf = false;
                if (isPorteeX == true)
                    isRenforcee = false;
            }

            myPlan.AddEntity(renf ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1, 0);

            // The Y2 ledger is drawn only when no level comes before, or the level before is a
            // NiveauMur, NiveauVide or NiveauPoutreCrab. Its reinforcement comes from this level's
            // isRenforcee as set just above.
            INiveau nivPrecedent = this.myMaille.getBeforeNiveau(this);
            if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
                myPlan.AddEntity((
                    this.isRenforcee && this.isPorteeX)
                    ? myMaille.BlocMoiseR_X
                    : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, this.Z1, 0);
        }
        /// <summary>
        /// This is the Y counterpart at 90 degrees. It tests decalagePoutreY, requires porteeX to
        /// be false, and takes reinforcement from getPrevNiveau instead of the level after.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2.00f)
                return;

            bool renf = false;
            INiveau niveauPrec = this.myMaille.getPrevNiveau(this);


            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX == false && isPlancher == true)
            {
                renf = true;
                isRenforcee = true;
            }
            else if (niveauPrec != null && niveauPrec.isRenforcee == true && niveauPrec.isPorteeX == false)
            {
                renf = true;
                if (isPorteeX == false)
                    isRenforcee = false;
            }
            else
            {
                renf = false;
                if (isPorteeX == false)
                    isRenforcee = false;
            }

            myPlan.AddEntity(renf ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1, 90);

            // The X2 ledger is drawn only when there is no next level, or the next level is a
            // NiveauMur, NiveauVide or NiveauPoutreCrab.
            INiveau niveauSuiv = this.myMaille.getNextNiveau(this);
            if (niveauSuiv == null || niveauSuiv is NiveauMur || niveauSuiv is NiveauVide || niveauSuiv is NiveauPoutreCrab)
                myPlan.AddEntity((
                    this.isRenforcee && !this.isPorteeX)
                    ? myMaille.myFile.BlocMoiseR_Y
                    : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1, 90);

        }

        /// <summary>
        /// Ledgers 1 above Z1 are left out on any side that carries a guardrail, and they are never
        /// reinforced. The Y2 side also follows the same rule about the level before as the floor
        /// ledgers.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2.00f)
                return;

            //GCExt ou gcInt
            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 1f, 0);
            }
            if (!isGardeCorpsInt)
            {
                INiveau nivPrecedent = this.myMaille.getBeforeNiveau(this);
                if (nivPrecedent == null || nivPrecedent is NiveauMur || nivPrecedent is NiveauVide || nivPrecedent is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, this.Z1 + 1f, 0);
            }
        }
        /// <summary>
        /// The G side is drawn at X1 and the D side at X2, both at 90 degrees. The D side is drawn
        /// only when the next level is missing or is a NiveauMur, NiveauVide or NiveauPoutreCrab.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2.00f)
                return;

            //GCExt ou gcInt
            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 1f, 90);
            }
            if (!isGardeCorpsD)
            {
                INiveau nivSuivant = this.myMaille.getNextNiveau(this);
                if (nivSuivant == null || nivSuivant is NiveauMur || nivSuivant is NiveauVide || nivSuivant is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1 + 1f, 90);
            }
        }
    }
}
