/*
 * Models one level of a mesh that is widened on its front side to carry a pedestrian passage, and
 * places its elements into a Plan. Positions come from the mesh's X1/X2 and its file's Y1/Y2.
 * Front-side points are shifted by minus demiLargeurPassagePieton, and points on both sides are
 * shifted by decalageOptionIntExt. paramPassagePieton and deplacerPassageIntExt set those two
 * offsets, so they have to run before the add*, redefineBloc and tracer methods that read them.
 * The isOuverture flag, toggled by creerOuverture, removes the moises and guardrails, and removes
 * the diagonals when no level sits above.
 */
using System.Collections.Generic;
using System.Linq;
using Noemi.Metier.Volume.ParamInterface;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Front-side Y is computed as Y1 - demiLargeurPassagePieton + decalageOptionIntExt, and
    /// back-side Y as Y2 + decalageOptionIntExt.
    /// </summary>
    public class NiveauPassagePieton : NiveauDepartCrab
    {
        /// <summary>
        /// When true, the face view skips the moise, tracerMoisePlancherX returns at once, majGCNiv
        /// adds no guardrail, and addDiagoExt/addDiagoInt do nothing if no upper level exists; the
        /// copy constructor resets it to false.
        /// </summary>
        public bool isOuverture;
        /// <summary>
        /// Set by paramPassagePieton as a length divided by 100, then subtracted from the front Y
        /// and added to largeurNivCalcul.
        /// </summary>
        public float demiLargeurPassagePieton;
        /// <summary>
        /// Set by deplacerPassageIntExt to 0, 0.3 or 0.7 and added to the Y of every element placed
        /// by this class, front and back.
        /// </summary>
        public float decalageOptionIntExt;

        /// <summary>
        /// Adds the passage half width to the level width, so anything sized from this property
        /// sees the extra front width.
        /// </summary>
        public override float largeurNivCalcul
        {
            get { return largeurNiv + demiLargeurPassagePieton; }
        }

        public NiveauPassagePieton()
        {
            // Same height that paramPassagePieton later writes again.
            hauteur = 3;
        }

        /// <summary>
        /// After the base copy, each element whose flag is set is rebuilt as a new object from
        /// point.copier() and its block; elements whose flag is false are not touched here.
        /// </summary>
        public override void copierINiv(INiveau niv)
        {
            base.copierINiv(niv);
            if (isDiagoD)
                niv.diagoD = new DiagoDouble(diagoD.point.copier(), diagoD.bloc);

            if (isDiagoG)
                niv.diagoG = new DiagoDouble(diagoG.point.copier(), diagoG.bloc);

            if (isDiagoExt)
                niv.diagoExt = new DiagoDouble(diagoExt.point.copier(), diagoExt.bloc);

            if (isDiagoInt)
                niv.diagoInt = new DiagoDouble(diagoInt.point.copier(), diagoInt.bloc);

            if (isGardeCorpsExt)
            {
                // Guardrails are rebuilt as GardeCorpsPassagePieton and carry this level's
                // isOuverture, not the target's.
                niv.gardeCorpsExt = new GardeCorpsPassagePieton(gardeCorpsExt.point.copier(),
                    gardeCorpsExt.blocMoise, isOuverture);
                // isGCMoise is not a constructor argument, so it is copied after construction.
                niv.gardeCorpsExt.isGCMoise = gardeCorpsExt.isGCMoise;
            }

            if (isGardeCorpsInt)
            {
                niv.gardeCorpsInt = new GardeCorpsPassagePieton(gardeCorpsInt.point.copier(),
                    gardeCorpsInt.blocMoise, isOuverture);
                niv.gardeCorpsInt.isGCMoise = gardeCorpsInt.isGCMoise;
            }

            if (isAmarrageG)
            {
                // The isLong setting is carried over so the copied anchor keeps its length
                // variant.
                niv.amarrageG = new Amarrage(amarrageG.point.copier(), amarrageG.bloc, amarrageG.isLong);
            }

            if (isAmarrageD)
            {
                niv.amarrageD = new Amarrage(amarrageD.point.copier(), amarrageD.bloc, amarrageD.isLong);
            }

            if (isPlancher)
            {
                niv.plancher = new Plancher(plancher.point.copier(), plancher.bloc, plancher.isAcces,
                    plancher.isInverse, plancher.isPorteeX);
            }
        }

        /// <summary>
        /// Builds a passage from another multidirectional level by letting that level push its
        /// elements into this one.
        /// </summary>
        public NiveauPassagePieton(IMultidirectionnel nivCopie)
        {
            // Runs first so that the assignments after it override any value it wrote for these
            // fields.
            nivCopie.copierINiv(this);

            // A converted level always starts closed.
            isOuverture = false;
            isSurbrillance = nivCopie.isSurbrillance;
            Z1 = nivCopie.Z1;
        }


        /// <summary>
        /// Uprights are always created, the moise only when closed; a single diagonal call covers
        /// the inner and outer diagonals, and only one guardrail call is made even when both sides
        /// have one, with Ext tested first; coloring comes last.
        /// </summary>
        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            niv2Df.createPoteaux();
            if (!isOuverture)
                niv2Df.createMoise();
            myMaille.getBeforeNiveau(this);

            if (isDiagoInt || isDiagoExt)
                niv2Df.createDiagPassagePieton();

            if (isGardeCorpsExt)
                niv2Df.createGardeCorpsPassagePieton(isOuverture);
            else if (isGardeCorpsInt)
                niv2Df.createGardeCorpsPassagePieton(isOuverture);
 

            niv2Df.colorierNiv(isSurbrillance);
        }

        /// <summary>
        /// Side view: the passage-specific uprights, jack feet and beams are created with the half
        /// width, followed by the standard beam.
        /// </summary>
        public override void ParamNiveau2DCote(IParamNiveau2D niv2Dc)
        {
            niv2Dc.createPoteauxPassagePieton(demiLargeurPassagePieton, false);

            niv2Dc.createVerinPiedsPassagePieton(demiLargeurPassagePieton, false);

            niv2Dc.createPoutrePassagePieton(demiLargeurPassagePieton, false);

            niv2Dc.createPoutre();
            int indice = myMaille.niveaux.IndexOf(this);
        }

        /// <summary>
        /// Divides by 100f so that no integer division happens: 150 gives 1.5 and 75 gives 0.75.
        /// </summary>
        public void paramPassagePieton(int longueurExtensionMaille)
        {
            demiLargeurPassagePieton = longueurExtensionMaille / 100f;
            hauteur = 3f;
        }

        public void deplacerPassageIntExt(string emplacement)
        {
            // The comparison is exact and case-sensitive; any other string, including null, gives
            // an offset of 0.
            if (emplacement == "Ext")
            {
                // "Ext" gives 0.7 unless largeurNiv is exactly 100, in which case it gives 0.3.
                if (largeurNiv != 100)
                    decalageOptionIntExt = 0.7f;
                else
                    decalageOptionIntExt = 0.3f;
            }
            else
                decalageOptionIntExt = 0f;
        }

        public override void tracerMoisePlancherX(Plan myPlan)
        {
            // && binds tighter than ||, so this returns either when the floor rests on a
            // NiveauPoutreCrab whose decalagePoutreX is 2, or whenever isOuverture is true,
            // whatever the floor.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab &&
                ((NiveauPoutreCrab) myMaille.getLowerNiveau(this)).decalagePoutreX == 2 || isOuverture)
                return;
            bool porteRenf = false;
            INiveau nivAfter = myMaille.getAfterNiveau(this);
            // A mesh longueur and file largeur both of at least 2, together with an X-spanning
            // floor, make this level reinforced and mark it so.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                porteRenf = true;
                isRenforcee = true;
            }
            else if (nivAfter != null && nivAfter.isRenforcee && nivAfter.isPorteeX)
            {
                porteRenf = true;
                if (isPorteeX) isRenforcee = false;
            }
            else
            {
                porteRenf = false;
                if (isPorteeX) isRenforcee = false;
            }

            INiveau nivAfterEsc = myMaille.getAfterNiveau(this);


            // Traced case by case, the front moise is drawn exactly when the next level is null or
            // is neither NiveauEscalier10pAcier nor NiveauEscalier10pAcierHaut; it sits at X1 on
            // the shifted front line.
            if (nivAfterEsc == null || !(nivAfterEsc is NiveauEscalier10pAcier) ||
                myMaille.longueur >= myMaille.myFile.largeur)
                if (!(nivAfterEsc is NiveauEscalier10pAcier) && !(nivAfterEsc is NiveauEscalier10pAcierHaut))
                    myPlan.AddEntity(porteRenf ? getBlocMoiseRenf_X() : getBlocMoise_X(), myMaille.X1,
                        myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt, Z1);

            INiveau nivBefore = myMaille.getBeforeNiveau(this);
            // The back moise is only considered when the previous level is null, a wall, empty or
            // a NiveauPoutreCrab, and it goes on the back line at Y2.
            if (nivBefore == null || nivBefore is NiveauMur || nivBefore is NiveauVide ||
                nivBefore is NiveauPoutreCrab)
                if (nivBefore is NiveauEscalier10pAcier || nivBefore is NiveauEscalier10pAcierHaut)
                    return;
                else
                    myPlan.AddEntity(
                        isRenforcee && isPorteeX ? getBlocMoiseRenf_X() : getBlocMoise_X(),
                        myMaille.X1, myMaille.myFile.Y2 + decalageOptionIntExt, Z1);
        }

        /// <summary>
        /// Draws nothing: this level adds no Y-direction moise.
        /// </summary>
        public override void tracerMoisePlancherY(Plan myPlan)
        {
        }

        /// <summary>
        /// The guardrails are added to the plan after the base entities, each only when its flag is
        /// set.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            base.tracer(myPlan);
            if (isGardeCorpsExt)
                gardeCorpsExt.tracer(myPlan);
            if (isGardeCorpsInt)
                gardeCorpsInt.tracer(myPlan);
        }

        /// <summary>
        /// Re-anchors the outer diagonal on the shifted front line: at X2 when it is inverted, at
        /// X1 otherwise.
        /// </summary>
        public override void redefineBloc()
        {
            // isDiagoExt is tested first, so isInverse is never read while the flag is off.
            if (isDiagoExt && diagoExt.isInverse)
            {
                if (isDiagoExt)
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2,
                        myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt, Z1);
            }
            else
            {
                if (isDiagoExt)
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1,
                        myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt, Z1);
            }


            // The inner diagonal is re-anchored on the back line: at X1 when it is inverted, at X2
            // otherwise.
            if (isDiagoInt && diagoInt.isInverse)
            {
                if (isDiagoInt)
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1,
                        myMaille.myFile.Y2 + decalageOptionIntExt, Z1);
            }
            else
            {
                if (isDiagoInt)
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2,
                        myMaille.myFile.Y2 + decalageOptionIntExt, Z1);
            }

            // Guardrails are cleared and then rebuilt through majGCNiv; when the level is open,
            // nothing is re-added, so the level ends up with no guardrail.
            clearGC();
            majGCNiv(myMaille.myFile.myStructure.isGCInt);

            // Side diagonals are dropped, leaving only the outer and inner diagonals after a
            // refresh.
            diagoG = null;
            diagoD = null;
        }

        /// <summary>
        /// The passage fields are set on the copy first, then copierINiv pushes this level's
        /// elements into it.
        /// </summary>
        public override INiveau copier()
        {
            NiveauPassagePieton copie = new NiveauPassagePieton();
            copie.demiLargeurPassagePieton = demiLargeurPassagePieton;
            copie.decalageOptionIntExt = decalageOptionIntExt;
            copie.isOuverture = isOuverture;
            copierINiv(copie);

            return copie;
        }

        /// <summary>
        /// Toggles the flag, so calling it twice restores the previous state.
        /// </summary>
        public void creerOuverture()
        {
            isOuverture = !isOuverture;
        }

        public override void addDiagoExt(bool inverse)
        {
            // An open level with no upper level gets no diagonal, and an existing diagoExt is left
            // as it is.
            if (myMaille.getUpperNiveau(this) == null && isOuverture) return;

            PointInsert point = new PointInsert();
            // Not inverted: at X1 with no mirror; inverted: at X2 mirrored on X, both on the
            // shifted front line.
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                point.Z = Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                point.Z = Z1;
                point.mirror = Mirror.X;
            }

            diagoExt = new DiagoDouble(point, myMaille.BlocDiago_X);
        }

        public override void addDiagoInt(bool inverse)
        {
            // Same guard as addDiagoExt.
            if (myMaille.getUpperNiveau(this) == null && isOuverture) return;

            PointInsert point = new PointInsert();
            // Both variants sit on the back line turned 180°; not inverted means X1 mirrored on X,
            // inverted means X2 with no mirror.
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }

            diagoInt = new DiagoDouble(point, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// A height of 300 gives entries of 200 then 50, 200 gives 100 then 50, and 100 gives a
        /// single 50; any other height returns an empty list, never null.
        /// </summary>
        public List<MontantDepart> convertMontantEmbout(MontantDepart montant)
        {
            List<MontantDepart> liste = new List<MontantDepart>();
            if (montant.hauteurMontant == 300)
            {
                liste.Add(new MontantDepart("25m200", 200));
                liste.Add(new MontantDepart("25m50", 50));
            }
            else if (montant.hauteurMontant == 200)
            {
                liste.Add(new MontantDepart("25m100", 100));
                liste.Add(new MontantDepart("25m50", 50));
            }
            else if (montant.hauteurMontant == 100)
            {
                liste.Add(new MontantDepart("25m50", 50));
            }
            

            return liste;
        }

        /// <summary>
        /// The plateau height is reduced in steps of 2 until it is no more than 2 + Z1, but the
        /// method returns 0 in every case, so each addPoteau* method returns its decalage
        /// unchanged.
        /// </summary>
        public override float reequilibragePoteau(float montantActuel, List<PetitPoteau> listeCourante,
            float decalage, float decalageFutur, float X, float Y)
        {
            float decalageAttention = 0;

            float total = myMaille.getLastNiveau().hauteur;
           float plateformeP = myMaille.getHauteurMaille() - myMaille.getLastNiveau().hauteur;
           while (plateformeP > 2 + Z1)
           {
               plateformeP -= 2;
           }

           if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Poteau classique")
               decalageAttention = 0.5f;
           plateformeP += decalageAttention;
           return 0f;
        }

        /// <summary>
        /// Front-left corner: X1 on the shifted front line. Z = Z1 + decalage + decalageAttention;
        /// for example, Z1 0, decalage 0 and "Poteau classique" give -0.5, which puts the second
        /// upright at 2.5.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            float decalageAttention = 0;
            
            // The offset is taken from the mesh's configurationPoteau, while the type test and the
            // config assigned below come from the structure's configPoteau.
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
                decalageAttention = -0.5f;
            string montant = "25m300";
            float reequilibrageNecessaire = 0;
            PointInsert pointPoteau = new PointInsert();
            pointPoteau.X = myMaille.X1;
            pointPoteau.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
            pointPoteau.angle = 270;
            pointPoteau.Z = Z1 + decalage + decalageAttention;
            pointPoteau.mirror = Mirror.none;
            listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pointPoteau, montant));

            reequilibrageNecessaire = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantGauche,
                decalage + decalageAttention, decalageFutur, myMaille.X1, myMaille.myFile.Y1);

           
            // "Départ facade" keeps a single upright; any other type also adds a "25m50" upright 3
            // units above the first.
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Départ facade")
            {
                listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;
            }
            else
            {
                string montant2 = "25m50";
                PointInsert pointPoteau2 = new PointInsert();
                pointPoteau2.X = myMaille.X1;
                pointPoteau2.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                pointPoteau2.angle = 270;
                pointPoteau2.Z = Z1 + decalage + decalageAttention + 3f;
                pointPoteau2.mirror = Mirror.none;

                // Last() still refers to the first upright here, because the second one is added
                // after this, so the config and base land on the lower piece.
                listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;

                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pointPoteau2, montant2));
            }


             // Neighboring meshes are updated under this corner's key string.
             setPetitsPoteauxMaillesAdjacentes("poteauAvantGoauche");
            return decalage + 0 + reequilibrageNecessaire;
        }

         /// <summary>
         /// Front-right corner: same sequence as addPoteauAvantGauche at X2 on the shifted front
         /// line.
         /// </summary>
         public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            float decalageAttention = 0;
            
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
                decalageAttention = -0.5f;
            string montant = "25m300";
            float reequilibrageNecessaire = 0;
            PointInsert pointPoteau = new PointInsert();
            pointPoteau.X = myMaille.X2;
            pointPoteau.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
            pointPoteau.angle = 270;
            pointPoteau.Z = Z1 + decalage + decalageAttention;
            pointPoteau.mirror = Mirror.none;
            listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pointPoteau, montant));

            reequilibrageNecessaire = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantDroit,
                decalage + decalageAttention, decalageFutur, myMaille.X2, myMaille.myFile.Y1);
                     
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Départ facade")
            {
                listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;
            }
            else
            {
                string montant2 = "25m50";
                PointInsert pointPoteau2 = new PointInsert();
                pointPoteau2.X = myMaille.X2;
                pointPoteau2.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                pointPoteau2.angle = 270;
                pointPoteau2.Z = Z1 + decalage + decalageAttention + 3f;
                pointPoteau2.mirror = Mirror.none;

                listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;

                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(pointPoteau2, montant2));
            }

             setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            return decalage + 0 + reequilibrageNecessaire;
        }

        /// <summary>
        /// Back-left corner: same sequence at X1 on the back line, Y2 + decalageOptionIntExt, with
        /// no half-width shift.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            float decalageAttention = 0;
            
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
                decalageAttention = -0.5f;
            string montant = "25m300";
            float reequilibrageNecessaire = 0;
            PointInsert pointPoteau = new PointInsert();
            pointPoteau.X = myMaille.X1;
            pointPoteau.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
            pointPoteau.angle = 270;
            pointPoteau.Z = Z1 + decalage + decalageAttention;
            pointPoteau.mirror = Mirror.none;
            listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pointPoteau, montant));

            reequilibrageNecessaire = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereGauche,
                decalage + decalageAttention, decalageFutur, myMaille.X1, myMaille.myFile.Y2);
                     
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Départ facade")
            {
                listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
            }
            else
            {
                string montant2 = "25m50";
                PointInsert pointPoteau2 = new PointInsert();
                pointPoteau2.X = myMaille.X1;
                pointPoteau2.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                pointPoteau2.angle = 270;
                pointPoteau2.Z = Z1 + decalage + decalageAttention + 3f;
                pointPoteau2.mirror = Mirror.none;

                listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;

                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(pointPoteau2, montant2));
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            return decalage + 0 + reequilibrageNecessaire;
        }

        /// <summary>
        /// Back-right corner: same sequence at X2 on the back line.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            float decalageAttention = 0;
            
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
                decalageAttention = -0.5f;
            string montant = "25m300";
            float reequilibrageNecessaire = 0;
            PointInsert pointPoteau = new PointInsert();
            pointPoteau.X = myMaille.X2;
            pointPoteau.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
            pointPoteau.angle = 270;
            pointPoteau.Z = Z1 + decalage + decalageAttention;
            pointPoteau.mirror = Mirror.none;
            listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pointPoteau, montant));

            reequilibrageNecessaire = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereDroit,
                decalage + decalageAttention, decalageFutur, myMaille.X2, myMaille.myFile.Y2);
                     
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Départ facade")
            {
                listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
            }
            else
            {
                string montant2 = "25m50";
                PointInsert pointPoteau2 = new PointInsert();
                pointPoteau2.X = myMaille.X2;
                pointPoteau2.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                pointPoteau2.angle = 270;
                pointPoteau2.Z = Z1 + decalage + decalageAttention + 3f;
                pointPoteau2.mirror = Mirror.none;
                listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;

                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(pointPoteau2, montant2));
            }

            // The key passed here has to match the corner list filled above.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            return decalage + 0 +reequilibrageNecessaire;
        }


        
        /// <summary>
        /// sens is fixed at 0, so the inner guardrail is placed at X2 on the back line, turned 180°
        /// with no mirror.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS)
        {
          
            int sens = 0;

            PointInsert gc = new PointInsert();
            if (sens == 0)
            {
                gc.X = myMaille.X2;
                gc.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                gc.Z = Z1;
                gc.mirror = Mirror.none;
                gc.angle = 180f;
            }
            else
            {
                gc.X = myMaille.X1;
                gc.Y = myMaille.myFile.Y2 + decalageOptionIntExt;
                gc.Z = Z1;
                gc.mirror = Mirror.Y;
            }

            // The guardrail uses the mesh's X moise block and takes the current isOuverture state.
            gardeCorpsInt = new GardeCorpsPassagePieton(gc, myMaille.BlocMoise_X, isOuverture);
        }

        public void addGardeCorpsPlintheInt(float gcSup1m, bool isGCNonMDS)
        {
        }

        public void rmGardeCorpsInt()
        {
        }

        
        /// <summary>
        /// The outer guardrail is placed at X1 on the shifted front line with no mirror, since sens
        /// is 0.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS)
        {
           
            int sens = 0;

            PointInsert gc = new PointInsert();
            if (sens == 0)
            {
                gc.X = myMaille.X1;
                gc.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                gc.Z = Z1;
                gc.mirror = Mirror.none;
            }
            else
            {
                gc.X = myMaille.X1;
                gc.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + decalageOptionIntExt;
                gc.Z = Z1;
                gc.mirror = Mirror.Y;
            }

            gardeCorpsExt = new GardeCorpsPassagePieton(gc, myMaille.BlocMoise_X, isOuverture);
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

        /// <summary>
        /// When the level is closed, both guardrails are recreated from the current offsets; when
        /// it is open, they are left as they are, and redefineBloc has cleared them before calling
        /// this.
        /// </summary>
        public override void majGCNiv(bool isGCInt)
        {
            if (!isOuverture)
            {
                addGardeCorpsExt(0f, false);
                addGardeCorpsInt(0, false);
            }
        }
        /// <summary>
        /// Adds nothing for this level; its guardrails come only from majGCNiv.
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCInt, INiveau nivPrecedent)
        {

        }
    }
}
