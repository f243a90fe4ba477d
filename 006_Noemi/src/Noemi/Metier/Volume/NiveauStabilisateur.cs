/*
 * Models a stabiliser level within one mesh cell. It builds PointInsert anchors at the cell's
 * X1/X2 and Y1/Y2 corners for diagonals, the floor and ties, reading coordinates and block names
 * live from myMaille and its myFile, so the add methods only work once myMaille is set. tracer
 * then draws the floor-level moises, which also update isRenforcee, the optional 1 m moises, each
 * component that is present, and the post. Neighbouring levels are reached through myMaille's
 * upper, lower, before, after, prev and next lookups.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class NiveauStabilisateur : NiveauCrab
    {
        protected String blocGCEscH = "escalu650gcpalh";
        protected String blocGCEscB = "escalu650gcpalb";

        public bool isVoleeMarche
        {
            get
            {
                if (et != null) return true;
                return false;
            }            
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            // Returns without building anything when no level sits above this one in the mesh.
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert point = new PointInsert();
            if (!isMirrorZ)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 0;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
        }

        public NiveauStabilisateur()
        {
            // Default height is 2; the copy constructor does not set hauteur itself.
            hauteur = 2f;
        }

        /// <summary>
        /// Re-anchors each diagonal that exists on the current mesh geometry, at Z1. Ext and Int
        /// use myMaille.BlocDiago_X, and G and D use myFile.BlocDiago_Y. Each diagonal's own
        /// isInverse flag picks which corner is passed, and mirror and angle are not passed at all.
        /// </summary>
        public override void redefineBloc()
        {
            // The else branch also runs when there is no exterior diagonal, so the inner
            // isDiagoExt test is what keeps a null diagoExt from being used; the same pattern
            // repeats for Int, G and D.
            if (isDiagoExt && diagoExt.isInverse)
            {
                if (isDiagoExt) diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoExt) diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y1, Z1);
            }

            if (isDiagoInt && diagoInt.isInverse)
            {
                if (isDiagoInt) diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoInt) diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y2, Z1);
            }

            if (isDiagoG && diagoG.isInverse)
            {
                if (isDiagoG) diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoG) diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y2, Z1);
            }

            if (isDiagoD && diagoD.isInverse)
            {
                if (isDiagoD) diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoD) diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
        }

        /// <summary>
        /// Builds a stabiliser from another multidirectional level: the source writes its level
        /// data into this one, then this one takes the source's mesh.
        /// </summary>
        public NiveauStabilisateur(IMultidirectionnel nivCopie)
        {
            nivCopie.copierINiv(this);
            this.myMaille = nivCopie.myMaille;
            // Runs after copierINiv, so any floor copied from the source is dropped and the new
            // stabiliser starts without a plancher.
            rmPlancher();
        }

        /// <summary>
        /// The copy is filled only through copierINiv; myMaille is not assigned here.
        /// </summary>
        public override INiveau copier()
        {
            NiveauStabilisateur nv = new NiveauStabilisateur();
            copierINiv(nv);
            return nv;
        }

        /// <summary>
        /// The interior diagonal always sits on the Y2 edge with angle 180. Non-inverse anchors at
        /// X1 mirrored on X; inverse anchors at X2 with no mirror. Calling it again replaces any
        /// existing diagoInt.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            PointInsert point = new PointInsert();
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
            diagoInt = new Diago(point, myMaille.BlocDiago_X);
        }

        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// The exterior diagonal sits on the Y1 edge. Non-inverse anchors at X1 with no mirror, and
        /// inverse anchors at X2 mirrored on X. The angle is set in neither branch, so it keeps
        /// PointInsert's default.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            PointInsert point = new PointInsert();
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.X;
            }
            diagoExt = new Diago(point, myMaille.BlocDiago_X);
        }

        public override void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// The left diagonal runs along the X1 side with angle 270 and uses the file's Y-direction
        /// block. Non-inverse anchors at Y1 mirrored on X; inverse anchors at Y2 with no mirror.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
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
            diagoG = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// The right diagonal runs along the X2 side with angle 90. Non-inverse anchors at Y1 with
        /// no mirror; inverse anchors at Y2 mirrored on X.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            PointInsert point = new PointInsert();
            if (!inverse)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 90;
            }
            diagoD = new Diago(point, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoD()
        {
            diagoD = null;
        }

        public override void addDiagoHorizontal()
        {
            // The parameterless override raises the horizontal diagonal 0.25 above Z1.
            addDiagoHorizontal(0.25f);
        }

        public void addDiagoHorizontal(float decalageZ)
        {
            float longueur = myMaille.longueur;
            float largeur = myMaille.myFile.largeur;

            // The orientation follows the cell's shape. With longueur 1.5 and largeur 2, inverse
            // is true and the diagonal anchors at X2,Y2 with angle 180. With longueur 2 and
            // largeur 2, inverse is false because the test is strict, and it anchors at X1,Y1
            // mirrored on Y with angle 90.
            bool inverse = (longueur < largeur);

            PointInsert point = new PointInsert();
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1;
                point.Z = Z1 + decalageZ;
                point.mirror = Mirror.Y;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1 + decalageZ;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
            diagoHorizontal = new Diago(point, myMaille.BlocDiago_H);
        }

        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Picks a floor block name, then an anchor corner and angle, and replaces plancher with
        /// the result. acces selects the access-hatch blocks instead of the plain floor blocks.
        /// porteeX asks for the X-span block, but can be turned off when that block is missing.
        /// </summary>
        public void addPlancher(bool acces, bool porteeX)
        {
            bool isAccesWithInverse = false;
            String nameBloc = null;

            // isAccesWithInverse is only computed for access floors. It becomes true when the
            // level directly above or directly below is itself an access level whose isInverse is
            // false.
            if (acces)
            {
                INiveau nUP = myMaille.getUpperNiveau(this);
                if (nUP != null && nUP.isAcces && nUP.isInverse == false)
                {
                    isAccesWithInverse = true;
                }
                INiveau nDW = myMaille.getLowerNiveau(this);
                if (nDW != null && nDW.isAcces && nDW.isInverse == false)
                {
                    isAccesWithInverse = true;
                }
                if (porteeX)
                {
                    // If the X-span access block is null, it falls back to the plain access block
                    // and clears porteeX, so placement and the stored Plancher both use the non-X
                    // layout. If both blocks are null, nameBloc stays null.
                    if (myMaille.BlocAccesPortX != null) nameBloc = myMaille.BlocAccesPortX;
                    else
                        if (myMaille.BlocAcces != null)
                    {
                        nameBloc = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocAcces != null) nameBloc = myMaille.BlocAcces;
                }
            }
            else
            {
                if (porteeX)
                {
                    // Same fallback as the access case: a missing BlocPlancherPortX drops to
                    // BlocPlancher and clears porteeX.
                    if (myMaille.BlocPlancherPortX != null) nameBloc = myMaille.BlocPlancherPortX;
                    else
                        if (myMaille.BlocPlancher != null)
                    {
                        nameBloc = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                else
                {
                    if (myMaille.BlocPlancher != null) nameBloc = myMaille.BlocPlancher;
                }
            }

            // When no block name was found, the method returns and leaves any existing plancher
            // untouched.
            if (String.IsNullOrEmpty(nameBloc)) return;

            PointInsert point = new PointInsert();
            // The placement depends on three facts: the access-inverse flag, the X span, and
            // whether longueur is at most 0.5. Branches that do not set angle keep PointInsert's
            // default.
            if (isAccesWithInverse && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    point.X = myMaille.X2;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                }
                else
                {
                    point.X = myMaille.X1;
                    point.Y = myMaille.myFile.Y2;
                    point.Z = Z1;
                    point.angle = 270;
                }
            }
            else
            {
                if (isAccesWithInverse)
                {
                    if (myMaille.longueur <= 0.5f)
                    {
                        point.X = myMaille.X1;
                        point.Y = myMaille.myFile.Y2;
                        point.Z = Z1;
                        point.angle = 270;
                    }
                    else
                    {
                        point.X = myMaille.X2;
                        point.Y = myMaille.myFile.Y2;
                        point.Z = Z1;
                        point.angle = 180;
                    }
                }
                else
                {
                    if (porteeX)
                    {
                        point.X = myMaille.X2;
                        point.Y = myMaille.myFile.Y1;
                        point.Z = Z1;
                        point.angle = 90;
                    }
                    else
                    {
                        // Example: a plain floor with porteeX false. With longueur 0.5 it anchors
                        // at X2,Y1 with angle 90. With longueur 2 it anchors at X1,Y1 at the
                        // default angle.
                        if (myMaille.longueur <= 0.5f)
                        {
                            point.X = myMaille.X2;
                            point.Y = myMaille.myFile.Y1;
                            point.Z = Z1;
                            point.angle = 90;
                        }
                        else
                        {
                            point.X = myMaille.X1;
                            point.Y = myMaille.myFile.Y1;
                            point.Z = Z1;
                        }
                    }
                }
            }

            // Receives porteeX after any fallback, so the Plancher records the span that was
            // actually used for its block.
            plancher = new Plancher(point, nameBloc, acces, isAccesWithInverse, porteeX);
        }

        public void rmPlancher()
        {
            plancher = null;
        }

        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void addGardeCorpsPlintheInt(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void rmGardeCorpsInt()
        {
        }

        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void addGardeCorpsPlintheExt(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void rmGardeCorpsExt()
        {
        }

        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void addGardeCorpsPlintheG(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void rmGardeCorpsG()
        {
        }

        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void addGardeCorpsPlintheD(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void rmGardeCorpsD()
        {
        }

        public override void majGCNiv(bool isGCInt)
        {
        }

        /// <summary>
        /// Places the left tie 0.2 below the level top Z2, at the X1,Y1 corner, facing angle 90,
        /// using the file's long Y tie block.
        /// </summary>
        public void addAmarrageG()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X1;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z2 - 0.2f;
            point.angle = 90;
            amarrageG = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// Mirrors addAmarrageG on the X2 side with angle 270, also at Y1 and Z2 - 0.2.
        /// </summary>
        public void addAmarrageD()
        {
            PointInsert point = new PointInsert();
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1;
            point.Z = Z2 - 0.2f;
            point.angle = 270;
            amarrageD = new Amarrage(point, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// Drawing order matters. The floor-level moise passes run first because they set
        /// isRenforcee, and neighbouring levels read that flag when they draw their own moises.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            // The extra moises 1 m up are drawn only when the structure asks for them and another
            // level sits above this one.
            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }
            if (isPlancher) plancher.tracer(myPlan);
            if (isDiagoExt) diagoExt.tracer(myPlan);
            if (isDiagoInt) diagoInt.tracer(myPlan);
            if (isDiagoG) diagoG.tracer(myPlan);
            if (isDiagoD) diagoD.tracer(myPlan);
            if (isDiagoHorizontal) diagoHorizontal.tracer(myPlan);
            if (isAmarrageG) amarrageG.tracer(myPlan);
            if (isAmarrageD) amarrageD.tracer(myPlan);
            tracerPoteau(myPlan);
        }
        /// <summary>
        /// Draws the X-direction moises at Z1: always one on the Y1 edge, and one on the Y2 edge
        /// only when the before neighbour is absent or is a wall, void or foot-beam level. This
        /// method only writes isRenforcee when isPorteeX is true, so it leaves the Y-direction
        /// result alone.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // si le niveau lower est poutre de pied, on ne trace pas de moise
            if (this.isPlancher && (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                && ((NiveauPoutreCrab)this.myMaille.getLowerNiveau(this)).decalagePoutreX == 2)
            { return; }

            bool moiseR = false;

            INiveau nAfter = myMaille.getAfterNiveau(this);
            // Example: longueur 2, largeur 2.5, X span and a floor give a reinforced moise and set
            // isRenforcee. With longueur 1.5 this branch fails and the after neighbour decides.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                moiseR = true;
                isRenforcee = true;
            }
            else if (nAfter != null && nAfter.isRenforcee && nAfter.isPorteeX)
            {
                // The after neighbour's reinforced X span also reinforces this level's Y1 moise,
                // but this level's own flag is cleared, so its Y2 moise, which tests isRenforcee
                // rather than moiseR, is drawn plain.
                moiseR = true;
                if (isPorteeX) isRenforcee = false;
            }
            else
            {
                moiseR = false;
                if (isPorteeX) isRenforcee = false;
            }
            // The Y1-edge moise is inserted at X1 with angle 0, choosing the reinforced or plain X
            // block according to moiseR.
            myPlan.AddEntity(moiseR ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1, 0);
            INiveau nBef = myMaille.getBeforeNiveau(this);
            if (nBef == null || nBef is NiveauMur || nBef is NiveauVide || nBef is NiveauPoutreCrab)
            {
                // Takes its block from isRenforcee together with isPorteeX, not from moiseR.
                myPlan.AddEntity(isRenforcee && isPorteeX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, this.Z1, 0);
            }
        }
        /// <summary>
        /// Y-direction counterpart of tracerMoisePlancherX. It uses the prev neighbour for
        /// inherited reinforcement and the next neighbour for the X2-edge moise, and it only writes
        /// isRenforcee when isPorteeX is false. It inserts the file's Y blocks with angle 90.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // si le niveau lower est poutre de pied, on ne trace pas de moise
            if (this.isPlancher && (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                && ((NiveauPoutreCrab)this.myMaille.getLowerNiveau(this)).decalagePoutreY == 2)
            { return; }

            bool moiseR = false;
            INiveau nPrev = myMaille.getPrevNiveau(this);
            // Reinforcement applies here only for a Y-span floor on a cell of at least 2 by 2,
            // such as longueur 2 and largeur 2.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher)
            {
                moiseR = true;
                isRenforcee = true;
            }
            else if (nPrev != null && nPrev.isRenforcee && nPrev.isPorteeX == false)
            {
                moiseR = true;
                if (!isPorteeX) isRenforcee = false;
            }
            else
            {
                moiseR = false;
                if (!isPorteeX) isRenforcee = false;
            }
            // The X1-edge moise is always drawn, reinforced when moiseR is set.
            myPlan.AddEntity(moiseR ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1, 90);

            INiveau nNext = myMaille.getNextNiveau(this);
            if (nNext == null || nNext is NiveauMur || nNext is NiveauVide || nNext is NiveauPoutreCrab)
            {
                // The X2-edge moise is drawn only when the next neighbour is absent or is a wall,
                // void or foot-beam level, and it takes its block from isRenforcee with a Y span.
                myPlan.AddEntity(isRenforcee && !isPorteeX ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1, 90);
            }
        }
        /// <summary>
        /// Draws plain X moises 1 m above Z1. An edge is skipped where a guard rail is set on it.
        /// The Y2 edge also needs the same before-neighbour condition as the floor-level moise.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            // si le niveau lower est poutre de pied, on ne trace pas de moise
            if (this.isPlancher && (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                && ((NiveauPoutreCrab)this.myMaille.getLowerNiveau(this)).decalagePoutreX == 2)
            { return; }

            if (isGardeCorpsExt == false) myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 1, 0);
            if (isGardeCorpsInt == false)
            {
                INiveau nBef = myMaille.getBeforeNiveau(this);
                if (nBef == null || nBef is NiveauMur || nBef is NiveauVide || nBef is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, this.Z1 + 1, 0);
                }
            }
        }
        /// <summary>
        /// Draws plain Y moises 1 m above Z1 at angle 90. The X1 edge is skipped when isGardeCorpsG
        /// is set. The X2 edge needs isGardeCorpsD to be false and the next neighbour to be absent,
        /// a wall, a void or a foot-beam level.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            // si le niveau lower est poutre de pied, on ne trace pas de moise
            if (this.isPlancher && (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                && ((NiveauPoutreCrab)this.myMaille.getLowerNiveau(this)).decalagePoutreY == 2)
            { return; }

            if (isGardeCorpsG == false) myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 1, 90);
            if (isGardeCorpsD == false)
            {
                INiveau nNext = myMaille.getNextNiveau(this);
                if (nNext == null || nNext is NiveauMur || nNext is NiveauVide || nNext is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1 + 1, 90);
                }
            }
        }
    }
}
