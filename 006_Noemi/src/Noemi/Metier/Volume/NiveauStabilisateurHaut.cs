/*
 * Models a top stabilizer level on a crab tower. It draws no floor or guardrail, adds a diagonal
 * only where a neighbouring mesh has a floor or stair, and builds corner post stacks whose makeup
 * depends on the structure's montant finishes and on the future offset. majPoteau drives the
 * posts: it takes each corner's starting offset from the level below, or from a default set by the
 * mesh's start type, and decides per corner whether this level adds posts by looking at
 * neighbouring levels one and two steps away. It then stores decalageAvG, decalageAvD, decalageArG
 * and decalageArD, which a level above reads the same way as its starting offsets. redefineBloc
 * repositions the existing diagonals, and the two 2D methods draw the face and side views.
 */
using Noemi.Metier.Volume.ParamInterface;
using System;

namespace Noemi.Metier.Volume
{
    public class NiveauStabilisateurHaut : NiveauCrabHaut
    {
        /// <summary>
        /// Copies nivCopie's shared state into this level, assigns the same mesh explicitly, then
        /// calls the guardrail removal methods and rmPlancher.
        /// </summary>
        public NiveauStabilisateurHaut(IMultidirectionnel nivCopie)
        {
            nivCopie.copierINiv(this);
            this.myMaille = nivCopie.myMaille;

            rmGardeCorpsD();
            rmGardeCorpsG();
            rmGardeCorpsInt();
            rmGardeCorpsExt();

            rmPlancher();
        }

        /// <summary>
        /// The parameterless constructor is the one copier uses.
        /// </summary>
        public NiveauStabilisateurHaut()
        {

        }

        /// <summary>
        /// Moves each present diagonal to a corner chosen by its inverse flag. The outer one goes
        /// to X2/Y1 when inverted, else X1/Y1; the inner one to X1/Y2, else X2/Y2; the left one to
        /// X1/Y1, else X1/Y2; the right one to X2/Y2, else X2/Y1. Front and rear diagonals use the
        /// mesh's X block and side diagonals the file's Y block, all at Z1. An absent diagonal is
        /// skipped in both branches, and its isInverse is never read thanks to short-circuiting.
        /// </summary>
        public override void redefineBloc()
        {
            if (isDiagoExt && diagoExt.isInverse)
            {
                if (isDiagoExt)
                {
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y1, Z1);
                }
            }
            else
            {
                if (isDiagoExt)
                {
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y1, Z1);
                }
            }

