/*
 * Builds and draws one stair level of a cell in the volume model. majPoteau takes post offsets
 * from the level below and adds corner posts, plus mid-side posts chosen by whether the cell is
 * longer than the file is wide. The add methods place diagonals, a flight of steps with two rail
 * diagonals and a floor, and guard rails, each as a PointInsert on one of the cell's edges; tracer
 * then writes each part that is present into a Plan. Most geometry turns on one test,
 * myMaille.longueur against myMaille.myFile.largeur: a long cell puts parts on its Y1 and Y2
 * edges, a short one on its X1 and X2 edges. Parts exist only after their add method has run, and
 * the moise passes read and write the isRenforcee flags of this level and its neighbours, so the
 * order in which levels are traced changes which moise blocks they get.
 */
namespace Noemi.Metier.Volume
{
    public class NiveauEscalier10pAcier : NiveauCrab
    {
      #region Variables

      /// <summary>
      /// Stair floor, set by addVoleemarche only when the cell has a non-empty BlocGardeCorps_X;
      /// isPlancher10pMDS reports it and tracer draws it only when present.
      /// </summary>
      protected PlancherEscalier10pMDS plancher10pMDS;

      /// <summary>
      /// Rail diagonals of the flight, both built in addVoleemarche from the same diagonal block;
      /// the front one sits at the flight's insert point and the rear one one unit inward from it.
      /// </summary>
      protected DiagGCVolee diagGCVoleeAvant;
      protected DiagGCVolee diagGCVoleeArriere;

      #endregion

      #region Accesseurs

      /// <summary>
      /// Null until addVoleemarche creates the floor, which only happens when the cell has a
      /// BlocGardeCorps_X block.
      /// </summary>
      public virtual bool isPlancher10pMDS
        {
            get { return (plancher10pMDS != null); }
        }

        /// <summary>
        /// True once addVoleemarche has assigned the flight to et; tracer draws the flight only
        /// then.
        /// </summary>
        public bool isVoleeMarche
        {
            get
            {
                return (this.et != null);
            }
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            // S'il n'existe pas de niveau supérieur dans cette maille, on n'ajoute rien
            if (this.myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert myPoint = new PointInsert();

            if (isMirrorZ == false)
            {
                myPoint.X = this.myMaille.X1 + 0f;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 0f;
            }
            else
            {
                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 180f;
            }
        }
      #endregion

      #region Methodes

      public SortieEscalier faceGauche { get; set; }

      public SortieEscalier faceDroite { get; set; }

      public SortieEscalier faceAvant { get; set; }

      public SortieEscalier faceArriere { get; set; }

      public bool isDiagGCVoleeAvant
        {
            get { return (diagGCVoleeAvant != null); }
        }
      public bool isDiagGCVoleeArriere
        {
            get { return (diagGCVoleeArriere != null); }
        }

        /// <summary>
        /// This height of 2 is subtracted from all four offsets in majPoteau when the level below
        /// is a starting level, so changing it shifts every post above.
        /// </summary>
        public NiveauEscalier10pAcier()
        {
            this.hauteur = 2f;
        } 


      /// <summary>
      /// Recomputes the four corner offsets. The default of 0.25, or -0.25 for a 'Poteau classique'
      /// start, is kept only when there is no lower level; otherwise the lower level's rear-left
      /// offset feeds both left corners and its rear-right offset feeds both right corners.
      /// </summary>
      public override void majPoteau(int index)
        {
            float decalage = 0.25f;

            // cas où poteau encastré
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
                decalage = -0.25f;

            float decalSuiv = decalage;
            float decalPrec = decalage;

            float decalSuivDroit = decalage;
            float decalPrecDroit = decalage;

            // A null lower level leaves every corner on the default offset chosen just above.
            INiveau myNiveauPrec = myMaille.getLowerNiveau(this);
            if (myNiveauPrec != null)
            {
                decalPrec = myNiveauPrec.decalageArG; // decalage des poteaux du niveau de l'échelle correspondant à index
                decalPrecDroit = myNiveauPrec.decalageArD; // decalage des poteaux du niveau de l'échelle correspondant à index
            }

            // The rear corners start from the same lower-level values as the front ones, so each
            // side uses one offset for both its corners.
            decalSuiv = decalPrec;
            decalSuivDroit = decalPrecDroit;

            // cas où il y a un poteau d'angle
            if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab))
            {
                // Each list is cleared before its add call so repeated updates do not stack posts;
                // each add returns the new offset for its corner, and the rear ones are what
                // majPoteau reads on the level above.
                this.listePetitsPoteauxAvantGauche.Clear();
                this.decalageAvG = this.addPoteauAvantGauche(myMaille.embase, decalPrec, myMaille.departAvG, myMaille.futurDecalageAvG);
                this.listePetitsPoteauxAvantDroit.Clear();
                this.decalageAvD = this.addPoteauAvantDroit(myMaille.embase, decalPrecDroit, myMaille.departAvD, myMaille.futurDecalageAvD);
                this.listePetitsPoteauxArriereGauche.Clear();
                this.decalageArG = this.addPoteauArriereGauche(myMaille.embase, decalSuiv, myMaille.departArG, myMaille.futurDecalageArG);
                this.listePetitsPoteauxArriereDroit.Clear();
                this.decalageArD = this.addPoteauArriereDroit(myMaille.embase, decalSuivDroit, myMaille.departArD, myMaille.futurDecalageArD);
            }
            else // cas où il n'y a pas de poteau d'angle
            {
                // Above a NiveauDepartCrab no posts are added and each offset just drops by
                // hauteur, e.g. a lower rear-left offset of 0.25 gives 0.25 - 2 = -1.75 on both
                // left corners.
                this.decalageAvG = decalPrec - this.hauteur;
                this.decalageAvD = decalPrecDroit - this.hauteur;
                this.decalageArG = decalSuiv - this.hauteur;
                this.decalageArD = decalSuivDroit - this.hauteur;
            }
        }

