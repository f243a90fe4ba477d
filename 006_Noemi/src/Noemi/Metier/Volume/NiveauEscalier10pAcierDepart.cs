/*
 * Describes a stair starting level inside myMaille. It builds posts, diagonals, a flight
 * (VoleeMarche) with two guard diagonals and an optional floor piece, then draws them and their
 * moises into a Plan. Most placement choices depend on comparing myMaille.longueur with
 * myMaille.myFile.largeur, which selects the middle posts, the allowed diagonals and the block
 * variants. majPoteau rebuilds the corner and middle post lists from the lower level's offsets,
 * and setPetitsPoteauxMaillesAdjacentes hands those same list objects to neighbouring levels.
 * tracer draws the moises, which also update isRenforcee for neighbouring levels to read, then
 * each component that exists, then the posts.
 */
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Volume
{
    public class NiveauEscalier10pAcierDepart : NiveauDepartCrab
    {
        #region attributs supplementaires /classe
        /// <summary>
        /// Floor piece created by addVoleemarche only when myMaille.BlocGardeCorps_X is non-empty;
        /// it stays null otherwise, which isPlancher10pMDS reports.
        /// </summary>
        protected PlancherEscalier10pMDS plancher10pMDS;
        /// <summary>
        /// Guard diagonal placed by addVoleemarche at the same insertion point as the flight.
        /// </summary>
        protected DiagGCVolee diagGCVoleeAvant;
        /// <summary>
        /// Second guard diagonal, placed at a point moved one unit inward from the flight's
        /// insertion point.
        /// </summary>
        protected DiagGCVolee diagGCVoleeArriere;

        //publique
        public virtual bool isPlancher10pMDS
        {
            get
            {
                return this.plancher10pMDS != null;
            }
        }
        /// <summary>
        /// These flags let tracer draw each guard diagonal only once addVoleemarche has assigned
        /// it.
        /// </summary>
        public bool isDiagGCVoleeAvant
        {
            get
            {
                return this.diagGCVoleeAvant != null;
            }
        }
        public bool isDiagGCVoleeArriere
        {
            get
            {
                return this.diagGCVoleeArriere != null;
            }
        }
        /// <summary>
        /// True once addVoleemarche has assigned the inherited fa field; tracer draws the flight
        /// only then.
        /// </summary>
        public bool isVoleeMarche
        {
            get
            {
                return this.fa != null;
            }
        }
        public override void addGCPalierAlu(bool isMirrorZ)
        {
            if (this.myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            PointInsert point4 = new PointInsert();
            if (!isMirrorZ)
            {
                point4.X = this.myMaille.X1;
                point4.Y = this.myMaille.myFile.Y2;
                point4.Z = Z1;
                point4.mirror = Mirror.X;
                point4.angle = 0;
            }
            else
            {
                point4.X = this.myMaille.X2;
                point4.Y = this.myMaille.myFile.Y2;
                point4.Z = Z1;
                point4.mirror = Mirror.none;
                point4.angle = 180f;
            }
        }

        public SortieEscalier faceGauche { get; set; }
        public SortieEscalier faceDroite { get; set; }
        public SortieEscalier faceAvant { get; set; }
        public SortieEscalier faceArriere { get; set; }

        #endregion
        #region Poteau milieu H
        //PETITS POTEAUX DU MILIEU
        public List<PetitPoteau> listePetitsPoteauxMilieuGauche = new List<PetitPoteau>();
        /// <summary>
        /// The middle lists are cleared at the start of majPoteau and refilled through the
        /// corner-post overrides below.
        /// </summary>
        public List<PetitPoteau> listePetitsPoteauxMilieuDroit = new List<PetitPoteau>();
        public List<PetitPoteau> listePetitsPoteauxMilieuHaut = new List<PetitPoteau>();
        public List<PetitPoteau> listePetitsPoteauxMilieuBas = new List<PetitPoteau>();

        #endregion
        #region constructeurs/methodes
        //creer un niveau avec le nom par defaut 
        public NiveauEscalier10pAcierDepart() : base()
        {
            // Fixed height of 2; majPoteau subtracts it from the lower level's offsets when index
            // is 1 and no posts are built.
            hauteur = 2;

        }

        /// <summary>
        /// Adds the front-right corner through the base class. It then adds a right-side middle
        /// post when the mesh is longer along X than the file is wide, e.g. longueur 3 against
        /// largeur 2. The returned offset is the base one, and the middle post leaves it unchanged.
        /// </summary>
        public override float addPoteauAvantDroit( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalage2 = base.addPoteauAvantDroit(embase, decalage, premierMontantListe, decalageFutur);
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // The middle post uses the incoming decalage, not the value the base call
                // returned.
                addPoteauMilieuDroit(embase, decalage, premierMontantListe, decalageFutur);
            }
            return decalage2;
        }

        /// <summary>
        /// Places one post at the middle of the X2 edge: with Y1 at 0 and largeur 2 it sits at Y 1,
        /// decalage above Z1, and it takes the structure's post configuration and the given base
        /// block.
        /// </summary>
        public virtual void addPoteauMilieuDroit( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string blocPoteau = "25m300"; //Bloc poteau pour le dernier niveau

            PointInsert point = new PointInsert();
            point.X = myMaille.X2;
            point.Y = myMaille.myFile.Y1 + myMaille.myFile.largeur / 2;
            point.angle = 270;
            point.Z = Z1 + decalage;
            point.mirror = Mirror.none;


            listePetitsPoteauxMilieuDroit.Add(new PetitPoteau(point, blocPoteau)); 
            // Last() is the post just appended, so the configuration and base block go onto that
            // new post.
            listePetitsPoteauxMilieuDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuDroit.Last().blocEmbase = embase;
        }
        /// <summary>
        /// Same as the front-right case but on the X1 edge: a middle post is added only when
        /// longueur exceeds largeur, and equal dimensions add none.
        /// </summary>
        public override float addPoteauAvantGauche( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalage2 = base.addPoteauAvantGauche(embase, decalage, premierMontantListe, decalageFutur);
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                addPoteauMilieuGauche(embase, decalage, premierMontantListe, decalageFutur);
            }
            return decalage2;
        }

        /// <summary>
        /// Mirror of addPoteauMilieuDroit on the X1 edge, at the same mid-width Y, angle and
        /// height.
        /// </summary>
        public virtual void addPoteauMilieuGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string blocPoteau = "25m300"; //Bloc poteau pour le dernier niveau
            PointInsert point = new PointInsert();

            point.X = myMaille.X1;
            
            point.Y = myMaille.myFile.Y1 + myMaille.myFile.largeur / 2;
            point.angle = 270;
            point.Z = Z1 + decalage;
            point.mirror = Mirror.none;

            listePetitsPoteauxMilieuGauche.Add(new PetitPoteau(point, blocPoteau));
            listePetitsPoteauxMilieuGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuGauche.Last().blocEmbase = embase;
        }

        /// <summary>
        /// Rear corners use the opposite test and add a middle post only when the mesh is shorter
        /// than the file is wide, so equal dimensions create no middle post on any side.
        /// </summary>
        public override float addPoteauArriereDroit( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalage2 = base.addPoteauArriereDroit(embase, decalage, premierMontantListe, decalageFutur);
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                addPoteauMilieuHaut(embase, decalage, premierMontantListe, decalageFutur);
            }
            return decalage2;
        }

        /// <summary>
        /// Places the post at mid-length on the Y2 edge, X1 plus half of longueur; for example X1 4
        /// and longueur 2 give X 5.
        /// </summary>
        public virtual void addPoteauMilieuHaut( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string blocPoteau = "25m300";
            

            PointInsert point = new PointInsert();

            point.X = myMaille.X1 + myMaille.longueur / 2;

            point.Y = myMaille.myFile.Y2;
            point.angle = 270;
            point.Z = Z1 + decalage;
            point.mirror = Mirror.none;

            listePetitsPoteauxMilieuHaut.Add(new PetitPoteau(point, blocPoteau)); 
            listePetitsPoteauxMilieuHaut.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuHaut.Last().blocEmbase = embase;
        }

        /// <summary>
        /// Rear-left pairs with the middle post on the Y1 edge, under the same shorter-than-wide
        /// test as rear-right.
        /// </summary>
        public override float addPoteauArriereGauche( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalage2 = base.addPoteauArriereGauche(embase, decalage, premierMontantListe, decalageFutur);
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                addPoteauMilieuBas(embase, decalage, premierMontantListe, decalageFutur);
            }
            return decalage2;
        }

        /// <summary>
        /// Same mid-length X as addPoteauMilieuHaut, but on the Y1 edge.
        /// </summary>
        public virtual void addPoteauMilieuBas( string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string blocPoteau = "25m300";
            

            PointInsert point = new PointInsert();
            point.X = myMaille.X1 + myMaille.longueur / 2;

            point.Y = myMaille.myFile.Y1;
            point.angle = 270;
            point.Z = Z1 + decalage;
            point.mirror = Mirror.none;

            listePetitsPoteauxMilieuBas.Add(new PetitPoteau(point, blocPoteau)); 
            listePetitsPoteauxMilieuBas.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuBas.Last().blocEmbase = embase;
        }
        /// <summary>
        /// Rebuilds the post lists and the four corner offsets (decalageAvG and the others) that
        /// the level above reads. The start offset is 0.25, or -0.25 when the start type is exactly
        /// "Poteau classique", and the lower level's offsets replace it when a lower level exists.
        /// </summary>
        public override void majPoteau(int index)
        {
            float decalageDepart = 0.25f;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                decalageDepart = -0.25f;
            }
            float decalageBasAvG = decalageDepart;
            float decalageBasAvD = decalageDepart;
            float decalageBasArG = decalageDepart;
            float decalageBasArD = decalageDepart;
            // With a lower level, each post takes the offset that level left at the same corner.
            if (myMaille.getLowerNiveau(this) != null)
            {
                decalageBasAvG = myMaille.getLowerNiveau(this).decalageAvG;
                decalageBasAvD = myMaille.getLowerNiveau(this).decalageAvD;
                decalageBasArG = myMaille.getLowerNiveau(this).decalageArG;
                decalageBasArD = myMaille.getLowerNiveau(this).decalageArD;
            }

            // For any index other than 1 the lists are emptied and rebuilt. The middle lists must
            // be cleared first because the corner overrides append to them; without this, each
            // call would stack duplicate middle posts.
            if (index != 1)
            {
                float decalageFutur = 1f;

                listePetitsPoteauxMilieuGauche.Clear();
                listePetitsPoteauxMilieuDroit.Clear();
                listePetitsPoteauxMilieuHaut.Clear();
                listePetitsPoteauxMilieuBas.Clear();

                //AVANT GAUCHE

                listePetitsPoteauxAvantGauche.Clear();
                // Each corner call returns the offset stored for the level above; the corners run
                // front-left, front-right, rear-left, rear-right.
                decalageAvG = addPoteauAvantGauche(myMaille.embase, decalageBasAvG, myMaille.departAvG, decalageFutur);

                //AVANT DROIT
                listePetitsPoteauxAvantDroit.Clear();
                decalageAvD = addPoteauAvantDroit(myMaille.embase, decalageBasAvD, myMaille.departAvD, decalageFutur);
                //ARRIERE GAUCHE
                listePetitsPoteauxArriereGauche.Clear();
                decalageArG = addPoteauArriereGauche(myMaille.embase, decalageBasArG, myMaille.departArG, decalageFutur);
                //ARRIERE DROIT
                listePetitsPoteauxArriereDroit.Clear();
                decalageArD = addPoteauArriereDroit(myMaille.embase, decalageBasArD, myMaille.departArD, decalageFutur);
            }

            else
            {
                // index 1 builds no posts and each offset only drops by hauteur, e.g. a lower
                // offset of 0.25 becomes -1.75.
                decalageAvG = decalageBasAvG - hauteur;
                decalageAvD = decalageBasAvD - hauteur;
                decalageArG = decalageBasArG - hauteur;
                decalageArD = decalageBasArD - hauteur;
            }
        }

        /// <summary>
        /// Makes neighbouring levels share this level's corner post list for the corner named by
        /// choixPoteau by assigning the same List reference, so later changes to it show through
        /// every holder. Three strings are tested by name; any other value takes the rear-right
        /// branch.
        /// </summary>
        public override void setPetitsPoteauxMaillesAdjacentes(string choixPoteau)
        {
            MailleVolume Aftmaille = myMaille.myFile.getAfterMaille(myMaille);
            MailleVolume Befmaille = myMaille.myFile.getBeforeMaille(myMaille);
            MailleVolume Prevmaille = myMaille.myFile.getPrevMaille(myMaille);
            MailleVolume Nextmaille = myMaille.myFile.getNextMaille(myMaille);

            INiveau Afterniveau = myMaille.getAfterNiveau(this);
            INiveau Beforeniveau = myMaille.getBeforeNiveau(this);
            INiveau Prevniveau = myMaille.getPrevNiveau(this);
            INiveau Nextniveau = myMaille.getNextNiveau(this);

            if (choixPoteau == "poteauAvantGauche")
            {
                // & binds tighter than &&, so the NiveauVide and isMur tests run only once
                // Prevmaille is known to be non-null; the previous-side level then holds this post
                // as its front-right one.
                if (Prevmaille != null && !(Prevniveau is NiveauVide) & !Prevmaille.isMur)
                {
                    Prevniveau.listePetitsPoteauxAvantDroit = this.listePetitsPoteauxAvantGauche;

                }
                // In the after mesh the same post becomes that level's rear-left one.
                if (Aftmaille != null && !(Afterniveau is NiveauVide) & !Aftmaille.isMur)
                {
                        Afterniveau.listePetitsPoteauxArriereGauche = this.listePetitsPoteauxAvantGauche;
                }
                // The diagonal neighbour, the after level of the previous mesh, takes it as
                // rear-right when that level is not empty and the mesh after the previous one is
                // not a wall.
                if (Prevmaille != null && Aftmaille != null)
                {
                    if (!(Prevmaille.getAfterNiveau(Prevniveau) is NiveauVide) && !Prevmaille.myFile.getAfterMaille(Prevmaille).isMur)
                    {
                        Prevmaille.getAfterNiveau(Prevniveau).listePetitsPoteauxArriereDroit = this.listePetitsPoteauxAvantGauche;
                    }
                }
            }
            else if (choixPoteau == "poteauAvantDroit")
            {
                // Mirror of the front-left case: the next side takes it as front-left, the after
                // side as rear-right and the after level of the next mesh as rear-left.
                if (Nextmaille != null && !(Nextniveau is NiveauVide) & !Nextmaille.isMur)
                {
                    Nextniveau.listePetitsPoteauxAvantGauche = this.listePetitsPoteauxAvantDroit;

                }
                if (Aftmaille != null && !(Afterniveau is NiveauVide) & !Aftmaille.isMur)
                {
                    Afterniveau.listePetitsPoteauxArriereDroit = listePetitsPoteauxAvantDroit;
                }
                if (Nextmaille != null && Aftmaille != null)
                {
                    if (!(Nextmaille.getAfterNiveau(Nextniveau) is NiveauVide) && !Nextmaille.myFile.getAfterMaille(Nextmaille).isMur)
                    {
                        Nextmaille.getAfterNiveau(Nextniveau).listePetitsPoteauxArriereGauche = listePetitsPoteauxAvantDroit;
                    }
                }

            }
            else if (choixPoteau == "poteauArriereGauche")
            {
                // Rear corners look toward the before mesh instead of the after one: the previous
                // side takes rear-right, the before side front-left and the before level of the
                // previous mesh front-right.
                if (Prevmaille != null && !(Prevniveau is NiveauVide) & !Prevmaille.isMur)
                {
                    Prevniveau.listePetitsPoteauxArriereDroit = this.listePetitsPoteauxArriereGauche;

                }
                if (Befmaille != null && !(Beforeniveau is NiveauVide) & !Befmaille.isMur)
                {
                    Beforeniveau.listePetitsPoteauxAvantGauche = listePetitsPoteauxArriereGauche;
                }
                if (Prevmaille != null && Befmaille != null)
                {
                    if (!(Prevmaille.getBeforeNiveau(Prevniveau) is NiveauVide) && !Prevmaille.myFile.getBeforeMaille(Prevmaille).isMur)
                    {
                        Prevmaille.getBeforeNiveau(Prevniveau).listePetitsPoteauxAvantDroit = this.listePetitsPoteauxArriereGauche;
                    }
                }

            }
            else
            {
                // Reached for "poteauArriereDroit" and for every unmatched string: the next side
                // takes rear-left, the before side front-right and the before level of the next
                // mesh front-left.
                if (Nextmaille != null && !(Nextniveau is NiveauVide) & !Nextmaille.isMur)
                {
                    Nextniveau.listePetitsPoteauxArriereGauche = listePetitsPoteauxArriereDroit;

                }
                if (Befmaille != null && !(Beforeniveau is NiveauVide) & !Befmaille.isMur)
                {
                    Beforeniveau.listePetitsPoteauxAvantDroit = listePetitsPoteauxArriereDroit;
                }
                if (Nextmaille != null && Befmaille != null)
                {
                    if (!(Nextmaille.getBeforeNiveau(Nextniveau) is NiveauVide) && !Nextmaille.myFile.getBeforeMaille(Nextmaille).isMur)
                    {
                        Nextmaille.getBeforeNiveau(Nextniveau).listePetitsPoteauxAvantGauche = listePetitsPoteauxArriereDroit;
                    }
                }
            }
        }

        /// <summary>
        /// Creer et ajouter une instance diagoInt a la classe
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            // No diagonal is built without a level above; any earlier diagoInt is then left as it
            // was.
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            // A mesh shorter than the file is wide accepts only the non-inverse interior diagonal.
            if (myMaille.longueur < myMaille.myFile.largeur && inverse)
            {
                return;
            }

            PointInsert point = new PointInsert();
            // Both variants sit on the Y2 edge at angle 180; inverse moves the start from X1 to X2
            // and drops the X mirror.
            if (!inverse)
            {
                point.X = myMaille.X1;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.X;
                point.angle = 180f;
            }
            else
            {
                point.X = myMaille.X2;
                point.Y = myMaille.myFile.Y2;
                point.Z = Z1;
                point.mirror = Mirror.none;
                point.angle = 180f;

            }
            // Replaces any earlier diagoInt, always with the X diagonal block.
            diagoInt = new Diago(point, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Creates the flight, two guard diagonals and, when a guard block exists, the floor piece.
        /// Blocks default to the X variants and switch to the file's Y diagonal and
        /// BlocPlancherDemiPortX when longueur is less than largeur.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            PointInsert pointlisse = new PointInsert();
            string blocDiago = myMaille.BlocDiago_X;

            string blocPlancher = myMaille.BlocPlancherDemi;

            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                blocDiago = myMaille.myFile.BlocDiago_Y;
                blocPlancher = myMaille.BlocPlancherDemiPortX;
            }

            PointInsert point2;
            // When the mesh is longer than the file is wide the flight runs along X. It starts at
            // the X1/Y2 corner at angle 0, or, with isVoleeDroiteGauche, at the X2/Y1 corner
            // turned 180; the second point moves one unit inward along Y.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                if (!isVoleeDroiteGauche)
                {
                    pointlisse.X = myMaille.X1;
                    pointlisse.Y = myMaille.myFile.Y2;
                    pointlisse.Z = Z1;
                    pointlisse.mirror = Mirror.Y;
                    pointlisse.angle = 0f;
                    point2 = pointlisse.DeepCopy();
                    point2.Y -= 1f;

                }
                else
                {
                    pointlisse.X = myMaille.X2;
                    pointlisse.Y = myMaille.myFile.Y1;
                    pointlisse.Z = Z1;
                    pointlisse.mirror = Mirror.Y;
                    pointlisse.angle = 180f;

                    point2 = pointlisse.DeepCopy();
                    point2.Y += 1f;
                }
            }
            else
            {
                // Otherwise the flight runs along Y, from the X2/Y2 corner at 270 or the X1/Y1
                // corner at 90, and the second point moves one unit inward along X.
                if (!isVoleeDroiteGauche)
                {
                    pointlisse.X = myMaille.X2;
                    pointlisse.Y = myMaille.myFile.Y2;
                    pointlisse.Z = Z1;
                    pointlisse.mirror = Mirror.Y;
                    pointlisse.angle = 270f;

                    point2 = pointlisse.DeepCopy();
                    point2.X -= 1f;
                }
                else
                {
                    pointlisse.X = myMaille.X1;
                    pointlisse.Y = myMaille.myFile.Y1;
                    pointlisse.Z = Z1;
                    pointlisse.mirror = Mirror.Y;
                    pointlisse.angle = 90f;

                    point2 = pointlisse.DeepCopy();
                    point2.X += 1f;
                }
            }

            // The flight and the front guard diagonal share pointlisse; the rear guard diagonal
            // uses point2.
            fa = new VoleeMarche(pointlisse, myMaille.BlocVoleeMarche);
            diagGCVoleeAvant = new DiagGCVolee(pointlisse, blocDiago);
            diagGCVoleeArriere = new DiagGCVolee(point2, blocDiago);

            // The floor piece exists only when the mesh has an X guard block, yet it uses the
            // blocPlancher chosen above; its three flags are all false.
            if (!string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
            {
                plancher10pMDS = new PlancherEscalier10pMDS(pointlisse, blocPlancher, false, false, false);
            }

        }

        /// <summary>
        /// Supprimer l'instance de diagoInt dans la classe
        /// </summary>
        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Creer et ajouter une instance diagoExt a la classe
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            // Like the other diagonals, nothing is built or changed without a level above.
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            // A mesh shorter than the file is wide accepts only the inverse exterior diagonal, the
            // reverse of the interior rule.
            if (myMaille.longueur < myMaille.myFile.largeur && !inverse)
            {
                return;
            }

            PointInsert point = new PointInsert();
            // Both variants lie on the Y1 edge: at X1 without mirror, or at X2 mirrored in X; no
            // angle is set here.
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

        /// <summary>
        /// Supprimer l'instance de diagoExt dans la classe
        /// </summary>
        public override void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// Creer et ajouter une instance diagoG a la classe
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            // A mesh longer than the file is wide accepts only the inverse left diagonal; both
            // side diagonals use the file's Y block.
            if (myMaille.longueur > myMaille.myFile.largeur && !inverse)
            {
                return;
            }
            PointInsert point = new PointInsert();
            // Both variants lie on the X1 edge at angle 270: from Y1 mirrored in X, or from Y2
            // unmirrored.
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

        /// <summary>
        /// Supprimer l'instance de diagoG dans la classe
        /// </summary>
        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// Creer et ajouter une instance diagoD a la classe
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            // A mesh longer than the file is wide accepts only the non-inverse right diagonal.
            if (myMaille.longueur > myMaille.myFile.largeur && inverse)
            {
                return;
            }
            PointInsert point = new PointInsert();
            // On the X2 edge at angle 90: from Y1 unmirrored, or from Y2 mirrored in X.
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

        /// <summary>
        /// Supprimer l'instance de diagoD dans la classe
        /// </summary>
        public override void rmDiagoD()
        {
            diagoD = null;
        }

        /// <summary>
        /// Supprimer l'instance de diagoHor dans la classe
        /// </summary>
        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        public override void tracer(Plan myPlan)
        {
            bool ecrireDXF = myPlan.ecrireDxf != null;

            // Drawing order: the floor moises in X then Y, the optional 1 m moises, each component
            // that exists, then corner posts and middle posts.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);

            // The 1 m moises are added only when the structure enables them and a level exists
            // above this one.
            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }

            // Each component is drawn only when its field is set; the flight and its guard
            // diagonals exist only after addVoleemarche.
            if (isPlancher) plancher.tracer(myPlan);
            if (isDiagoExt) diagoExt.tracer(myPlan);
            if (isDiagoInt) diagoInt.tracer(myPlan);
            if (isDiagoG) diagoG.tracer(myPlan);
            if (isDiagoD) diagoD.tracer(myPlan);
            if (isDiagoHorizontal) diagoHorizontal.tracer(myPlan);
            if (isVoleeMarche) fa.tracer(myPlan);
            if (isDiagGCVoleeArriere) diagGCVoleeArriere.tracer(myPlan);
            if (isDiagGCVoleeAvant) diagGCVoleeAvant.tracer(myPlan);
            if (isPlancher10pMDS) plancher10pMDS.tracer(myPlan);

            this.tracerPoteau(myPlan);
            this.tracerPoteauMilieu(myPlan);
  
    }

        /// <summary>
        /// Draws each non-empty middle list unless its first post has dejaTrace set; only that
        /// first post is checked, so a list is drawn whole or not at all.
        /// </summary>
        private void tracerPoteauMilieu(Plan myPlan)
        {

            if (listePetitsPoteauxMilieuGauche.Count > 0 && !listePetitsPoteauxMilieuGauche.ElementAt(0).dejaTrace)
            {
                foreach (PetitPoteau poteau in listePetitsPoteauxMilieuGauche)
                {
                    poteau.tracer(myPlan);
                }
            }
            if (listePetitsPoteauxMilieuDroit.Count > 0 && !listePetitsPoteauxMilieuDroit.ElementAt(0).dejaTrace)
            {
                foreach (PetitPoteau poteau in listePetitsPoteauxMilieuDroit)
                {
                    poteau.tracer(myPlan);
                }
            }

            if (listePetitsPoteauxMilieuHaut.Count > 0 && !listePetitsPoteauxMilieuHaut.ElementAt(0).dejaTrace)
            {
                foreach (PetitPoteau poteau in listePetitsPoteauxMilieuHaut)
                {
                    poteau.tracer(myPlan);
                }

            }
            if (listePetitsPoteauxMilieuBas.Count > 0 && !listePetitsPoteauxMilieuBas.ElementAt(0).dejaTrace)
            {
                foreach (PetitPoteau poteau in listePetitsPoteauxMilieuBas)
                {
                    poteau.tracer(myPlan);
                }
            }
        }

        /// <summary>
        /// Tracer le moise de plancher en x pour le niveau courant
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // Skips the X floor moise when a floor rests on a NiveauPoutreCrab below whose
            // decalagePoutreX is 2.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2)
            {
                return;
            }

            bool estRenforce = false;
            INiveau niveauSuivant = myMaille.getAfterNiveau(this); //niveau suivant

            // Draws reinforced and marks this level when both mesh dimensions are at least 2 and
            // it spans X with a floor. Otherwise a reinforced, X-spanning after level makes this
            // one draw reinforced but clear its own flag, so a level reading this flag sees it
            // unset. In every other case it draws plain.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher) //si porte en x et dim > que 2m
            {
                //afficher renforce
                estRenforce = true;
                // This method writes isRenforcee only when the level spans X, and
                // tracerMoisePlancherY only when it does not, so each draw updates the flag in
                // exactly one of them.
                isRenforcee = true;
            }
            else if (niveauSuivant != null && niveauSuivant.isRenforcee && niveauSuivant.isPorteeX) //sinon si niveau suivant est isMoiseRenforce et niveau suivant isPorteeX
                                                                                                    //afficher renforce 
            {
                estRenforce = true;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else //sinon afficher normal
            {
                estRenforce = false;
                if (isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            INiveau nBefore;
            // When the mesh is shorter than the file is wide, the X side is drawn as half moises
            // instead of one full moise.
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                // Position of this level in myMaille.niveaux; if the level is absent, the loop
                // ends with index equal to the count.
                int index = 0;
                foreach (INiveau n in myMaille.niveaux)
                {
                    if (n == this)
                    {
                        break;
                    }
                    index++;
                }
                bool porteMailleIsInvert = this.myMaille.isPorteeX;

                // Even positions flip the mesh's isPorteeX except on the last level; with three
                // levels, index 0 flips, 1 keeps and 2 keeps because it is last.
                if (index % 2 == 0 && index != myMaille.niveaux.Count - 1) porteMailleIsInvert = !porteMailleIsInvert;
                // Four half moises at Z1 sit at X1 and at X2 minus half the length on both Y
                // edges. Two more, at Z1+0.5 and Z1+1, go on the Y2 edge at X1 when not flipped,
                // or on the Y1 edge at the mid X when flipped.
                myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0f);
                //si au niveau 0 ou pair et si renforce
                if (!porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 0.5f, 0);
                //niveau +0.5 pour alterner les moises 
                if (!porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f, 0); ;
                //moise suppplementaire si v-d-v-d-m ecart entre les deux moises superieur a largeur f
                //et si niveau pair
                myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y1, Z1, 0f);
                myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0f);
                myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y2, Z1, 0f);

                //si au niveau 0 ou pair et si renforce
                if (porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y1, Z1 + 0.5f, 0);
                if (porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - myMaille.longueur / 2, myMaille.myFile.Y1, Z1 + 1f, 0);
            }
            else //sinon tracer normal
            {
                // Otherwise a single full X moise is drawn on the Y1 edge, reinforced or plain.
                myPlan.AddEntity(estRenforce ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);
            }

            nBefore = myMaille.getBeforeNiveau(this);
            // The Y2 edge gets a plain, never reinforced, moise only when there is no before level
            // or it is a wall, empty or NiveauPoutreCrab level.
            if (nBefore == null || nBefore is NiveauMur || nBefore is NiveauVide || nBefore is NiveauPoutreCrab)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0f);
            }
        }

        /// <summary>
        /// Tracer le moise de plancher en y pour le niveau courant
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // Same scheme as the X floor moise turned 90 degrees: it reads decalagePoutreY, treats
            // the level as spanning Y when isPorteeX is false and looks at the previous level
            // instead of the after one.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2)
            {
                return;
            }

            bool estRenforce = false;
            INiveau niveauPrecedent = myMaille.getPrevNiveau(this); //niveau precedent
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher) //si porte en y et dim > que 2m
            {
                //afficher renforce
                estRenforce = true;
                isRenforcee = true;
            }
            else if (niveauPrecedent != null && niveauPrecedent.isRenforcee && !niveauPrecedent.isPorteeX) //sinon si niveau precedent est renforce et niveau precedent paseXporte
                                                                                                           //afficher renforce 
            {
                estRenforce = true;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            else //sinon afficher normal
            {
                estRenforce = false;
                if (!isPorteeX)
                {
                    isRenforcee = false;
                }
            }
            INiveau nBefore;
            // Half moises are used here when the mesh is longer than the file is wide. At Z1 they
            // sit on the X1 and X2 edges at Y1 and at Y2 minus half the width; the extra pair at
            // Z1+0.5 and Z1+1 goes on X1 when not flipped, X2 when flipped.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                int index = 0;
                foreach (INiveau n in myMaille.niveaux)
                {
                    if (n == this)
                    {
                        break;
                    }
                    index++;
                }
                bool porteMailleIsInvert = this.myMaille.isPorteeX;

                // Same index parity rule as in tracerMoisePlancherX.
                if (index % 2 == 0 && index != myMaille.niveaux.Count - 1) porteMailleIsInvert = !porteMailleIsInvert;
                myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90f);
                myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1, 90);
                //si au niveau 0 ou pair et si renfoce
                if (!porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1 + 0.5f, 90);
                //niveau +0.5 pour alterner les moises 
                if (!porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1 + 1, 90);
                //moise suppplementaire si v-d-v-d-m ecart entre les deux moises superieur a largeur f
                //et si niveau pair

                myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90f);

                //si au niveau 0 ou pair et si renfoce
                if (porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1 + 0.5f, 90);
                if (porteMailleIsInvert) myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1 + 1f, 90);

                myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1, 90);
            }
            else //sinon tracer normal
            {
                // Otherwise a single full Y moise is drawn from the X1/Y1 corner, reinforced or
                // plain.
                myPlan.AddEntity(estRenforce ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90f);
            }

            // nBefore holds the next level here; the X2 edge gets a plain moise when that level is
            // missing, a wall, empty or NiveauPoutreCrab.
            nBefore = myMaille.getNextNiveau(this);
            if (nBefore == null || nBefore is NiveauMur || nBefore is NiveauVide || nBefore is NiveauPoutreCrab)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90f);
            }
        }


        /// <summary>
        /// Tracer le moise de separation de l'escalier et du mur au milieu du niveau
        /// </summary>
        private void tracerMoiseEscalierCentre(Plan myPlan)
        {
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, (myMaille.myFile.Y2 + myMaille.myFile.Y1) / 2, Z1, 0);
                return;
            }
            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, (myMaille.X1 + myMaille.X2) / 2, myMaille.myFile.Y2, Z1, 0f);
        }

        /// <summary>
        /// Adds X moises one unit above Z1, with the same NiveauPoutreCrab skip as the floor moise:
        /// on Y1 when there is no exterior guardrail, on Y2 when there is no interior guardrail and
        /// the before level is missing, a wall, empty or NiveauPoutreCrab.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2)
            {
                return;
            }

            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 0f);
            }
            if (!isGardeCorpsInt)
            {
                // niveauSuivant holds the before level here, matching the Y2 test in
                // tracerMoisePlancherX.
                INiveau niveauSuivant = myMaille.getBeforeNiveau(this);
                if (niveauSuivant == null || niveauSuivant is NiveauMur || niveauSuivant is NiveauVide || niveauSuivant is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1f, 0f);
                }

            }
        }

        /// <summary>
        /// Y counterpart at Z1+1: on X1 without a left guardrail, on X2 without a right guardrail
        /// and when the next level is missing, a wall, empty or NiveauPoutreCrab.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2)
            {
                return;
            }

            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1f, 90f);
            }
            if (!isGardeCorpsD)
            {
                INiveau niveauSuivant = myMaille.getNextNiveau(this);
                if (niveauSuivant == null || niveauSuivant is NiveauMur || niveauSuivant is NiveauVide || niveauSuivant is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1f, 90f);
                }
            }
        }
        #endregion
    }
}
