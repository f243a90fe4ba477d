/*
 * Models a pedestrian passage level of the scaffold as a NiveauCrab that works out its own part
 * codes and places them shifted across the file in Y. Two fields shift most Y positions:
 * demiLargeurPassagePieton, set by paramPassagePieton, and decalageOptionIntExt, set by
 * deplacerPassageIntExt. Both should be set before redefineBloc or addPlancherPassagePieton,
 * because the floor blocks and positions are computed from them at that moment. redefineBloc
 * rebuilds the guardrails through majGCNiv, re-blocks long anchorages and recreates the double
 * floor, while the moise overrides emit X and Y moises, passage beams and 25piqm parts into a
 * Plan. The post methods split a total height into 25m blocks and return the next height offset,
 * and drawing also rewrites isRenforcee, which neighbouring levels read.
 */
using System;
using System.Windows;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Passage piéton sur Niveaux intermédiaires
    /// </summary>
    public class NiveauPassagePietonSuperieur : NiveauCrab
    {
        /// <summary>
        /// Largeur du passage piéton (en mètre)
        /// </summary>
        public float demiLargeurPassagePieton;
        /// <summary>
        /// Décalage du passage piéton (en mètre) dans le cas lui on ignore la largeur des maillons
        /// </summary>
        public float decalageOptionIntExt;
        /// <summary>
        /// Récupère le code de la raquette de renfort long (qui monte à mis hauteur de l'échelle)
        /// </summary>
        public string getAmarrageLong_Y
        {
            get
            {
                // Starts from the 4b variant and switches to 2b only when the structure's
                // anchorage connector id is exactly raccord1. The suffix is always 150, so the
                // result is amlong4b150 or amlong2b150.
                string raqLong = "4b";
                if (myMaille.myFile.myStructure.optionAmarrage.typeRaccord.idp == "raccord1")
                    raqLong = "2b";

                return "amlong" + raqLong + "150";
            }
        }
        /// <summary>
        /// Constructeur par Défaut
        /// </summary>
        public NiveauPassagePietonSuperieur()
            : base()
        {
            // A fresh level is 3 high. This value gates majGCNiv, which only acts from 2 upward,
            // and it feeds the post block names, so with no future offset a post becomes 25m300.
            this.hauteur = 3;
        }
        /// <summary>
        /// Permet de retourner le bloc de poutre qui va dans le sens Y.
        /// Par défaut (<100) 25p100
        /// Si ouverture (>140) 25p140
        /// </summary>
        /// <returns>Chaine de caractère</returns>
        protected string getBlocPoutrePieton_Y()
        {
            // Poutre 1m40 pour maillon > 105cm
            string bloc = "25p";
            // largeurNiv is added to the half width multiplied by 100. For example, largeurNiv 70
            // with 0.5 gives 70 + 50 = 120, which is above 105, so the result is 25p140; 50 with
            // 0.35 gives 85, so the result is 25p100.
            string taille = "100";

            if(largeurNiv + demiLargeurPassagePieton * 100 > 105)
                taille = "140";

            return bloc +  taille;
        }

        /// <summary>
        /// Récupère le code du plancher alu du haut
        /// Si cas logique délimite le cas où le plancher doit être reculé, ne sera pas généré
        /// </summary>
        /// <returns></returns>
        protected string getBlocPlancherSecond()
        {
            // Null means no second floor panel. It is returned for levels 50 long or less, and for
            // 180-long levels whose width is 35, 50 or 180.
            string bloc = null;
            if (this.longueurNiv <= 50)
                bloc = null;
            else if (this.longueurNiv == 180 && (this.largeurNiv == 35 || this.largeurNiv == 50 || this.largeurNiv == 180))
                bloc = null;
            else
            {
                // The largeurNiv terms cancel, so ecart is simply the half width times 100,
                // rounded by Math.Round. That call rounds exact midpoints to even, so exactly 24.5
                // gives 24.
                int ecart = (largeurNiv + (int)Math.Round(demiLargeurPassagePieton * 100, 0)) - (largeurNiv);

                // The bands are: under 20 no panel, 20 to 29 a pan…20 panel, 30 to 49 pl…35, 50 to
                // 69 pl…50, and 70 to 99 pl…70. A value of 100 or more matches no band and stays
                // null. Example: longueurNiv 200 with a half width of 0.5 gives ecart 50 and the
                // code pl20050.
                if (Math.Abs(ecart) < 20) // Plancher alu classique
                    bloc = null;
                else if (Math.Abs(ecart) >= 20 && Math.Abs(ecart) < 30)
                    bloc = "pan" + this.longueurNiv + "20";
                else if (Math.Abs(ecart) >= 30 && Math.Abs(ecart) < 50)
                    bloc = "pl" + this.longueurNiv + "35";
                else if (Math.Abs(ecart) >= 50 && Math.Abs(ecart) < 70)
                    bloc = "pl" + this.longueurNiv + "50";
                else if (Math.Abs(ecart) >= 70 && Math.Abs(ecart) < 100)
                    bloc = "pl" + this.longueurNiv + "70";
            }

            return bloc;
        }

        /// <summary>
        /// Constructeur de Copie pour empêcher la perte de donnée entre deux fichiers distinct entre Maille
        /// </summary>
        /// <param name="nivCopie"></param>
        public NiveauPassagePietonSuperieur(IMultidirectionnel nivCopie)
        {
            // copierINiv fills this new instance from the source level, and it must run first: the
            // floor rebuild below reads myMaille and the level sizes, so they have to be in place
            // before it runs.
            nivCopie.copierINiv(this);

            // Whatever floor came over with the copy is dropped and replaced by one built at this
            // class's passage-shifted positions. This constructor does not assign
            // demiLargeurPassagePieton or decalageOptionIntExt itself, so the rebuild uses
            // whatever values those fields hold at this point.
            if (this.isPlancher)
                this.rmPlancher();
            this.addPlancherPassagePieton();
            isSurbrillance = nivCopie.isSurbrillance;

        }
        /// <summary>
        /// Paramètre la largeur du passage piéton en fonction de la largeur de la maille dans laquel il se trouve
        /// </summary>
        /// <param name="largeurMaille">largeur de la maille</param>
        public void paramPassagePieton(int largeurMaille)
        {
            // Divides the maille width by 100 and stores the whole value, so 120 becomes 1.2. The
            // cast to float happens before the division, so 75 gives 0.75 rather than an integer
            // result of 0.
            this.demiLargeurPassagePieton = ((float)largeurMaille) / 100;
        }
        /// <summary>
        /// Récalcul toutes les pièces du niveaux
        /// </summary>
        public override void redefineBloc()
        {
            // Guardrails are cleared and then recomputed from the neighbouring levels. The
            // structure's isGCInt flag lets guardrails be added even against walls.
            this.clearGC();
            this.majGCNiv(myMaille.myFile.myStructure.isGCInt);
           

            // Only long anchorages are re-blocked, each keeping its point and flag; anchorages
            // that are not long are left as they are. The null checks come first, so a side
            // without an anchorage is skipped.
            if (this.amarrageD != null && this.amarrageD.isLong == true)
                this.amarrageD.redefineBloc(this.amarrageD.point, this.getAmarrageLong_Y, this.amarrageD.isLong);
            if(this.amarrageG!=null && this.amarrageG.isLong == true)
                this.amarrageG.redefineBloc(this.amarrageG.point, this.getAmarrageLong_Y, this.amarrageG.isLong);

            // The floor is rebuilt last, so it picks up the current half width and Int/Ext offset.
            if (this.isPlancher)
                this.rmPlancher();
            this.addPlancherPassagePieton();
        }

        /// <summary>
        /// Tracé du passage Piéton avec les décalages nécéssaires
        /// </summary>
        /// <param name="myPlan"></param>
        public override void tracer(Plan myPlan)
        {
            // All drawing here is delegated to the base class.
            base.tracer(myPlan);
        }
        /// <summary>
        /// Surcharge des moises parrallèle au passage piéton!
        /// </summary>
        /// <param name="myPlan"></param>
        public override void tracerMoisePlancherX(Plan myPlan)
        {
            // Detection des planchers derrière les poutres accrochements
            if (isPlancher)
            {
                // When this level has a floor and sits on a NiveauPoutreCrab whose decalagePoutreX
                // is 2, the method returns before any X moise is drawn.
                if (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)(this.myMaille.getLowerNiveau(this))).decalagePoutreX == 2)
                {
                    return;
                }
            }
            // isRenfNova selects the reinforced block for the front moise. isRenforcee is also
            // rewritten in this method, and other levels read it through getAfterNiveau, so the
            // result depends on the order in which levels are drawn.
            bool isRenfNova = false;
            INiveau nivAfter = myMaille.getAfterNiveau(this);

            // A level is reinforced when the maille and the file are both at least 2 and this
            // floored level spans in X. Otherwise it can take reinforcement from an after level
            // that is reinforced and spans in X; in that case, and in the final case, its own
            // isRenforcee is cleared when it spans in X.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                isRenfNova = true;
                isRenforcee = true;
            }
            else if (nivAfter != null && nivAfter.isRenforcee == true && nivAfter.isPorteeX == true)
            {
                isRenfNova = true;
                if (isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                isRenfNova = false;
                if (isPorteeX)
                    isRenforcee = false;
            }
            #region Moises Int 
            // The front moise goes at Y1 minus the half width, plus the Int/Ext offset, and is
            // skipped whenever the after level is a NiveauEscalier10pAcier or
            // NiveauEscalier10pAcierHaut. Example: Y1 5, half width 0.5 and offset 0.7 give Y 5.2.
            INiveau nivAfterInt = myMaille.getAfterNiveau(this);
            if (!(nivAfterInt != null && nivAfterInt is NiveauEscalier10pAcier && this.myMaille.longueur < this.myMaille.myFile.largeur))
            {
                if (!((nivAfterInt is NiveauEscalier10pAcier) || (nivAfterInt is NiveauEscalier10pAcierHaut)))
                    myPlan.AddEntity(isRenfNova ? this.getBlocMoiseRenf_X() : this.getBlocMoise_X(), myMaille.X1, myMaille.myFile.Y1 - this.demiLargeurPassagePieton + this.decalageOptionIntExt, Z1);
            }
            #endregion

            // The back moise at Y2 plus the offset is drawn only at an edge: either there is no
            // before level, or it is a wall, a void or a NiveauPoutreCrab. Its block depends on
            // isRenforcee and isPorteeX as just updated, not on isRenfNova.
            INiveau nivBeforeInt = myMaille.getBeforeNiveau(this);
            if ((nivBeforeInt == null) || nivBeforeInt is NiveauMur || nivBeforeInt is NiveauVide || nivBeforeInt is NiveauPoutreCrab)
            {
                if (!((nivBeforeInt is NiveauEscalier10pAcier) || (nivBeforeInt is NiveauEscalier10pAcierHaut)))
                    myPlan.AddEntity(((isRenforcee && isPorteeX)) ? this.getBlocMoiseRenf_X() : this.getBlocMoise_X(), myMaille.X1, myMaille.myFile.Y2 + this.decalageOptionIntExt, this.Z1);
            }

        }

        /// <summary>
        /// Surcharge des moises orthogonales au passage piéton!
        /// </summary>
        /// <param name="myPlan"></param>
        public override void tracerMoisePlancherY(Plan myPlan)
        {

            // Detection des planchers derrière les poutres accrochements
            if (isPlancher)
            {
                // Same early exit as in the X method, but tested on decalagePoutreY.
                if (this.myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)(this.myMaille.getLowerNiveau(this))).decalagePoutreY == 2)
                {
                    return;
                }
            }
            // For a level spanning in Y, the flag is set when the maille and the file are at least
            // 2 and the level has a floor, and every other path clears it. A level spanning in X
            // keeps its flag unchanged here.
            INiveau nivPrev = myMaille.getPrevNiveau(this);
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX == false && isPlancher)
            {
                isRenforcee = true;
            }
            else if (nivPrev != null && nivPrev.isRenforcee == true && nivPrev.isPorteeX == false)
            {
                if (isPorteeX == false)
                    isRenforcee = false;
            }
            else if (isPorteeX == false)
                isRenforcee = false;


            #region Int

            // At the X1 end, a passage beam is inserted rotated 90 at Y1 minus the half width, and
            // a 25piqm part at Y1, lowered 0.0192 under Z1. Both are skipped when the previous
            // level is a NiveauEscalier10pAcier or NiveauEscalier10pAcierHaut.
            INiveau nivPrevInt = myMaille.getPrevNiveau(this);
            if (!(nivPrevInt != null && nivPrevInt is NiveauEscalier10pAcier && this.myMaille.longueur > this.myMaille.myFile.largeur))
            {
                if (!((nivPrevInt is NiveauEscalier10pAcier) || (nivPrevInt is NiveauEscalier10pAcierHaut)))
                {
                    myPlan.AddEntity(this.getBlocPoutrePieton_Y(), myMaille.X1, myMaille.myFile.Y1 - this.demiLargeurPassagePieton + this.decalageOptionIntExt, Z1, 90);
                    myPlan.AddEntity("25piqm", myMaille.X1, myMaille.myFile.Y1 + this.decalageOptionIntExt, this.Z1 - 0.0192f, 0);
                }
            }

            // The X2 end gets the same pair only at an edge: either there is no next level, or it
            // is a wall, a void or a NiveauPoutreCrab.
            INiveau nivAfterInt = myMaille.getNextNiveau(this);
            if (nivAfterInt == null || nivAfterInt is NiveauMur || nivAfterInt is NiveauVide || nivAfterInt is NiveauPoutreCrab)
            {
                if (!((nivAfterInt is NiveauEscalier10pAcier) || (nivAfterInt is NiveauEscalier10pAcierHaut)))
                {
                    myPlan.AddEntity(this.getBlocPoutrePieton_Y(), myMaille.X2, myMaille.myFile.Y1 - this.demiLargeurPassagePieton + this.decalageOptionIntExt, Z1, 90);
                    myPlan.AddEntity("25piqm", myMaille.X2, myMaille.myFile.Y1 + this.decalageOptionIntExt, this.Z1 - 0.0192f, 0);
                }
            }
            #endregion Int

        }

        /// <summary>
        /// Déplace le passage piéton du côté Ext
        /// </summary>
        public void deplacerPassageIntExt(string emplacement)
        {
            // Only the exact, case-sensitive string Ext moves the passage: by 0.7, or by 0.3 when
            // largeurNiv is exactly 100. Any other value, null included, resets the offset to 0.
            // Only parts placed after this call see the new value.
            if (emplacement == "Ext")
            {
                if (this.largeurNiv != 100)
                    this.decalageOptionIntExt = 0.7f;
                else
                    this.decalageOptionIntExt = 0.3f;
            }
            else
            {
                this.decalageOptionIntExt = 0.0f;
            }

        }


        // Surcharge de la copie du passage piéton
        public override INiveau copier()
        {
            /** On créer le niveau en copiant toutes les caractéristiques du NiveauP **/
            NiveauPassagePietonSuperieur maille = new NiveauPassagePietonSuperieur();

            // Recopie des attributs spécifiques du passage piéton supérieur (pas demandés dans la fonction du dessous)
            maille.demiLargeurPassagePieton = this.demiLargeurPassagePieton;
            // These two fields are assigned both before and after copierINiv, so the copy ends
            // with this level's values whatever copierINiv writes into them.
            maille.decalageOptionIntExt = this.decalageOptionIntExt;

            // Recopie des attributs spécifiques du niveau
            this.copierINiv(maille);

            // Recopie des attributs spécifiques du passage piéton supérieur
            maille.demiLargeurPassagePieton = this.demiLargeurPassagePieton;
            maille.decalageOptionIntExt = this.decalageOptionIntExt;

            // Recalcul des planchers

            if (this.isPlancher)
                this.rmPlancher();
            // The floor is rebuilt on this level and then a copy of it is given to the copy, so
            // each level holds its own PlancherDouble object.
            this.addPlancherPassagePieton();

            // The source level's floor is rebuilt before it is copied, so copying also changes
            // this instance. The ?. operator leaves the copy without a floor when plancher is null
            // after the rebuild.
            maille.plancher = this.plancher?.copier();

            /** G = gauche ; D = droite **/
            if (this.isAmarrageG == true)
                maille.amarrageG = new Amarrage(amarrageG.point.copier(), amarrageG.bloc, amarrageG.isLong);
            if (this.isAmarrageD == true)
                maille.amarrageD = new Amarrage(amarrageD.point.copier(), amarrageD.bloc, amarrageD.isLong);

            return maille;
        }

        /// <summary>
        /// The interior guardrail sits on the Y2 side, inserted at X2 with angle 180 and shifted by
        /// the Int/Ext offset. It is created only when largeurNiv exceeds 35, uses the X moise and
        /// plinth blocks, and passes gcSup1m to GardeCorps unchanged.
        /// </summary>
        public override void addGardeCorpsInt(float gcSup1m)
        {
            int cote = 0;
            PointInsert point = new PointInsert();
            if (cote == 0)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 180;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.Y;
            }

            if (largeurNiv > 35)
                this.gardeCorpsInt = new GardeCorps(point, this.getBlocMoise_X(), this.getBlocPlinthe_X(), gcSup1m);
        }
        public override void rmGardeCorpsInt()
        {
            this.gardeCorpsInt = null;
        }
        /// <summary>
        /// The exterior guardrail sits on the Y1 side at X1, without assigning an angle. It is
        /// likewise created only when the width exceeds 35 and is shifted by the Int/Ext offset.
        /// </summary>
        public override void addGardeCorpsExt(float gcSup1m)
        {
            int cote = 0;
            PointInsert point = new PointInsert();
            if (cote == 0)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.Y;
            }

            if (largeurNiv > 35)
                this.gardeCorpsExt = new GardeCorps(point, this.getBlocMoise_X(), this.getBlocPlinthe_X(), gcSup1m);
        }
        public override void rmGardeCorpsExt()
        {
            this.gardeCorpsExt = null;
        }
        /// <summary>
        /// The left guardrail is anchored at X1, Y2 with angle 270. Unlike the Int and Ext
        /// guardrails, it tests longueurNiv rather than largeurNiv and uses the Y moise and plinth
        /// blocks.
        /// </summary>
        public override void addGardeCorpsG(float gcSup1m)
        {
            int cote = 0;
            PointInsert point = new PointInsert();
            if (cote == 0)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.Y;
            }

            if (longueurNiv > 35)
                this.gardeCorpsG = new GardeCorps(point, this.getBlocMoise_Y(), this.getBlocPlinthe_Y(), gcSup1m);
        }
        public override void rmGardeCorpsG()
        {
            this.gardeCorpsG = null;
        }

        /// <summary>
        /// The right guardrail follows the same rules as the left one, but is anchored at X2.
        /// </summary>
        public override void addGardeCorpsD(float gcSup1m)
        {
            int cote = 0;
            PointInsert point = new PointInsert();
            if (cote == 0)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.none;
                point.angle = 270;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2 + this.decalageOptionIntExt;
                point.Z = this.Z1;
                point.mirror = Mirror.Y;
                point.angle = 90;
            }

            if (longueurNiv > 35)
                this.gardeCorpsD = new GardeCorps(point, this.getBlocMoise_Y(), this.getBlocPlinthe_Y(), gcSup1m);
        }
        /// <summary>
        /// This method is declared with new rather than override, so this body runs only through a
        /// NiveauPassagePietonSuperieur reference. A call through a NiveauCrab-typed reference runs
        /// the base method instead.
        /// </summary>
        public new void rmGardeCorpsD()
        {
            this.gardeCorpsD = null;
        }

        /// <summary>
        /// Change le bloc du garde corps
        /// </summary>
        public override void majGCNiv(bool isGCInt)
        {
            // Only levels at least 2 high get guardrails from this method; lower levels get none
            // here.
            if (this != null)
                if (hauteur >= 2)
                {
                    float demi = 0;
                    float demiLat = 0;
                    // A top level, with nothing above it, uses its full height on all four sides.
                    // An access level with the structure's isGC1m50 flag gets 1.5 on the front and
                    // back pair when spanning in Y, or on the left and right pair when spanning in
                    // X. Every other case leaves 0.
                    if (myMaille.getUpperNiveau(this) == null)
                    {
                        demi = this.hauteur;
                        demiLat = this.hauteur;
                    }
                    else if (isAcces == true)
                    {
                        demi = myMaille.myFile.myStructure.isGC1m50 && isPorteeX == false ? 1.5f : 0;
                        demiLat = myMaille.myFile.myStructure.isGC1m50 && isPorteeX == true ? 1.5f : 0; ;
                    }

                    NiveauCrab niv = this;

                    INiveau nivAfter = myMaille.getAfterNiveau(niv);
                    INiveau nivBefore = myMaille.getBeforeNiveau(niv);

                    INiveau nivPrev = myMaille.getPrevNiveau(niv);
                    INiveau nivNext = myMaille.getNextNiveau(niv);

                    // isNiv comes from checkRowVide on the before level and is false when there is
                    // none. When it is true, the interior side is treated as if there were no
                    // before level.
                    bool isNiv = nivBefore != null ? checkRowVide(nivBefore) : false;


                    // Front side: with no after level, the exterior guardrail is added unless the
                    // structure has a bottom wall, and isGCInt overrides the wall. Next to an
                    // unfloored level, it is added unless that level is a wall (again overridden
                    // by isGCInt) or one of the four stair types.
                    if (nivAfter == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurBottom || isGCInt)
                            niv.addGardeCorpsExt(demi);
                    }
                    // Eviter les problèmes d'efflorage quand arrivé sur une maille contenant une demi vide
                    else if (!nivAfter.isPlancher)
                    {
                        if (!(nivAfter is NiveauMur) || isGCInt)
                        {
                            if (!(nivAfter is NiveauEscalier10pAcier) && !(nivAfter is NiveauEscalierAlu) && !(nivAfter is NiveauEscalier10pAcierHaut) && !(nivAfter is NiveauEscalierAluHaut))
                            {
                                if (nivAfter is NiveauCrab)
                                {
                                    NiveauCrab niv2 = (NiveauCrab)nivAfter;
                                    // && binds tighter than ||, so the guardrail is added when the
                                    // neighbour's maille is neither beside nor at the entrance of
                                    // a stair, or when this maille's BlocGardeCorps_X is null or
                                    // empty.
                                    if (!niv2.myMaille.isMailleCoteEsc && !niv2.myMaille.isMailleEntreeEsc || string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        niv.addGardeCorpsExt(demi);
                                }
                                else
                                {
                                    niv.addGardeCorpsExt(demi);
                                }
                            }
                        }
                    }

                    // The interior side repeats the front rules using the before level, isMurTop
                    // and isNiv. Here the single | evaluates both operands, which are
                    // already-computed booleans.
                    if (nivBefore == null | isNiv)
                    {
                        if (!myMaille.myFile.myStructure.isMurTop || isGCInt)
                            niv.addGardeCorpsInt(demi);
                    }
                    // Eviter les problèmes d'efflorage quand arrivé sur une maille contenant une demi vide
                    else if (!nivBefore.isPlancher)
                    {
                        if (!(nivBefore is NiveauMur) || isGCInt)
                        {
                            if (!(nivBefore is NiveauEscalier10pAcier) && !(nivBefore is NiveauEscalierAlu) && !(nivBefore is NiveauEscalier10pAcierHaut) && !(nivBefore is NiveauEscalierAluHaut))
                            {
                                if (nivBefore is NiveauCrab)
                                {
                                    NiveauCrab niv2 = (NiveauCrab)nivBefore;
                                    if (!niv2.myMaille.isMailleCoteEsc && !niv2.myMaille.isMailleEntreeEsc || string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        niv.addGardeCorpsInt(demi);
                                }
                                else
                                    niv.addGardeCorpsInt(demi);
                            }
                        }
                    }

                    // The left and right sides repeat the same rules with the previous and next
                    // levels, the isMurLeft and isMurRight flags and the lateral height demiLat.
                    // The stair-maille exception still tests BlocGardeCorps_X.
                    if (nivPrev == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurLeft || isGCInt)
                            niv.addGardeCorpsG(demiLat);
                    }
                    // Eviter les problèmes d'efflorage quand arrivé sur une maille contenant une demi vide
                    else if (!nivPrev.isPlancher)
                    {
                        if (!(nivPrev is NiveauMur) || isGCInt)
                        {
                            if (!(nivPrev is NiveauEscalier10pAcier) && !(nivPrev is NiveauEscalierAlu) && !(nivPrev is NiveauEscalier10pAcierHaut) && !(nivPrev is NiveauEscalierAluHaut))
                            {
                                if (nivPrev is NiveauCrab)
                                {
                                    NiveauCrab niv2 = (NiveauCrab)nivPrev;
                                    if (!niv2.myMaille.isMailleCoteEsc && !niv2.myMaille.isMailleEntreeEsc || string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        niv.addGardeCorpsG(demiLat);
                                }
                                else
                                    niv.addGardeCorpsG(demiLat);
                            }
                        }
                    }

                    if (nivNext == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurRight || isGCInt)
                            niv.addGardeCorpsD(demiLat);
                    }
                    // Eviter les problèmes d'efflorage quand arrivé sur une maille contenant une demi vide
                    else if (!nivNext.isPlancher)
                    {
                        if (!(nivNext is NiveauMur) || isGCInt)
                        {
                            if (!(nivNext is NiveauEscalier10pAcier) && !(nivNext is NiveauEscalierAlu) && !(nivNext is NiveauEscalier10pAcierHaut) && !(nivNext is NiveauEscalierAluHaut))
                            {
                                if (nivNext is NiveauCrab)
                                {
                                    NiveauCrab niv2 = (NiveauCrab)nivNext;
                                    if (!niv2.myMaille.isMailleCoteEsc && !niv2.myMaille.isMailleEntreeEsc || string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        niv.addGardeCorpsD(demiLat);
                                }
                                else
                                    niv.addGardeCorpsD(demiLat);
                            }
                        }
                    }

                    return;
                }
        }

        public override void addDiagoInt(bool inverse)
        {

        }
        public override void rmDiagoInt()
        {
            this.diagoInt = null;
        }
        public override void addDiagoExt(bool inverse)
        {

        }
        public override void rmDiagoExt()
        {
            this.diagoExt = null;
        }
        public override void addDiagoG(bool inverse)
        {

        }
        public override void rmDiagoG()
        {
            this.diagoG = null;
        }
        public override void addDiagoD(bool inverse)
        {

        }
        public override void rmDiagoD()
        {
            this.diagoD = null;
        }
        /// <summary>
        /// The parameterless override places the horizontal diagonal 0.25 above Z1.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            addDiagoHorizontal(0.25f);
        }
        /// <summary>
        /// Ajoute une diagonale au passage piéton (surcharge)
        /// </summary>
        /// <param name="decalageZ">Décalage de la diagonale en hauteur</param>
        public void addDiagoHorizontal(float decalageZ)
        {
            float longueur = myMaille.longueur;
            float largeur = myMaille.myFile.largeur;

            // Orientation follows the maille shape. With longueur 2 and largeur 3, inver is true
            // and the diagonal starts at X2, Y2 with angle 180; otherwise it starts at X1, Y1,
            // mirrored in Y, at angle 90. Neither point includes the Int/Ext offset.
            bool inver = longueur < largeur; // Permet de décaler la diago en fonction de son orientation

            PointInsert point = new PointInsert();
            if (!inver)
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

            // The block comes from the maille's BlocDiago_H, and the new diagonal replaces any
            // previous horizontal diagonal.
            diagoHorizontal = new Diago(point, myMaille.BlocDiago_H);
        }
        public override void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // A side counts as blocked when the neighbouring maille is missing or void, or when
            // the neighbouring level is a NiveauVide.
            bool bloqAvge = myMaille.myFile.getPrevMaille(myMaille) == null ||
                myMaille.myFile.getPrevMaille(myMaille).isVide ||
                myMaille.getPrevNiveau(this) is NiveauVide;

            bool bloqArrD = myMaille.myFile.getAfterMaille(myMaille) == null ||
                myMaille.myFile.getAfterMaille(myMaille).isVide ||
                myMaille.getAfterNiveau(this) is NiveauVide ||
                myMaille.myFile.getAfterMaille(myMaille).isDegagement;

            // If there is no previous maille, bloqAvge is already true and || stops, so
            // isDegagement is only read on a maille that exists.
            bool bloqGauD = bloqAvge || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            float decalTmp = decalage;

            // A post is placed on any maille that is not a degagement. On a degagement maille, it
            // is placed only when both adjacent sides are blocked.
            if (!(myMaille.isDegagement) || (bloqArrD && bloqGauD))
            {
                // The height becomes a block name times 100. For example, hauteur 1 with
                // decalageFutur 0.5 gives 25m150, which is built as 25m50 at Z1 + decalage plus
                // 25m100 placed 0.5 higher. Likewise 25m250 becomes 25m50 plus 25m200. Any other
                // value is used directly as the block name.
                string bloc = "25m" + ((this.hauteur + decalageFutur) * 100).ToString();
                
                // 50 + 100
                if (bloc == "25m150")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    this.addPoteauListe("25m100", this.listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
                // 50 + 200
                else if (bloc == "25m250")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    this.addPoteauListe("25m200", this.listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    this.addPoteauListe(bloc, this.listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);                    
                }

                // When a post is placed, the method returns decalageFutur + 0.25, so 0.5 gives
                // 0.75. Otherwise the incoming decalage is returned unchanged.
                decalTmp = decalageFutur + 0.25f;
                this.setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }

            return decalTmp;
        }
        /// <summary>
        /// The front-right post goes at X2, Y1. Blocked sides are judged from the next maille and
        /// the after maille, with the same short-circuit guarding getNextMaille against null.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool blocDrtAvge = myMaille.myFile.getNextMaille(myMaille) == null ||
                myMaille.myFile.getNextMaille(myMaille).isVide ||
                myMaille.getNextNiveau(this) is NiveauVide;

            bool blocGaucArr = myMaille.myFile.getAfterMaille(myMaille) == null ||
                myMaille.myFile.getAfterMaille(myMaille).isVide ||
                myMaille.getAfterNiveau(this) is NiveauVide ||
                myMaille.myFile.getAfterMaille(myMaille).isDegagement;

            bool blocDroitArr = blocDrtAvge || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            float decalTmp = decalage;

            if (!myMaille.isDegagement || (blocGaucArr && blocDroitArr))
            {
                string bloc = "25m" + ((this.hauteur + decalageFutur) * 100).ToString();
                
                // 50 + 100
                if (bloc == "25m150")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    this.addPoteauListe("25m100", this.listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
                // 50 + 200
                else if (bloc == "25m250")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    this.addPoteauListe("25m200", this.listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    this.addPoteauListe(bloc, this.listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);                    
                }

                decalTmp = decalageFutur + 0.25f;
                this.setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            }

            return decalTmp;
        }
        /// <summary>
        /// The back-left post goes at X1, Y2, judged against the previous and before mailles.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool bloqAvge = myMaille.myFile.getPrevMaille(myMaille) == null ||
                myMaille.myFile.getPrevMaille(myMaille).isVide ||
                myMaille.getPrevNiveau(this) is NiveauVide;

            bool bloqGaucAvge = myMaille.myFile.getBeforeMaille(myMaille) == null ||
                myMaille.myFile.getBeforeMaille(myMaille).isVide ||
                myMaille.getBeforeNiveau(this) is NiveauVide ||
                myMaille.myFile.getBeforeMaille(myMaille).isDegagement;

            bool blocDroitArr = bloqAvge || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            float decalTmp = decalage;

            if (!myMaille.isDegagement || (bloqGaucAvge && blocDroitArr))
            {
                string bloc = "25m" + ((this.hauteur + decalageFutur) * 100).ToString();
                
                // 50 + 100
                if (bloc == "25m150")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    this.addPoteauListe("25m100", this.listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }
                // 50 + 200
                else if (bloc == "25m250")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    this.addPoteauListe("25m200", this.listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }
                else
                {
                    this.addPoteauListe(bloc, this.listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);                    
                }

                decalTmp = decalageFutur + 0.25f;
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            }

            return decalTmp;
        }
        /// <summary>
        /// The back-right post goes at X2, Y2, judged against the next and before mailles.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool blocDrtAvge = myMaille.myFile.getNextMaille(myMaille) == null ||
                myMaille.myFile.getNextMaille(myMaille).isVide ||
                myMaille.getNextNiveau(this) is NiveauVide;

            bool blocGaucArr = myMaille.myFile.getBeforeMaille(myMaille) == null ||
                myMaille.myFile.getBeforeMaille(myMaille).isVide ||
                myMaille.getBeforeNiveau(this) is NiveauVide ||
                myMaille.myFile.getBeforeMaille(myMaille).isDegagement;

            bool blocDroitArr = blocDrtAvge || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            float decalTmp = decalage;

            if (!myMaille.isDegagement || (blocGaucArr && blocDroitArr))
            {
                string bloc = "25m" + ((this.hauteur + decalageFutur) * 100).ToString();
                
                // 50 + 100
                if (bloc == "25m150")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    this.addPoteauListe("25m100", this.listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
                // 50 + 200
                else if (bloc == "25m250")
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    this.addPoteauListe("25m200", this.listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
                // 150 + 50 + 150
                else if (200 - ((Math.Abs(decalageFutur) - Math.Abs(decalage - 0.25f)) * 100) == 350)
                {
                    this.addPoteauListe("25m50", this.listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    this.addPoteauListe("25m100", this.listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
                else
                {
                    this.addPoteauListe(bloc, this.listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);                    
                }

                decalTmp = decalageFutur + 0.25f;
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            }


            return decalTmp;
        }

        /// <summary>
        /// Builds the passage's double floor from the maille's floor block. When BlocPlancher is
        /// null, or the main block is null or empty, it returns without assigning plancher.
        /// </summary>
        public void addPlancherPassagePieton()
        {
            bool isGardeCorpsTot = false;
            string bloc = null;
            string blocSecond = null;
            if (myMaille.BlocPlancher != null)
            {
                bloc = this.getBlocPlancher();
                blocSecond = this.getBlocPlancherSecond();
            }

            if (String.IsNullOrEmpty(bloc))
            {
                return;
            }
            PointInsert point = new PointInsert();
            PointInsert pointSecond = new PointInsert();
            // Levels 0.5 long or less get a single panel at X2 rotated 90, and pointSecond keeps
            // its default values. Longer levels get the main panel at Y1 and a second one at Y1
            // minus the half width, both shifted by the Int/Ext offset. blocSecond is null when
            // the half width is under 20 after the times-100 conversion.
            if (myMaille.longueur <= 0.5f)
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y1 + this.decalageOptionIntExt;
                point.Z = Z1;
                point.angle = 90;
            }
            else
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y1 + this.decalageOptionIntExt;
                point.Z = Z1;

                pointSecond.X = myMaille.X1;
                pointSecond.Y = myMaille.myFile.Y1 - demiLargeurPassagePieton + this.decalageOptionIntExt;
                pointSecond.Z = Z1;
            }

            // The new PlancherDouble replaces any earlier floor object, and isGardeCorpsTot is
            // false on every path.
            plancher = new PlancherDouble(point, bloc, false, isGardeCorpsTot, false, pointSecond, blocSecond);
        }
    }
}