      /// <summary>
      /// The base call adds the corner post and supplies the returned offset; on a cell longer than
      /// the file is wide a middle post on the X2 edge follows, which does not change that offset.
      /// </summary>
      public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalage = base.addPoteauAvantDroit(embase, decalage, premierMontantListe, decalageFutur);

            if (myMaille.longueur > myMaille.myFile.largeur)
                addPoteauMilieuDroit(embase, decalage, premierMontantListe, decalageFutur);

            return newDecalage;
        }

      /// <summary>
      /// Places a post with a fixed embase at the middle of the X2 edge: Y is Y1 plus half the file
      /// width, e.g. Y1 = 10 and largeur = 2 give Y = 11, and Z is Z1 plus the offset passed in,
      /// not the corner's new offset.
      /// </summary>
      public void addPoteauMilieuDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string myEmbase = "25m200";

            PointInsert ptHI = new PointInsert(); // hi => haut intérieur grande largeur
            ptHI.X = myMaille.X2;
            ptHI.Y = myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f;
            ptHI.angle = 270;
            ptHI.Z = this.Z1 + decalage;
            ptHI.mirror = Mirror.none;

            this.listePetitsPoteauxAvantGauche.Add(new PetitPoteau(ptHI, myEmbase));
        }

      /// <summary>
      /// Front-left counterpart: base corner post first, then a middle post on the X1 edge when
      /// longueur exceeds largeur.
      /// </summary>
      public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalage = base.addPoteauAvantGauche(embase, decalage, premierMontantListe, decalageFutur);

            if (myMaille.longueur > myMaille.myFile.largeur)
                addPoteauMilieuGauche(embase, decalage, premierMontantListe, decalageFutur);

            return newDecalage;
        }

      /// <summary>
      /// Mirrors addPoteauMilieuDroit on the X1 edge, with the same embase, angle and height rule.
      /// </summary>
      public void addPoteauMilieuGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {

            string myEmbase = "25m200";


            PointInsert ptBI = new PointInsert(); // bi => bas intérieur grande largeur
            ptBI.X = myMaille.X1;
            ptBI.Y = myMaille.myFile.Y1 + myMaille.myFile.largeur / 2f;
            ptBI.angle = 270;
            ptBI.Z = this.Z1 + decalage;
            ptBI.mirror = Mirror.none;

            this.listePetitsPoteauxAvantGauche.Add(new PetitPoteau(ptBI, myEmbase));
        }

      /// <summary>
      /// The rear corners use the opposite test, adding a middle post only when the cell is shorter
      /// than the file is wide, so a cell whose length equals the width gets no middle posts at
      /// all.
      /// </summary>
      public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalage = base.addPoteauArriereDroit(embase, decalage, premierMontantListe, decalageFutur);

            if (myMaille.longueur < myMaille.myFile.largeur)
                addPoteauMilieuHaut(embase, decalage, premierMontantListe, decalageFutur);

            return newDecalage;
        }

      /// <summary>
      /// Post at the middle of the Y2 edge, half the cell length past X1, e.g. X1 = 4 and longueur
      /// = 3 give X = 5.5.
      /// </summary>
      public void addPoteauMilieuHaut(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string myEmbase = "25m200";

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1 + myMaille.longueur / 2f;
            pt.Y = myMaille.myFile.Y2;
            pt.angle = 270;
            pt.Z = this.Z1 + decalage;
            pt.mirror = Mirror.none;

            this.listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pt, myEmbase));
        }

      /// <summary>
      /// Rear-left counterpart, adding the middle post on the Y1 edge under the same shorter-cell
      /// test.
      /// </summary>
      public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float newDecalage = base.addPoteauArriereGauche(embase, decalage, premierMontantListe, decalageFutur);

            if (myMaille.longueur < myMaille.myFile.largeur)
                addPoteauMilieuBas(embase, decalage, premierMontantListe, decalageFutur);

            return newDecalage;
        }

      /// <summary>
      /// Counterpart of addPoteauMilieuHaut on the Y1 edge, at the same mid-length X.
      /// </summary>
      public void addPoteauMilieuBas(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string myEmbase = "25m200";

            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1 + myMaille.longueur / 2f;
            pt.Y = myMaille.myFile.Y1;
            pt.angle = 270;
            pt.Z = this.Z1 + decalage;
            pt.mirror = Mirror.none;

            this.listePetitsPoteauxAvantGauche.Add(new PetitPoteau(pt, myEmbase));
        }
      /// <summary>
      /// fonction permettant d'ajouter les petits poteaux des mailles piquées pour les mailles attenantes
      /// </summary>
      /// <param name="choixPoteau">Poteau de la maille dont les petits poteaux sont reportés sur les mailles attenantes</param>
      public override void setPetitsPoteauxMaillesAdjacentes(string choixPoteau)
        {
            // The four adjacent cells along the file (after, before) and across it (prev, next),
            // with the levels beside this one; the cell lookups may return null and each use below
            // tests the cell first.
            MailleVolume mail1 = myMaille.myFile.getAfterMaille(myMaille); // mail1 : maille d'après
            MailleVolume mail2 = myMaille.myFile.getBeforeMaille(myMaille); // mail2 : maille d'avant
            MailleVolume mail3 = myMaille.myFile.getPrevMaille(myMaille); // mail3 : maille de gauche
            MailleVolume mail4 = myMaille.myFile.getNextMaille(myMaille); // mail4 : maille de droite

            INiveau myNiv1 = myMaille.getAfterNiveau(this);
            INiveau myNiv2 = myMaille.getBeforeNiveau(this);
            INiveau myNiv3 = myMaille.getPrevNiveau(this);
            INiveau myNiv4 = myMaille.getNextNiveau(this);

            #region choix poteauAvantGauche

            // The string picks which of this level's four post lists is given to the cells around
            // that corner: the side neighbour, the after or before neighbour, and the diagonal one
            // reached through the side neighbour's own after or before cell. A target is skipped
            // when its cell is missing, is a wall, or its level is a NiveauVide. Any value other
            // than the first three strings falls into the last branch and is treated as the
            // rear-right corner.
            if (choixPoteau == "poteauAvantGauche")
            {
                // poteau avant de la maille de gauche
                if (mail3 != null
                    && !(myNiv3 is NiveauVide)
                    && mail3.isMur == false)
                    myNiv3.listePetitsPoteauxAvantDroit = this.listePetitsPoteauxAvantGauche;

                // poteau arrière de la maille d'après
                if (mail1 != null
                    && !(myNiv1 is NiveauVide)
                    && mail1.isMur == false)
                    myNiv1.listePetitsPoteauxArriereGauche = this.listePetitsPoteauxAvantGauche;

                // si les mailles d'après et de gauche existent
                if (mail3 != null
                    && mail1 != null
                    && !(mail3.getAfterNiveau(myNiv3) is NiveauVide)
                    && mail3.myFile.getAfterMaille(mail3).isMur == false)
                    mail3.getAfterNiveau(myNiv3).listePetitsPoteauxArriereDroit = this.listePetitsPoteauxAvantGauche;
            }
            #endregion

            #region choix poteauAvantDroit

            else if (choixPoteau == "poteauAvantDroit")
            {
                // poteau avant de la maille de droite
                if (mail4 != null
                    && !(myNiv4 is NiveauVide)
                    && mail4.isMur == false)
                    myNiv4.listePetitsPoteauxAvantGauche = this.listePetitsPoteauxAvantDroit;

                // poteau arrière de la maille d'après
                if (mail1 != null
                    && !(myNiv1 is NiveauVide)
                    && mail1.isMur == false)
                    myNiv1.listePetitsPoteauxArriereDroit = this.listePetitsPoteauxAvantDroit;

                // si les mailles d'après et de droite existent
                if (mail4 != null
                    && mail1 != null
                    && !(mail4.getAfterNiveau(myNiv4) is NiveauVide)
                    && mail4.myFile.getAfterMaille(mail4).isMur == false)
                    mail4.getAfterNiveau(myNiv4).listePetitsPoteauxArriereGauche = this.listePetitsPoteauxAvantDroit;
            }
            #endregion

            #region choix poteauArriereGauche

            else if (choixPoteau == "poteauArriereGauche")
            {
                // poteau arrière de la maille de gauche
                if (mail3 != null
                    && !(myNiv3 is NiveauVide)
                    && mail3.isMur == false)
                    myNiv3.listePetitsPoteauxArriereDroit = this.listePetitsPoteauxArriereGauche;

                // poteau avant de la maille d'avant
                if (mail2 != null
                    && !(myNiv2 is NiveauVide)
                    && mail2.isMur == false)
                    myNiv2.listePetitsPoteauxAvantGauche = this.listePetitsPoteauxArriereGauche;

                // si les mailles d'avant et de gauche existent
                if (mail3 != null
                    && mail2 != null
                    && !(mail3.getBeforeNiveau(myNiv3) is NiveauVide)
                    && mail3.myFile.getBeforeMaille(mail3).isMur == false)
                    mail3.getBeforeNiveau(myNiv3).listePetitsPoteauxAvantDroit = this.listePetitsPoteauxArriereGauche;
            }
            #endregion

            #region choix poteauArriereDroit

            else
            {
                // poteau arrière de la maille de droite
                if (mail4 != null
                    && !(myNiv4 is NiveauVide)
                    && mail4.isMur == false)
                    myNiv4.listePetitsPoteauxArriereGauche = this.listePetitsPoteauxArriereDroit;

                // poteau avant de la maille d'avant
                if (mail2 != null
                    && !(myNiv2 is NiveauVide)
                    && mail2.isMur == false)
                    myNiv2.listePetitsPoteauxAvantDroit = this.listePetitsPoteauxArriereDroit;

                // si les mailles d'avant et de droite existent
                if (mail4 != null
                    && mail2 != null
                    && !(mail4.getBeforeNiveau(myNiv4) is NiveauVide)
                    && mail4.myFile.getBeforeMaille(mail4).isMur == false)
                    mail4.getBeforeNiveau(myNiv4).listePetitsPoteauxAvantGauche = this.listePetitsPoteauxArriereDroit;
            }
            #endregion
        }

      /// <summary>
      /// Diagonal on the Y2 edge turned 180, anchored at X1 and mirrored in X by default, or at X2
      /// unmirrored when inverse; with no level above the method returns and diagoInt keeps
      /// whatever it held.
      /// </summary>
      public override void addDiagoInt(bool inverse)
        {
            // S'il n'existe pas de niveau supérieur dans cette maille, on n'ajoute pas la diagonale
            if (this.myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert myPoint = new PointInsert();

            if (inverse == false)
            {
                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1 + 0f;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 180f;
            }
            else
            {
                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1 + 0f;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 180f;
            }

            // The inner and outer diagonals use the cell's X block, while the G and D diagonals
            // use the file's Y block.
            this.diagoInt = new Diago(myPoint, this.myMaille.BlocDiago_X);
        }

      /// <summary>
      /// Sets up the flight, its two rail diagonals and optionally its floor from one corner point.
      /// Blocks default to the X diagonal and BlocPlancherDemi; only a cell strictly shorter than
      /// the file width switches to the Y diagonal and BlocPlancherDemiPortX, while a square cell
      /// keeps the X blocks but takes the corner positions of the short-cell branch below.
      /// </summary>
      public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            PointInsert myPoint = new PointInsert();
            string blocDiago = this.myMaille.BlocDiago_X;

            string planEtEmbase = myMaille.BlocPlancherDemi;

            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                blocDiago = this.myMaille.myFile.BlocDiago_Y;
                planEtEmbase = myMaille.BlocPlancherDemiPortX;
            }

            PointInsert myPointDiag;

            // si petit coté parallèle au couloir
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // Long cell: the flight starts on a Y edge and the rear diagonal moves one unit
                // across the width, e.g. not reversed from (X1, Y2) to (X1, Y2 - 1); reversed
                // starts at (X2, Y1) turned 180 and moves to Y1 + 1.
                if (isVoleeDroiteGauche == false)
                {
                    myPoint.X = this.myMaille.X1;
                    myPoint.Y = this.myMaille.myFile.Y2;
                    myPoint.Z = this.Z1;
                    myPoint.mirror = Mirror.Y;
                    myPoint.angle = 0f;

                    myPointDiag = myPoint.DeepCopy();
                    myPointDiag.Y = myPointDiag.Y - 1;
                }
                else
                {
                    myPoint.X = this.myMaille.X2;
                    myPoint.Y = this.myMaille.myFile.Y1;
                    myPoint.Z = this.Z1;
                    myPoint.mirror = Mirror.Y;
                    myPoint.angle = 180f;

                    myPointDiag = myPoint.DeepCopy();
                    myPointDiag.Y = myPointDiag.Y + 1;
                }
            }
            else // si pas de petits cotés parallèles au couloir
            {
                // Short or square cell: the flight starts on an X edge, turned 270 at (X2, Y2)
                // with the rear diagonal at X2 - 1, or turned 90 at (X1, Y1) with it at X1 + 1.
                if (isVoleeDroiteGauche == false)
                {
                    myPoint.X = this.myMaille.X2;
                    myPoint.Y = this.myMaille.myFile.Y2;
                    myPoint.Z = this.Z1;
                    myPoint.mirror = Mirror.Y;
                    myPoint.angle = 270f;

                    myPointDiag = myPoint.DeepCopy();
                    myPointDiag.X = myPointDiag.X - 1;
                }
                else
                {
                    myPoint.X = this.myMaille.X1;
                    myPoint.Y = this.myMaille.myFile.Y1;
                    myPoint.Z = this.Z1;
                    myPoint.mirror = Mirror.Y;
                    myPoint.angle = 90f;

                    myPointDiag = myPoint.DeepCopy();
                    myPointDiag.X = myPointDiag.X + 1;
                }
            }

            // The flight uses BlocVoleeMarche whatever the orientation, and both rail diagonals
            // share the block chosen above.
            this.et = new VoleeMarche(myPoint, this.myMaille.BlocVoleeMarche);
            diagGCVoleeAvant = new DiagGCVolee(myPoint, blocDiago);
            diagGCVoleeArriere = new DiagGCVolee(myPointDiag, blocDiago);

            // Plancher

            if (!string.IsNullOrEmpty(this.myMaille.BlocGardeCorps_X))
                this.plancher10pMDS = new PlancherEscalier10pMDS(myPoint, planEtEmbase, false, false, false);
        }

        /// <summary>
        /// Guard rails along two edges of the cell: Int and Ext on the Y2 and Y1 edges for a cell
        /// longer than the file is wide, G and D on the X1 and X2 edges otherwise, square cells
        /// included. On the last level nothing is assigned. For each edge, when the cell has no
        /// BlocGardeCorps_X or the neighbour on that side (before for Int, after for Ext, prev for
        /// G, next for D) has a floor, only a moise is placed; otherwise a full guard rail with its
        /// moise.
        /// </summary>
        public void addGCEscalier(bool isLastNiv)
        {
            // X and Y always match, as do U and V, and the two pairs are opposite, so exactly two
            // of the four edges are handled on each call.
            bool isAddX = myMaille.longueur > myMaille.myFile.largeur;
            bool isAddY = myMaille.longueur > myMaille.myFile.largeur;
            bool isAddU = !(myMaille.longueur > myMaille.myFile.largeur);
            bool isAddV = !(myMaille.longueur > myMaille.myFile.largeur);

            PointInsert myPoint;

            if (isAddX)
            {
                myPoint = new PointInsert(); // x = longueur et y = largeur

                myPoint.X = myMaille.X2; 
                myPoint.Y = myMaille.myFile.Y2;
                myPoint.Z = Z1;
                myPoint.angle = 180f;

                if (!isLastNiv)
                {
                    if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) || (myMaille.getBeforeNiveau(this) != null && myMaille.getBeforeNiveau(this).isPlancher)) // cas où pas de niveau précédent en dessous ou niveau précédent OK en dessous (pas de poteautage apéso longueur 2 m)
                        this.gardeCorpsInt = new GardeCorps(myPoint, myMaille.BlocMoise_X, "", 1);
                    else
                        this.gardeCorpsInt = new GardeCorps(myPoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", 1, 1);
                }
                    
            }

            if (isAddY)
            {
                myPoint = new PointInsert(); // x = longueur et y = largeur

                // No angle is set here, so this insert keeps the angle a new PointInsert starts
                // with.
                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;

                if (!isLastNiv)
                {
                    if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) || (myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this).isPlancher)) // cas où pas de niveau précédent en dessous ou niveau précédent OK en dessous (pas de poteautage apéso longueur 2 m)
                        this.gardeCorpsExt = new GardeCorps(myPoint, myMaille.BlocMoise_X, "", 1);
                    else
                        this.gardeCorpsExt = new GardeCorps(myPoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", 1, 1);
                }
                    
            }

            if (isAddU)
            {
                myPoint = new PointInsert(); // x = longueur et y = largeur

                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1;
                myPoint.angle = 270f;

                if (!isLastNiv)
                {
                    // The X1 and X2 edges still test BlocGardeCorps_X for emptiness but draw with
                    // the file's Y blocks.
                    if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) || (myMaille.getPrevNiveau(this) != null && myMaille.getPrevNiveau(this).isPlancher)) // cas où pas de niveau précédent en dessous ou niveau précédent OK en dessous (pas de poteautage apéso longueur 2 m)
                    this.gardeCorpsG = new GardeCorps(myPoint, myMaille.myFile.BlocMoise_Y, "", 1);
                    else
                        this.gardeCorpsG = new GardeCorps(myPoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", 1, 1);
                }
                    
            }

            if (isAddV)
            {
                myPoint = new PointInsert(); // x = longueur et y = largeur

                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;
                myPoint.angle = 90f;

                if (!isLastNiv)
                {
                    if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) || (myMaille.getNextNiveau(this) != null && myMaille.getNextNiveau(this).isPlancher)) // cas où pas de niveau précédent en dessous ou niveau précédent OK en dessous (pas de poteautage apéso longueur 2 m)
                        this.gardeCorpsD = new GardeCorps(myPoint, myMaille.myFile.BlocMoise_Y, "", 1);
                    else
                        this.gardeCorpsD = new GardeCorps(myPoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", 1, 1);
                }
            }
        }
      /// <summary>
      /// Passes the last-flight flag to whichever rail diagonals addVoleemarche created; before
      /// that call both are null and nothing happens.
      /// </summary>
      public void setDerniereDiag(bool isDerniereVoleeMarche)
        {
            if (diagGCVoleeArriere != null)
                diagGCVoleeArriere.setDernierNiveau(isDerniereVoleeMarche);

            if (diagGCVoleeAvant != null)
                diagGCVoleeAvant.setDernierNiveau(isDerniereVoleeMarche);
        }

      /// <summary>
      /// Clearing the field is all that removal takes; addDiagoInt builds it again.
      /// </summary>
      public override void rmDiagoInt()
        {
            this.diagoInt = null;
        }

      /// <summary>
      /// Diagonal on the Y1 edge, from X1 unmirrored or from X2 mirrored in X when inverse; no
      /// angle is set, unlike the Y2 edge's 180. Skipped when there is no level above.
      /// </summary>
      public override void addDiagoExt(bool inverse)
        {
            // S'il n'existe pas de niveau supérieur dans cette maille, on n'ajoute pas la diagonale
            if (this.myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert myPoint = new PointInsert();
            if (inverse == false)
            {
                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.none;
            }
            else
            {
                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.X;
            }

            this.diagoExt = new Diago(myPoint, this.myMaille.BlocDiago_X);
        }

      public override void rmDiagoExt()
        {
            this.diagoExt = null;
        }

      /// <summary>
      /// X1 edge diagonal with the file's Y block, turned 270, starting at Y1 mirrored in X, or at
      /// Y2 unmirrored when inverse.
      /// </summary>
      public override void addDiagoG(bool inverse)
        {
            // S'il n'existe pas de niveau supérieur dans cette maille, on n'ajoute pas la diagonale
            if (this.myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert myPoint = new PointInsert();

            if (inverse == false)
            {
                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 270f;
            }
            else
            {
                myPoint.X = this.myMaille.X1;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 270f;
            }

            this.diagoG = new Diago(myPoint, this.myMaille.myFile.BlocDiago_Y);
        }

      public override void rmDiagoG()
        {
            this.diagoG = null;
        }

      /// <summary>
      /// X2 edge counterpart turned 90: Y1 unmirrored by default, Y2 mirrored in X when inverse.
      /// </summary>
      public override void addDiagoD(bool inverse)
        {
            // S'il n'existe pas de niveau supérieur dans cette maille, on n'ajoute pas la diagonale
            if (this.myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert myPoint = new PointInsert();

            if (inverse == false)
            {
                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y1;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.none;
                myPoint.angle = 90f;
            }
            else
            {
                myPoint.X = this.myMaille.X2;
                myPoint.Y = this.myMaille.myFile.Y2;
                myPoint.Z = this.Z1;
                myPoint.mirror = Mirror.X;
                myPoint.angle = 90f;
            }

            this.diagoD = new Diago(myPoint, this.myMaille.myFile.BlocDiago_Y);
        }

      public override void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// Uses the overload with a fixed 0.25 argument.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            addDiagoHorizontal(0.25f);
        }

        public override void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }

        /// <summary>
        /// Draws this level into the plan in a fixed order: structural moises, then one-metre
        /// moises when the structure sets isMoise1m and a level exists above, then the standard
        /// floor, the four guard rails, the four diagonals and the horizontal one, the anchors, the
        /// flight with its rail diagonals and floor, and the posts last. Each part is drawn only
        /// when its presence flag is set.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool param = myPlan.ecrireDxf != null;

            // Add Block image in Plan (PS automatique en escalier x => métier pour calcul volume, surtout ne pas supprimer (EA = traitement PS et autoCAD))
            this.tracerMoisePlancherX(myPlan);
            // The X moise pass runs first and may set or clear isRenforcee; the Y pass then reads
            // and may rewrite the value the X pass left.
            this.tracerMoisePlancherY(myPlan);
            this.tracerMoiseEscalierCentre(myPlan);

            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null) // si certificat E.A. nécessaire
            {
                this.tracerMoise1mX(myPlan);
                this.tracerMoise1mY(myPlan);
            }

            if (isPlancher) // cas plancher standard
            {
                this.plancher.tracer(myPlan);
            }

            //cas GC_X
            if (isGardeCorpsExt)
                this.gardeCorpsExt.tracer(myPlan);

            //cas GC_X
            if (isGardeCorpsInt)
                this.gardeCorpsInt.tracer(myPlan);

            //cas GC_Y
            if (isGardeCorpsG)
                this.gardeCorpsG.tracer(myPlan);

            //cas GC_Y
            if (isGardeCorpsD)
                this.gardeCorpsD.tracer(myPlan);

            if (isDiagoExt)
                this.diagoExt.tracer(myPlan);

            if (isDiagoInt)
                this.diagoInt.tracer(myPlan);

            if (isDiagoG)
                this.diagoG.tracer(myPlan);

            if (isDiagoD)
                this.diagoD.tracer(myPlan);

            if (isDiagoHorizontal)
                this.diagoHorizontal.tracer(myPlan);

            if (isAmarrageG)
                this.amarrageG.tracer(myPlan);

            if (isAmarrageD)
                this.amarrageD.tracer(myPlan);

            if (isVoleeMarche)
                this.et.tracer(myPlan);

            if (isDiagGCVoleeArriere)
                this.diagGCVoleeArriere.tracer(myPlan);

            if (isDiagGCVoleeAvant)
                this.diagGCVoleeAvant.tracer(myPlan);

            if (isPlancher10pMDS)
                this.plancher10pMDS.tracer(myPlan);

            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Draws the moises on the Y1 and Y2 edges. It returns early when this level has a floor
        /// and the level below is a beam level with decalagePoutreX of 2. Otherwise it decides
        /// whether the moise is reinforced, reading the after neighbour's flags and updating this
        /// level's isRenforcee, so the result depends on which levels were drawn before.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // cas des moises de structure manquantes sous les PRIM et ANO
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2f)
                return;

            bool isMoiseRenforcee = false;
            INiveau myNiv = myMaille.getAfterNiveau(this);

            // A cell at least 2 by 2 that spans X and has a floor gets a reinforced moise and
            // marks itself reinforced, e.g. 2.5 by 2 with isPorteeX and a floor.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && this.isPorteeX && isPlancher)
            {
                isMoiseRenforcee = true;
                isRenforcee = true;
            }
            else if (myNiv != null && myNiv.isRenforcee && myNiv.isPorteeX)
            {
                // The after neighbour spans X and is reinforced, so this edge takes the reinforced
                // block while this level's own flag is cleared when it spans X.
                isMoiseRenforcee = true;
                if (this.isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                isMoiseRenforcee = false;
                if (this.isPorteeX)
                    isRenforcee = false;
            }

            // Cas des escaliers avec palier en longueur et demi palier en retour
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                // Cell shorter than the file is wide: half-length moises instead. This level's
                // position in myMaille.niveaux decides by parity which half on each edge is raised
                // 0.5; if the level is not in the list the count of levels is used. E.g. at index
                // 0 with myMaille.isPorteeX true, isPorteeXPlancher becomes false, so the X1 half
                // on Y1 goes to Z1 + 0.5 and the Y2 half at X2 - longueur/2 stays at Z1 and may be
                // reinforced.
                int index = 0;
                foreach (INiveau niveau in myMaille.niveaux)
                {
                    if (niveau == this)
                        break;
                    index++;
                }
                bool isPorteeXPlancher = myMaille.isPorteeX;
                if (index % 2 == 0) isPorteeXPlancher = !isPorteeXPlancher;
                if (!isPorteeXPlancher)
                    myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, this.Z1 + 0.5f, 0f);
                else
                    myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, this.Z1, 0f);
                myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y1, this.Z1, 0f);
                myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, this.Z1, 0f);
                if (isPorteeXPlancher)
                    myPlan.AddEntity(myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y2, this.Z1 + 0.5f, 0f);
                else
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y2, this.Z1, 0f);
            }
            else
            {
                // Long or square cell: one full moise per edge; the Y1 one follows
                // isMoiseRenforcee, the Y2 one follows this level's isRenforcee and isPorteeX as
                // just updated.
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, this.Z1, 0f);
                myPlan.AddEntity(isRenforcee&&isPorteeX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, this.Z1, 0f);
            }
        }

        /// <summary>
        /// Y-direction counterpart of tracerMoisePlancherX for the X1 and X2 edges, using
        /// decalagePoutreY, the prev neighbour and the opposite span test (!isPorteeX); it too
        /// writes isRenforcee.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // cas des moises de structure manquantes sous les PRIM et ANO
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2f)
                return;

            bool isMoiseRenforcee = false;
            INiveau myNiv = myMaille.getPrevNiveau(this);

            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && !this.isPorteeX && isPlancher)
            {
                isMoiseRenforcee = true;
                isRenforcee = true;
            }
            else if (myNiv != null && myNiv.isRenforcee && !myNiv.isPorteeX)
            {
                isMoiseRenforcee = true;
                if (!this.isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                isMoiseRenforcee = false;
                if (!this.isPorteeX)
                    isRenforcee = false;
            }

            // Moises Y => Cas des escaliers avec palier en longueur et demi palier en retour
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // Cell longer than the file is wide: half-width moises that all share one
                // reinforced choice, raised 0.5 by parity, the second half on X1 when
                // isPorteeXPlancher is true, the first half on X2 when it is false. E.g. index 1
                // with myMaille.isPorteeX false stays false, so the X2 half at Y1 is raised.
                int index = 0;
                foreach (INiveau niveau in myMaille.niveaux)
                {
                    if (niveau == this)
                        break;
                    index++;
                }
                bool isPorteeXPlancher = myMaille.isPorteeX;
                if (index % 2 == 0) isPorteeXPlancher = !isPorteeXPlancher;
                
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1, 90f);
                if (isPorteeXPlancher)
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, this.Z1 + 0.5f, 90f);
                else
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, this.Z1, 90f);
                if (!isPorteeXPlancher)
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1 + 0.5f, 90f);
                else
                    myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1, 90f);
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, this.Z1, 90f);
            }
            else
            {
                // Otherwise two full moises turned 90 on X1 and X2; the X2 one follows isRenforcee
                // and the span flag rather than isMoiseRenforcee.
                myPlan.AddEntity(isMoiseRenforcee ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, this.Z1, 90f);
                myPlan.AddEntity(isRenforcee && !isPorteeX ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, this.Z1, 90f);
            }
        }

        // Moises uniquement dans le cas d'un escalier: on ajoute une moise au centre sur sur le grand côté de chaque niveau (en plus de celles sur les plots)
        private void tracerMoiseEscalierCentre(Plan myPlan)
        {
            // Long cell: the moise runs along X at mid-width, e.g. Y1 = 0 and Y2 = 2 give Y = 1;
            // otherwise it runs along Y at mid-length on the Y2 edge, turned 270.
            if (myMaille.longueur > myMaille.myFile.largeur)
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, (myMaille.myFile.Y2 + myMaille.myFile.Y1) / 2f, Z1, 0f);
            else
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, (myMaille.X1 + myMaille.X2) / 2f, myMaille.myFile.Y2, Z1, 270);
        }

        /// <summary>
        /// Adds moises one unit above Z1 on the Y1 and Y2 edges where that edge has no guard rail
        /// and the neighbour on that side is missing, a wall, empty or a beam level; it returns
        /// early under the same beam test as the floor moise pass.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            // cas des moises de structure manquantes sous les PRIM et ANO
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2f)
                return;

            if (isGardeCorpsExt == false)
            {
                INiveau nivAfter = myMaille.getAfterNiveau(this);
                if (nivAfter == null || nivAfter is NiveauMur || nivAfter is NiveauVide || nivAfter is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 0f);
            }

            if (isGardeCorpsInt == false)
            {
                INiveau nivBefore = myMaille.getBeforeNiveau(this);
                if (nivBefore == null || nivBefore is NiveauMur || nivBefore is NiveauVide || nivBefore is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f, 0f);
            }
        }

        /// <summary>
        /// Same rule on the X1 and X2 edges with the file's Y moise block turned 90, checking G
        /// against the prev neighbour and D against the next one.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            // cas des moises de structure manquantes sous les PRIM et ANO
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2f)
                return;

            if (isGardeCorpsG == false)
            {
                INiveau nivNext = myMaille.getPrevNiveau(this);
                if (nivNext == null || nivNext is NiveauMur || nivNext is NiveauVide || nivNext is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 90f);
            }

            if (isGardeCorpsD == false)
            {
                INiveau nivPrev = myMaille.getNextNiveau(this);
                if (nivPrev == null || nivPrev is NiveauMur || nivPrev is NiveauVide || nivPrev is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90f);
            }
        }
        #endregion
    }
}