            if (isDiagoInt && diagoInt.isInverse)
            {
                if (isDiagoInt)
                {
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y2,  Z1);
                }
            }
            else
            {
                if (isDiagoInt)
                {
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y2, Z1);
                }
            }

            if (isDiagoG && diagoG.isInverse)
            {
                if (isDiagoG)
                {
                    diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y1, Z1);
                }
            }
            else
            {
                if (isDiagoG)
                {
                    diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1 , myMaille.myFile.Y2, Z1);
                }
            }

            if (isDiagoD && diagoD.isInverse)
            {
                if (isDiagoD)
                {
                    diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y2, Z1);
                }
            }
            else
            {
                if (isDiagoD)
                {
                    diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y1 , Z1);
                }
            }
        }

        /// <summary>
        /// Builds the front-right stack at (X2, Y1), every piece rotated 270. Since &amp;&amp;
        /// binds tighter than ||, three pieces are used when the exterior finish has idMontant 1
        /// with decalageFutur 1, or the interior finish has idMontant 1 with decalageFutur 0.
        /// Otherwise a single 25m200 is placed at Z1 + decalage.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string code;
            string codePrecedent;
            string code_inter = "25e27";
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1
                && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1
                && decalageFutur == 0)
            {
                // In the three-piece case, 25e27 sits at Z1 + decalage + 1.5, 25m100 at + 0.5, and
                // 25m50 at + 0. For example, with decalage 0.25 they sit at Z1 + 1.75, Z1 + 0.75
                // and Z1 + 0.25.
                PointInsert pti = new PointInsert();
                pti.X = myMaille.X2;
                pti.Y = myMaille.myFile.Y1;
                pti.angle = 270;
                pti.Z = Z1 + 1.5f + decalage;
                pti.mirror = Mirror.none;
                // The top piece is appended first, so the corner list holds the three-piece stack
                // from top to bottom.
                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pti, code_inter));


                codePrecedent = "25m100";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X2;
                pt2.Y = myMaille.myFile.Y1;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage + 0.5f;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pt2, codePrecedent));

                code = "25m50";

                PointInsert pt3 = new PointInsert();
                pt3.X = myMaille.X2;
                pt3.Y = myMaille.myFile.Y1;
                pt3.angle = 270;
                pt3.Z = Z1 + decalage;
                pt3.mirror = Mirror.none;

                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pt3, code));
            }
            else
            {
                code = "25m200";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X2;
                pt2.Y = myMaille.myFile.Y1;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pt2, code));
            }

            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            // Front corners return decalage unchanged, whichever stack was built.
            return decalage;
        }

        /// <summary>
        /// Builds the front-left stack at (X1, Y1) with the same choice of pieces and heights as
        /// front-right.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string code = "25m200";
            string codePrecedent;
            string code_inter = "25e27";

            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1
                && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1
                && decalageFutur == 0)
            {
                PointInsert pti = new PointInsert();
                pti.X = myMaille.X1;
                pti.Y = myMaille.myFile.Y1;
                pti.angle = 270;
                pti.Z = Z1 + 1.5f + decalage;
                pti.mirror = Mirror.none;
                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pti, code_inter));


                codePrecedent = "25m100";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X1;
                pt2.Y = myMaille.myFile.Y1;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage + 0.5f;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pt2, codePrecedent));

                code = "25m50";

                PointInsert pt3 = new PointInsert();
                pt3.X = myMaille.X1;
                pt3.Y = myMaille.myFile.Y1;
                pt3.angle = 270;
                pt3.Z = Z1 + decalage;
                pt3.mirror = Mirror.none;

                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pt3, code));
            }
            else
            {
                code = "25m200";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X1;
                pt2.Y = myMaille.myFile.Y1;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pt2, code));
            }

            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            return decalage;
        }

        /// <summary>
        /// Builds the rear-left stack at (X1, Y2) with the same pieces as the front corners. The
        /// difference is the return value, which adds decalageFutur.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string code = "25m200";
            string code_inter = "25e27";
            String codePrecedent;
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1
                && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1
                && decalageFutur == 0)
            {
                PointInsert pti = new PointInsert();
                pti.X = myMaille.X1;
                pti.Y = myMaille.myFile.Y2;
                pti.angle = 270;
                pti.Z = Z1 + 1.5f + decalage;
                pti.mirror = Mirror.none;
                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pti, code_inter));


                codePrecedent = "25m100";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X1;
                pt2.Y = myMaille.myFile.Y2;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage + 0.5f;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pt2, codePrecedent));

                code = "25m50";

                PointInsert pt3 = new PointInsert();
                pt3.X = myMaille.X1;
                pt3.Y = myMaille.myFile.Y2;
                pt3.angle = 270;
                pt3.Z = Z1 + decalage;
                pt3.mirror = Mirror.none;

                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pt3, code));
            }
            else
            {
                code = "25m200";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X1;
                pt2.Y = myMaille.myFile.Y2;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pt2, code));
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            // For example, with decalage 0.25 and decalageFutur 1 this returns 1.25, and with
            // decalageFutur 0 it returns 0.25.
            return decalage + decalageFutur ;
        }

        /// <summary>
        /// Builds the rear-right stack at (X2, Y2), the same as rear-left, including returning
        /// decalage + decalageFutur.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string code;
            string code_inter = "25e27";
            String codePrecedent;
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1
                && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1
                && decalageFutur == 0)
            {
                PointInsert pti = new PointInsert();
                pti.X = myMaille.X2;
                pti.Y = myMaille.myFile.Y2;
                pti.angle = 270;
                pti.Z = Z1 + 1.5f + decalage;
                pti.mirror = Mirror.none;
                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pti, code_inter));


                codePrecedent = "25m100";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X2;
                pt2.Y = myMaille.myFile.Y2;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage + 0.5f;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pt2, codePrecedent));

                code = "25m50";

                PointInsert pt3 = new PointInsert();
                pt3.X = myMaille.X2;
                pt3.Y = myMaille.myFile.Y2;
                pt3.angle = 270;
                pt3.Z = Z1 + decalage;
                pt3.mirror = Mirror.none;

                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pt3, code));
            }
            else
            {
                code = "25m200";

                PointInsert pt2 = new PointInsert();
                pt2.X = myMaille.X2;
                pt2.Y = myMaille.myFile.Y2;
                pt2.angle = 270;
                pt2.Z = Z1 + decalage;
                pt2.mirror = Mirror.none;

                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pt2, code));
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            return decalage + decalageFutur;
        }

        #region Creation Diago

        /// <summary>
        /// The base creates the right diagonal only if the mesh before or the mesh after in the
        /// file has a floor or stair, or is a stair side or stair entry mesh. A null neighbour
        /// counts as false, and when neither neighbour qualifies no diagonal is created.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            bool isAccesPlancher = this.myMaille.myFile.getBeforeMaille(myMaille) != null && (this.myMaille.myFile.getBeforeMaille(myMaille).isPlancher
                || this.myMaille.myFile.getBeforeMaille(myMaille).isEscalier
                || this.myMaille.myFile.getBeforeMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getBeforeMaille(myMaille).isMailleEntreeEsc);
            bool isMPlancher = this.myMaille.myFile.getAfterMaille(myMaille) != null && (this.myMaille.myFile.getAfterMaille(myMaille).isPlancher
                || this.myMaille.myFile.getAfterMaille(myMaille).isEscalier
                || this.myMaille.myFile.getAfterMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getAfterMaille(myMaille).isMailleEntreeEsc);

            if (isAccesPlancher
                || isMPlancher)
            {
                base.addDiagoD(inverse);
            }
        }

        /// <summary>
        /// The left diagonal uses the same test on the meshes before and after.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            bool isAccesPlancher = this.myMaille.myFile.getBeforeMaille(myMaille) != null && (this.myMaille.myFile.getBeforeMaille(myMaille).isPlancher
                || this.myMaille.myFile.getBeforeMaille(myMaille).isEscalier
                || this.myMaille.myFile.getBeforeMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getBeforeMaille(myMaille).isMailleEntreeEsc);
            bool isMPlancher = this.myMaille.myFile.getAfterMaille(myMaille) != null && (this.myMaille.myFile.getAfterMaille(myMaille).isPlancher
                || this.myMaille.myFile.getAfterMaille(myMaille).isEscalier
                || this.myMaille.myFile.getAfterMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getAfterMaille(myMaille).isMailleEntreeEsc);

            if (isAccesPlancher
                || isMPlancher)
            {
                base.addDiagoG(inverse);
            }
        }

        /// <summary>
        /// The inner diagonal tests the next and previous meshes instead, with the same floor and
        /// stair conditions.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            bool isAccesPlancher = this.myMaille.myFile.getNextMaille(myMaille) != null && (this.myMaille.myFile.getNextMaille(myMaille).isPlancher
                || this.myMaille.myFile.getNextMaille(myMaille).isEscalier
                || this.myMaille.myFile.getNextMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getNextMaille(myMaille).isMailleEntreeEsc);
            bool isMPlancher = this.myMaille.myFile.getPrevMaille(myMaille) != null && (this.myMaille.myFile.getPrevMaille(myMaille).isPlancher
                || this.myMaille.myFile.getPrevMaille(myMaille).isEscalier
                || this.myMaille.myFile.getPrevMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getPrevMaille(myMaille).isMailleEntreeEsc);

            if (isAccesPlancher
                || isMPlancher)
            {
                base.addDiagoInt(inverse);
            }
        }

        /// <summary>
        /// The outer diagonal also tests the next and previous meshes before calling the base.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            bool isAccesPlancher = this.myMaille.myFile.getNextMaille(myMaille) != null && (this.myMaille.myFile.getNextMaille(myMaille).isPlancher
                || this.myMaille.myFile.getNextMaille(myMaille).isEscalier
                || this.myMaille.myFile.getNextMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getNextMaille(myMaille).isMailleEntreeEsc);
            bool isMPlancher = this.myMaille.myFile.getPrevMaille(myMaille) != null && (this.myMaille.myFile.getPrevMaille(myMaille).isPlancher
                || this.myMaille.myFile.getPrevMaille(myMaille).isEscalier
                || this.myMaille.myFile.getPrevMaille(myMaille).isMailleCoteEsc
                || this.myMaille.myFile.getPrevMaille(myMaille).isMailleEntreeEsc);

            if (isAccesPlancher
                || isMPlancher)
            {
                base.addDiagoExt(inverse);
            }
        }

        #endregion Creation Diago

        #region Creation Garde Corps

        /// <summary>
        /// The guardrail methods in this region take the same arguments as the guardrail calls but
        /// have empty bodies, so calling them changes nothing on this level.
        /// </summary>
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

        #endregion Creation Garde Corps

        public override void majPoteau(int index)
        {
            // The default starting offset is 0.25, or -0.25 when the mesh's start type is "Poteau
            // classique".
            float decalageAvV1 = 0.25f;

            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                decalageAvV1 = -0.25f;
            }
            float decalage1 = decalageAvV1;
            float decalage2 = decalageAvV1;
            float decalage3 = decalageAvV1;
            float decalage4 = decalageAvV1;

            // recup le niv dessous
            INiveau nivDessous = myMaille.getLowerNiveau(this);

            // When a level exists below, each corner starts from that level's stored offset
            // instead of the default.
            if (nivDessous != null)
            {
                decalage1 = nivDessous.decalageAvG;
                decalage2 = nivDessous.decalageAvD;
                decalage3 = nivDessous.decalageArG;
                decalage4 = nivDessous.decalageArD;
            }

            // These are the neighbouring levels one step away in four directions. The two-step
            // ones are read through the previous and next neighbours' own meshes: nMoinsDeuxPrec
            // and nMoinsDeuxAvant are the levels before and after the previous one, and
            // nMoinsDeuxApres and nMoinsDeuxArriere the levels before and after the next one.
            INiveau nMoinsUnPrec = myMaille.getPrevNiveau(this);
            INiveau nMoinsUnApres = myMaille.getNextNiveau(this);
            INiveau nMoinsUnAvant = myMaille.getBeforeNiveau(this);
            INiveau nMoinsUnArriere = myMaille.getAfterNiveau(this);

            INiveau nMoinsDeuxPrec = null;
            INiveau nMoinsDeuxAvant = null;

            INiveau nMoinsDeuxApres = null;
            INiveau nMoinsDeuxArriere = null;
            if (nMoinsUnPrec != null)
            {
                nMoinsDeuxPrec = nMoinsUnPrec.myMaille.getBeforeNiveau(nMoinsUnPrec);
                nMoinsDeuxAvant = nMoinsUnPrec.myMaille.getAfterNiveau(nMoinsUnPrec);
            }

            if (nMoinsUnApres != null)
            {
                nMoinsDeuxApres = nMoinsUnApres.myMaille.getBeforeNiveau(nMoinsUnApres);
                nMoinsDeuxArriere = nMoinsUnApres.myMaille.getAfterNiveau(nMoinsUnApres);
            }

            // Nothing is recomputed when there is no level below or when it is a NiveauDepartCrab,
            // so the four offset fields keep whatever values they had.
            if (this.myMaille.getLowerNiveau(this) != null && !(this.myMaille.getLowerNiveau(this) is NiveauDepartCrab))
            {
                // The front-left corner adds posts only if the previous level, the level after,
                // and the level after the previous one are each missing, a NiveauVide or another
                // top stabilizer, and this corner's list is still empty. The empty-list check
                // stops a repeated call from stacking the posts twice.
                if ((nMoinsUnPrec == null || nMoinsUnPrec is NiveauVide || nMoinsUnPrec is NiveauStabilisateurHaut)
                    && (nMoinsUnArriere == null || nMoinsUnArriere is NiveauVide || nMoinsUnArriere is NiveauStabilisateurHaut)
                    && (nMoinsDeuxAvant == null || nMoinsDeuxAvant is NiveauVide || nMoinsDeuxAvant is NiveauStabilisateurHaut)
                    && this.listePetitsPoteauxAvantGauche.Count == 0)
                {
                    // The corner method receives the mesh's embase, its front-left start and its
                    // future offset, and its result becomes this corner's stored offset.
                    decalageAvG = this.addPoteauAvantGauche(myMaille.embase, decalage1, myMaille.departAvG, myMaille.futurDecalageAvG);

                }
                else
                {
                    // A corner already covered takes the offset from the level below, lowered
                    // by 0.75.
                    decalageAvG = decalage1 - 0.75f;
                }
                // The front-right corner checks the next level, the level after, and the level
                // after the next one.
                if ((nMoinsUnApres == null || nMoinsUnApres is NiveauVide || nMoinsUnApres is NiveauStabilisateurHaut)
                    && (nMoinsUnArriere == null || nMoinsUnArriere is NiveauVide || nMoinsUnArriere is NiveauStabilisateurHaut)
                    && (nMoinsDeuxArriere == null || nMoinsDeuxArriere is NiveauVide || nMoinsDeuxArriere is NiveauStabilisateurHaut)
                    && this.listePetitsPoteauxAvantDroit.Count == 0)
                {
                    decalageAvD = this.addPoteauAvantDroit(myMaille.embase, decalage2, myMaille.departAvD, myMaille.futurDecalageAvD);
                }
                else
                {
                    decalageAvD = decalage2 - 0.75f;
                }
                // The rear-left corner checks the previous level, the level before, and the level
                // before the previous one.
                if ((nMoinsUnPrec == null || nMoinsUnPrec is NiveauVide || nMoinsUnPrec is NiveauStabilisateurHaut)
                    && (nMoinsUnAvant == null || nMoinsUnAvant is NiveauVide || nMoinsUnAvant is NiveauStabilisateurHaut)
                    && (nMoinsDeuxPrec == null || nMoinsDeuxPrec is NiveauVide || nMoinsDeuxPrec is NiveauStabilisateurHaut)
                    && this.listePetitsPoteauxArriereGauche.Count == 0)
                {
                    // For example, with decalage3 of 0.25 and futurDecalageArG of 1 the stored
                    // value is 1.25, while a covered corner would store 0.25 - 0.75 = -0.5.
                    decalageArG = this.addPoteauArriereGauche(myMaille.embase, decalage3, myMaille.departArG, myMaille.futurDecalageArG);
                }
                else
                {
                    decalageArG = decalage3 - 0.75f;
                }
                // The rear-right corner checks the next level, the level before, and the level
                // before the next one.
                if ((nMoinsUnApres == null || nMoinsUnApres is NiveauVide || nMoinsUnApres is NiveauStabilisateurHaut)
                    && (nMoinsUnAvant == null || nMoinsUnAvant is NiveauVide || nMoinsUnAvant is NiveauStabilisateurHaut)
                    && (nMoinsDeuxApres == null || nMoinsDeuxApres is NiveauVide || nMoinsDeuxApres is NiveauStabilisateurHaut)
                    && this.listePetitsPoteauxArriereDroit.Count == 0)
                {
                    decalageArD = this.addPoteauArriereDroit(myMaille.embase, decalage4, myMaille.departArD, myMaille.futurDecalageArD);
                }
                else
                {
                    decalageArD = decalage4 - 0.75f;
                }
            }
        }

        /// <summary>
        /// The face view draws the moise and jack feet, the ties, one diagonal when the inner or
        /// outer one exists, and the colouring. It draws no posts, guardrails, access or consoles.
        /// </summary>
        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            niv2Df.createMoise();
            niv2Df.createVerinPieds();

            INiveau myPrecNiv = myMaille.getBeforeNiveau(this);

            bool isAmarD = isAmarrageD;
            bool isAmarG = isAmarrageG;

            if (isAmarD)
            {
                niv2Df.createAmarrage(false, amarrageD.isLong);

            }

            if (isAmarG)
            {
                niv2Df.createAmarrage(true, amarrageG.isLong);

            }

            if (isDiagoInt || isDiagoExt)
            {
                niv2Df.createDiag();
            }

            niv2Df.colorierNiv(isSurbrillance);
        }

        /// <summary>
        /// Permet de copier cet instance
        /// </summary>
        /// <returns></returns>
        public override INiveau copier()
        {
            // The copy relies only on copierINiv for its state. No floor or tie is copied
            // separately here.
            NiveauStabilisateurHaut nivD = new NiveauStabilisateurHaut();
            this.copierINiv(nivD);

            return nivD;
        }

        /// <summary>
        /// The side view matches the face view except that the diagonal is drawn when the left or
        /// right diagonal exists.
        /// </summary>
        public override void ParamNiveau2DCote(IParamNiveau2D niv2Df)
        {
            niv2Df.createMoise();
            niv2Df.createVerinPieds();

            INiveau myPrecNiv = myMaille.getBeforeNiveau(this);

            bool isAmarD = isAmarrageD;
            bool isAmarG = isAmarrageG;
            if (isAmarD)
            {
                niv2Df.createAmarrage(false, amarrageD.isLong);

            }

            if (isAmarG)
            {
                niv2Df.createAmarrage(true, amarrageG.isLong);

            }

            if (isDiagoG || isDiagoD)
            {
                niv2Df.createDiag();
            }

            niv2Df.colorierNiv(isSurbrillance);
        }
    }
}
