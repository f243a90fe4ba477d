/*
 * Builds the DXF drawing, viewports, dimensions, title block and optional PDF for a scaffold tower
 * described by a few public fields: frame levels, feet layout nbPieds, fork type, coupling size,
 * lengths and heights. CreerDocumentDxf drives the sequence. It loads and assembles the needed
 * blocks, inserts the tower entities, then adds title-block frames and three viewports with their
 * dimension blocks. Placement is split into small Tracer methods, each inserting blocks through
 * ecrireDxf at coordinates derived from LongueurStructure, LargeurStructure, Longueur2 and the
 * coupling length. For nbPieds 2 the column and beam fields are filled during entity insertion and
 * read later by the column and beam methods, so that order matters.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Noemi.Metier;
using System.Xml.Serialization;
using Noemi.DXF;

namespace Noemi.Metier
{
    /// <summary>
    /// brief Classe de gestion de la Tour d'echafaudage
    /// </summary>
    public class om_Tourechaf : om_Structure
    {
        public static readonly Color color = Color.Red;
        public const float decalageRaccordTourechaf = 0.04F;
        public const float HauteurMaxVerinPied = 0.64F;
        public const float h_minTec_Fourche = 1.82F;
        public const float h_minNiv_Fourche = 0.39F;
        public const float h_maxNiv_Fourche = 1.46F;

        public const float h_minTec_Fourche4 = 1.816f;
        public const float h_minNiv_Fourche4 = 0.341f;
        public const float h_maxNiv_Fourche4 = 1.441f;

        public const float h_minTec_Fourche2 = 1.82F;
        public const float h_minNiv_Fourche2 = 0.37F;
        public const float h_maxNiv_Fourche2 = 1.46F;

        /// <summary>
        /// Levels are counted from zero. Loops and labels use nbNiveauCadre + 1 levels, and the
        /// head jacks sit at 1.64 + nbNiveauCadre metres.
        /// </summary>
        public int nbNiveauCadre;   ///< nb niv de cadres
        /// <summary>
        /// Index 0 to 3 into the fork block names chosen in InsererTour and the four fork labels in
        /// InitCartouche. A value above 3 makes InitCartouche throw IndexOutOfRangeException.
        /// </summary>
        public int TypeFourche;     ///< index de la fourche choisi
        /// <summary>
        /// Layout selector read by most drawing methods. 0 is one tower (labelled 4 feet), 1 is two
        /// adjoining towers (6), and 2 is two towers joined by a coupling span (8). The labels come
        /// from the array in InitCartouche.
        /// </summary>
        public int nbPieds;         ///< nb de pieds
        /// <summary>
        /// Index 0, 1 or 2 into the parallel arrays of coupling lengths and block names used in
        /// this class.
        /// </summary>
        public int tailleClavetage; ///< Longueur du clavetage choisi 0,1 ou 2 metres
        /// <summary>
        /// Turns tailleClavetage into a span in metres: 0 gives 0, 1 gives 1.0 and 2 gives 1.5. The
        /// span sets the gap between the two towers, the total plan length, the ground block and
        /// the dimension chain.
        /// </summary>
        private float LongueurClavetage
        {
            get {
                float[] longClavetage = new float[] { 0.0F, 1.0F, 1.5F };
                return longClavetage[tailleClavetage];
            }
        } 
        /// <summary>
        /// For nbPieds 2 both towers are drawn with this length. It is always added into the total
        /// plan length and the ground block length, whatever nbPieds is.
        /// </summary>
        public float Longueur2;     ///< Longueur de la 2nd tourechaf (dans le cas des 2 pieds)
        /// <summary>
        /// These heights are only shown and used for sizing. hauteurMaxi sets the plan height and
        /// view extents; hauteurMini sets the column height and the low end of the height label.
        /// </summary>
        public float hauteurMini;   ///< Hauteur mini
        public float hauteurMaxi;   ///< Hauteur maxi

        public override Color getColor { get { return color; } }
        /// <summary>
        /// brief Couleur affichée dans l'arbre
        /// </summary>
        [XmlIgnore]
        public override Color ForeColor { get { return color; } }
        public override bool AfficherLongueurLargeur { get { return true; } }
        public override bool AUnPlanDXF { get { return true; } }
        public override bool AUnPlanRVT { get { return true; } }
        /// <summary>
        /// A PDF is offered only below 6 frame levels and for nbPieds 0 or 1. This matches
        /// EcrireFichierPDF, which returns without output for nbPieds 2.
        /// </summary>
        public override bool AUnPlanPDF { get { return nbNiveauCadre < 6 && nbPieds < 2; } }

        // Donnees sur les poutre de TE si on a un clavetage
        public int LargeurTE;
        public int LongueurTE;
        /// <summary>
        /// Column and beam geometry for the coupled layout. Insertion_Entitees fills it for nbPieds
        /// 2 with tailleClavetage 1 or 2; TracerColonneTE and the two beam methods read it, and
        /// copier carries it over.
        /// </summary>
        public float XColonne;
        public float YColonne;
        public float longueurColonne;
        public float largeurColonne;
        public float hauteurColonne;
        public float decalagePoutre;

        /// <summary>
        /// brief Constructeur par defaut
        /// </summary>
        public om_Tourechaf()
            : base()
        {
            NomMateriel = "TOURECHAF";
        }

        /// <summary>
        /// brief Constructeur avec initialisation du contexte
        /// </summary>
        /// <param name="index">Index de la tour d'echafaudage dans la config</param>
        /// <param name="catalogue">Catalogue des pieces</param>
        /// <param name="uneCollection">Liste de pieces utilisées</param>
        public om_Tourechaf(int index,CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection)
        {
            NomMateriel = "TOURECHAF";
        }
        
        /// <summary>
        /// brief Initialisation du cartouche
        /// </summary>
        /// <param name="nomPlan">Nom de l'affaire du plan</param>
        /// <param name="date">Date</param>
        /// <param name="nomClient">Societe cliente</param>
        /// <param name="nomChantier">Nom du chantier</param>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            // Fills the tower-specific title-block fields after the base method. Each array below
            // is indexed straight from a field, so nbPieds and tailleClavetage must lie in 0 to 2
            // and TypeFourche in 0 to 3, or an IndexOutOfRangeException is raised.
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Tourechaf";

            string[] nom1 = new string[] { "4", "6", "8" };
            // Example: nbPieds 1 picks "6", giving the TourA text + "6" + the PiedsTE text + " (".
            // The next lines complete it with the coupling label and a closing bracket.
            ecrireDxf.cartouche.ch_nbpieds = maRM.GetString("TourA") + nom1[nbPieds].ToString() + maRM.GetString("PiedsTE") + " (";

            string[] nom = new string[] { maRM.GetString("Clavetage1"), maRM.GetString("Clavetage3"), maRM.GetString("Clavetage4") };
            ecrireDxf.cartouche.ch_nbpieds = ecrireDxf.cartouche.ch_nbpieds + nom[tailleClavetage].ToString() + ")";
            // Heights are printed with float.ToString, so the decimal separator follows the
            // current culture.
            ecrireDxf.cartouche.ch_hautmin = hauteurMini.ToString() + " m";
            ecrireDxf.cartouche.ch_hautmax = hauteurMaxi.ToString() + " m";
            
            string[] nomFourche = new string[] { maRM.GetString("Fourche1"), maRM.GetString("Fourche2"), maRM.GetString("Fourche3"), maRM.GetString("Fourche4") };
            ecrireDxf.cartouche.ch_fourche = nomFourche[TypeFourche].ToString();

            ecrireDxf.cartouche.ch_clavetage = Constante.message_plancher_montage;
            // The level count shown is nbNiveauCadre + 1, e.g. 3 for nbNiveauCadre 2, the same
            // count of frames that TracerFileCadre stacks on a side.
            ecrireDxf.cartouche.ch_nbniv = (nbNiveauCadre + 1).ToString();
        }

        /// <summary>
        /// brief Insere les entites dxf
        /// </summary>
        private void Insertion_Entitees()
        {
            // Draws the ground first, then branches on nbPieds. With 0, one tower is drawn at the
            // origin. With 1, a second tower of length Longueur2 is butted against the first at X
            // = LongueurStructure, and the shared face is braced with diagonals. With 2, two
            // towers of length Longueur2 are separated by the coupling span, with consoles, column
            // and beams. Nmbre accumulates pin counts for the 2-feet case only. Any other nbPieds
            // value draws only the ground.
            int Nmbre = 0;

            // Dessin du sol
            TracerSolTourechaf();

            // Versions sans les pied 0,2 ou 3 x la longueur
            if (nbPieds == 0)
            {
                InsererTour(0.0F, LargeurStructure, LongueurStructure);              

                return;
            }

            // 1 pied on rajoute le x de la seconde longueur
            if (nbPieds == 1)
            {
                // premiere tour
                InsererTour(0.0F, LargeurStructure, LongueurStructure);

                // Deuxieme tour
                InsererTour(LongueurStructure, LargeurStructure, Longueur2);

                // Traçage des moises diagonal en plus pour la jonction des 2 structures
                TracerMoiseDiagoTEDeuxPieds(LongueurStructure, LargeurStructure);

                return;
            }

            // 2 pieds , 2 structure
            if (nbPieds == 2)
            {
                #region Calculs des données pour les Poutres
                // Column and beam geometry per coupling size. TracerConsoleEtc and
                // TracerPoutreGaucheTE, called below, read these fields.
                if (tailleClavetage == 1)
                {
                    XColonne = 1.75f;
                    YColonne = 0.9f;
                    longueurColonne = 0.4f;
                    largeurColonne = 0.3f;
                    // The column rises 1.3 m above hauteurMini, and the beams are later placed
                    // 0.62 above its top. For example, hauteurMini 2.0 gives a 3.3 m column and
                    // beams at 3.92 m.
                    hauteurColonne = hauteurMini + 1.3f;
                    decalagePoutre = 0.15f;
                }
                else if (tailleClavetage == 2)
                {
                    XColonne = 1.84f;
                    YColonne = 0.9f;
                    longueurColonne = 0.82f;
                    largeurColonne = 0.3f;
                    hauteurColonne = hauteurMini + 1.3f;
                    decalagePoutre = 0.05f;
                }
                #endregion

                // The right tower is drawn first, starting after one tower length plus the
                // coupling gap; Longueur2 1.5 with tailleClavetage 2 starts it at X = 3.0. Both
                // towers use Longueur2 as their length, and LongueurStructure does not place
                // anything in this branch.
                InsererTour(Longueur2 + LongueurClavetage, LargeurStructure, Longueur2);
                // Draws consoles, coupling plates, the column and the right beam. It must come
                // after the column region above, because TracerColonneTE and TracerPoutreDroiteTE
                // read those fields.
                TracerConsoleEtc();

                // The left tower sits at the origin. With XT 0, TracerPiedsTourechaf and
                // TracerVerinDeTete also add its near-end feet and jacks.
                InsererTour(0.0F, LargeurStructure, Longueur2);

                // The left beam also reads decalagePoutre, YColonne, largeurColonne and
                // hauteurColonne set above.
                TracerPoutreGaucheTE();

                // recuperer les goupilles
                if (idGoupilles > 0)
                {
                    // When idGoupilles is positive, sums nombreAuto of the counters whose piece
                    // has one of the four listed references. The pin line is added only when
                    // idGoupilles is exactly 1, passing that sum.
                    foreach (CompteurPiece cp in mesCompteursPiece)
                    {
                        if (cp.piece.Reference == "250101-3" || cp.piece.Reference == "250102-1"
                            || cp.piece.Reference == "250103-9" || cp.piece.Reference == "253027-7")
                            Nmbre = Nmbre + cp.nombreAuto;
                    }
                }

                if (idGoupilles == 1)
                    addPieceCompteurs(Code_GoupilleS, "Goupille S", Nmbre, 0);
                
                return;
            }
        }

        /// <summary>
        /// brief Insere une TE
        /// </summary>
        private void InsererTour(float XT, float YT, float LG)
        {
            // Draws one tower whose near corner is at X = XT, with width YT along Y and length LG
            // along X. It adds floors, feet and ground ledgers, then one entry frame and four
            // frame files, then the head jacks.
            TracerPlancherTourechaf(XT, YT, LG);
            TracerPiedsTourechaf(XT,LG,YT);
            TracerMoiseSol(XT, YT, LG);
            
            // The three flags record which side received the entry frame, so TracerFileCadre
            // starts that side one level higher.
            bool entreeGauche = false, entreeDroite = false, cadreAvant = false;

            // Tracage des cadres d'entrees et force des options si nécessaire
            if ((LG > YT) || ((LG == YT) && (nbPieds == 0)))
            {
                // The entry frame goes on the front (Y = 0) when the tower is longer than wide, or
                // square with nbPieds 0. The block name carries the span in cm: LG 1.5 gives
                // TOEC-CE150.
                cadreAvant = true;
                ecrireDxf.AddEntity(new Insert("TOEC-CE" + (LG * 100).ToString(), XT, 0.0F, HauteurMaxVerinPied, 0));
            }
            else if (XT == 0.0F)
            {
                // Otherwise the entry goes on a short side. A tower at the origin gets it on the
                // left side, rotated 270 and anchored at Y = YT.
                ecrireDxf.AddEntity(new Insert("TOEC-CE" + (YT * 100).ToString(), XT, YT, HauteurMaxVerinPied, 270));
                entreeGauche = true;
            }
            else
            {
                // A tower placed further along X gets it on the right side, rotated 90 at X = XT +
                // LG.
                ecrireDxf.AddEntity(new Insert("TOEC-CE" + (YT * 100).ToString(), XT + LG, 0.0F, HauteurMaxVerinPied, 90));
                entreeDroite = true;
            }                   

            // Tracer des cadres suivant le type de décalage
            if ((nbPieds != 1) || ((nbPieds == 1) && (XT == 0.0F)))
            {
                // Left-side file. For nbPieds 1 only the first tower draws it, so the face shared
                // by the two adjoining towers gets no frames; TracerMoiseDiagoTEDeuxPieds braces
                // that face instead.
                TracerFileCadre(entreeGauche, XT, YT, YT, 270);
            }

            if ((nbPieds != 1) || ((nbPieds == 1) && (XT != 0.0F)))
            {
                // Right-side file. For nbPieds 1 only the second tower draws it, for the same
                // shared-face reason.
                TracerFileCadre(entreeDroite, XT + LG, 0.0F, YT, 90);
            }

            // The back file (Y = YT, angle 180, starting at the far end) and the front file (Y =
            // 0, angle 0) use frames sized by LG; the sides use YT.
            TracerFileCadre(false, XT + LG, YT, LG, 180);
            TracerFileCadre(cadreAvant, XT, 0.0F, LG, 0);      

            // Tracage du verrin Fourche
            if (TypeFourche == 0)
            {
                // Picks the head-jack block by fork type; the names match the composite blocks
                // built in ChargementCalquesBlocks. A TypeFourche outside 0 to 3 draws no head
                // jacks.
                TracerVerinDeTete("VerrinTete", XT, LG, YT);
            }
            else if (TypeFourche == 1)
            {
                TracerVerinDeTete("VerrinTete4Entrees", XT, LG, YT);
            }
            else if (TypeFourche == 2)
            {
                TracerVerinDeTete("Verrin2e", XT, LG, YT);
            }
            else if (TypeFourche == 3)
            {
                TracerVerinDeTete("Verrin3", XT, LG, YT);
            }
        }

        /// <summary>
        /// Trace les cadres d'entrees et inserts des blocks cadres
        /// </summary>
        /// <paramref name="CadreEntree">Si on a deja un cadre d'entree</paramref>
        /// <paramref name="X">Decalage en X pour l'endroit ou on trace le cadre</paramref>
        /// <paramref name="Y">Decalage en Y pour l'endroit ou on trace le cadre</paramref>
        /// <paramref name="LG">Longueur de la structure TE</paramref>
        /// <paramref name="angle">Angle de rotation de l'element</paramref>
        private void TracerFileCadre(bool CadreEntree, float X, float Y, float LG, int angle)
        {
            // Hauteur d'insertion des cadres
            float hauteur = HauteurMaxVerinPied;
            // Stacks one frame per level, one metre apart, starting at the foot-jack top (0.64).
            // With nbNiveauCadre 2, three frames go at 0.64, 1.64 and 2.64. If this side holds the
            // entry frame, which InsererTour already put at 0.64, only two go, at 1.64 and 2.64.
            int nbCadres = nbNiveauCadre + 1;

            // Si on a deja un cadre d'entree alors pour chaque cadre 1 nv plus haut ,1 cadre en moins
            if (CadreEntree == true)
            {
                hauteur += 1;
                nbCadres += -1;
            }

            for (int i = 0; i < nbCadres; i++)
            {
                // The frame block name is TOEC-C plus the span in cm, e.g. LG 1.0 gives TOEC-C100.
                // ChargementCalquesBlocks loads the 100 and 150 variants.
                ecrireDxf.AddEntity(new Insert("TOEC-C" + (LG * 100).ToString(), X, Y, hauteur, angle));
                hauteur++;
            }
        }
        
        /// <summary>
        /// Insertion des blocs de Pieds avec le decalage puis 
        /// la longueur ou largeur de la tour d'echafaudage
        /// </summary>
        private void TracerPiedsTourechaf(float decalage, float X, float Y)
        {
            // Si on a 2 pieds ,voir si on a du clavetage ou non pour positionner
            if (decalage == 0)
            {
                // Called as (XT, LG, YT), so X is the tower length and Y its width. A tower at the
                // origin gets feet at both ends. A shifted tower gets near-end feet only when
                // nbPieds is 2; with nbPieds 1 the second tower starts exactly at the first
                // tower's far feet.
                ecrireDxf.AddEntity(new Insert("VerrinPied", 0.0F, 0.0F, 0.0F));
                ecrireDxf.AddEntity(new Insert("VerrinPied", 0.0F, Y, 0.0F));
            }
            else if (nbPieds == 2)
            {
                ecrireDxf.AddEntity(new Insert("VerrinPied", decalage, 0.0F, 0.0F));
                ecrireDxf.AddEntity(new Insert("VerrinPied", decalage, Y, 0.0F));
            }

            // Insertion des 2 autres pieds suivant le X ou la longeur
            ecrireDxf.AddEntity(new Insert("VerrinPied", (float)(decalage + X), 0.0F, 0.0F));
            // The far-end pair at decalage + X is inserted in every case.
            ecrireDxf.AddEntity(new Insert("VerrinPied", (float)(decalage + X), Y, 0.0F));
        }

        /// <summary>
        /// brief Trace les moises du sol
        /// </summary>
        /// <paramref name="X">Position en X</paramref>
        /// <paramref name="Y">Position en Y</paramref>
        /// <paramref name="LG">Longueur de la structure</paramref>
        private void TracerMoiseSol(float X, float Y, float LG)
        {
            // Ground ledgers at the foot-jack height on both short sides and both long sides,
            // named LC plus the span in cm (e.g. LC150). The near short side is skipped for the
            // second tower of nbPieds 1, where the first tower's far ledger already lies.
            if ((X == 0.0F) || (nbPieds != 1))
            {
                ecrireDxf.AddEntity(new Insert("LC" + (Y * 100).ToString(), X, 0.0F, HauteurMaxVerinPied, 90.0F));
            }
            
            ecrireDxf.AddEntity(new Insert("LC" + (Y * 100).ToString(), X + LG, 0.0F, HauteurMaxVerinPied, 90.0F));
            ecrireDxf.AddEntity(new Insert("LC" + (LG * 100).ToString(), X, Y, HauteurMaxVerinPied, 0.0F));
            ecrireDxf.AddEntity(new Insert("LC" + (LG * 100).ToString(), X, 0.0F, HauteurMaxVerinPied, 0.0F));
        }

        /// <summary>
        /// Tracage des verins de tete
        /// </summary>
        /// <paramref name="typeVerin">Type de fourche</paramref>
        /// <paramref name="decalage">decalage en X de la tour</paramref>
        /// <paramref name="X">Longueur ou largeur de la structure</paramref>
        /// <paramref name="Y">Largeur de la structure</paramref>
        private void TracerVerinDeTete(string typeVerin, float decalage, float X, float Y)
        {
            // calcul de la hauteur de fourche
            float Hauteur = 1.640F + nbNiveauCadre;

            // Jacks sit at 1.64 + nbNiveauCadre, one metre above the start of the last frame level
            // (0.64 + nbNiveauCadre). They follow the same near/far rule as TracerPiedsTourechaf,
            // so each shared corner of nbPieds 1 gets one jack.
            if (decalage == 0)
            {
                ecrireDxf.AddEntity(new Insert(typeVerin, 0.0F, 0.0F, Hauteur));
                ecrireDxf.AddEntity(new Insert(typeVerin, 0.0F, Y, Hauteur));
            }
            else if(nbPieds == 2)
            {
                ecrireDxf.AddEntity(new Insert(typeVerin, decalage, 0.0F, Hauteur));
                ecrireDxf.AddEntity(new Insert(typeVerin, decalage, Y, Hauteur));
            }

            ecrireDxf.AddEntity(new Insert(typeVerin, decalage + X, 0.0F, Hauteur));
            ecrireDxf.AddEntity(new Insert(typeVerin, decalage + X, Y, Hauteur));
        }

        /// <summary>
        /// Tracage des moises diago des TE si 2 pieds (c'est legerement decale)
        /// </summary>
        /// <paramref name="X">Longueur de la tour d'echafaudage</paramref>
        /// <paramref name="Y">Largeur de la tour d'echafaudage</paramref>
        private void TracerMoiseDiagoTEDeuxPieds(float X, float Y)
        {
            // on positionne a la hauteur Max des verin
            float hauteur = HauteurMaxVerinPied;

            // on trace les moises diago ... 
            for (int niveau = 0; niveau <= nbNiveauCadre; niveau++)
            {
                // Runs nbNiveauCadre + 1 times from 0.64, adding one diagonal and one ledger per
                // level on the shared face at X. The diagonal name is d + width in cm + 100, with
                // or without an EE suffix by Constante.societe. Width 1.5 gives d150100 or
                // d150100EE, the variant ChargementCalquesBlocks loads for the same societe value.
                if (Constante.societe == "EE")
                {
                    ecrireDxf.AddEntity(new Insert("d" + (Y * 100).ToString() + "100", X, Y, hauteur, 270));
                }
                else
                {
                    ecrireDxf.AddEntity(new Insert("d" + (Y * 100).ToString() + "100EE", X, Y, hauteur, 270));
                }
                
                // The ledger runs along Y at the junction, one metre above the diagonal's base.
                ecrireDxf.AddEntity(new Insert("LC" + (Y * 100).ToString(), X, 0.0F, hauteur + 1, 90.0F));
                // + la hauteur d'1 niv
                hauteur++;
            }
        }
        
        /// <summary>
        /// Tracage des consoles et Des goupilles
        /// </summary>
        private void TracerConsoleEtc()
        {
            // Draws the coupling between the two towers for nbPieds 2. The far side comes first (Y
            // 1.5, pushed out by pente 0.38), then the near side mirrored to -pente, with the
            // column and right beam inserted between, then diagonals for tall towers. X offsets
            // are fixed 1.5 m steps plus longueurBetonee and do not read LargeurStructure or
            // Longueur2.
            float hauteurVerin = 1.640F, X = 0.0F, Y = 1.5f, pente = 0.38F;
            String pl, pan, pclamp, vis;

            // on positionne a la hauteur du verrin
            for (int niveau = 0; niveau < nbNiveauCadre; niveau++)
            {
                // Raises the level to the head-jack height, 1.64 + nbNiveauCadre, e.g. 4.64 for
                // nbNiveauCadre 3.
                hauteurVerin += 1F;                        
            }

            // Choix du type de clavetage a mettre
            // "", clavetage1m, clavetage1m50
            string[] listClavetage = new string[] { "", "LC100", "LC150" };
            // Every name table below is indexed by tailleClavetage, and index 0 yields an empty
            // block name.
            vis = listClavetage[tailleClavetage].ToString();

            // Choix des plateaux
            if (Constante.societe == "EE")
            {
                // Plate and tube names depend on Constante.societe. Each set matches the files
                // copied for the same societe value and coupling size in ChargementCalquesBlocks.
                string[] listpl = new string[] { "", "pl100", "pl150" };
                pl = listpl[tailleClavetage].ToString();

                List<string> listpan = new List<string>() { "", "pan10030", "pan15030" };
                pan = listpan[tailleClavetage].ToString();

                string[] listpclamp = new string[] { "", "pan10020", "pan15020" };
                pclamp = listpclamp[tailleClavetage].ToString();
            }
            else
            {
                string[] listpl = new string[] { "", "pla100", "pla150" };
                pl = listpl[tailleClavetage].ToString();

                List<string> listpan = new List<string>() { "", "p030100", "p030150" };
                pan = listpan[tailleClavetage].ToString();

                string[] listpclamp = new string[] { "", "p025100", "p025150" };
                pclamp = listpclamp[tailleClavetage].ToString();
            }

            // longueur du clavetage
            float longueurBetonee = LongueurClavetage;

            // les consoles supportant les coupleurs
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X, Y, hauteurVerin, 90));
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X + 1.5f, Y, hauteurVerin, 90));
            ecrireDxf.AddEntity(new Insert("25m100", X + 1.5f, Y + pente, hauteurVerin + 0.25f));
            ecrireDxf.AddEntity(new Insert("25m100", X, Y + pente, hauteurVerin + 0.25f));

            // les goupilles
            ecrireDxf.AddEntity(new Insert("LC150", X, Y + pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert("LC150", X, Y + pente, hauteurVerin + 1));
            if (Constante.societe == "EE")
            {
                ecrireDxf.AddEntity(new Insert("pl150", X + 1.5f, Y + pente, hauteurVerin, 180));
                ecrireDxf.AddEntity(new Insert("pan15030", X, Y, hauteurVerin));
            }
            else
            {
                ecrireDxf.AddEntity(new Insert("pla150", X + 1.5f, Y + pente, hauteurVerin, 180));
                ecrireDxf.AddEntity(new Insert("p030150", X, Y, hauteurVerin));
            }
            ecrireDxf.AddEntity(new Insert("LC35", X, Y + pente, hauteurVerin + 0.5f, 270));
            ecrireDxf.AddEntity(new Insert("LC70", X, Y + pente, hauteurVerin + 1, 270));
            
            // les plaques de clavetage
            ecrireDxf.AddEntity(new Insert(pl, X + 1.5f + longueurBetonee, Y + pente, hauteurVerin, 180));

            // le double de tube croise
            ecrireDxf.AddEntity(new Insert(pan, X + 1.5f, Y, hauteurVerin));
            // The two crossed-tube blocks mirror each other. One sits at the first tower's end (X
            // 1.5); the other is rotated 180 at the far end of the coupling span.
            ecrireDxf.AddEntity(new Insert(pan, X + 1.5f + longueurBetonee, Y, hauteurVerin, 180));

            // les plaques de clavetage simple
            ecrireDxf.AddEntity(new Insert(pclamp, X + 1.5f + longueurBetonee, Y - 0.3f, hauteurVerin, 180));
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, Y, hauteurVerin));
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, Y + pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, Y + pente, hauteurVerin + 1));
            
            // ajout du decalage de la 1ere tour pour le 2eme clavetage
            X = X + 1.5f + longueurBetonee;
            // X now marks the start of the second tower's side of the coupling (1.5 + span). The
            // height is recomputed to the same 1.64 + nbNiveauCadre.
            hauteurVerin = 1.64f;

            for (int niveau = 0; niveau < nbNiveauCadre; niveau++)
            {
                hauteurVerin += 1F;
            }

            if (Constante.societe == "EE")
            {
                ecrireDxf.AddEntity(new Insert("pl150", X + 1.5f, Y + pente, hauteurVerin, 180));
                ecrireDxf.AddEntity(new Insert("pan15030", X, Y, hauteurVerin));
            }
            else
            {
                ecrireDxf.AddEntity(new Insert("pla150", X + 1.5f, Y + pente, hauteurVerin, 180));
                ecrireDxf.AddEntity(new Insert("p030150", X, Y, hauteurVerin));
            }
                        
            // les consoles supportant les coupleurs
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X, Y, hauteurVerin, 90));
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X + 1.5f, Y, hauteurVerin, 90));
            ecrireDxf.AddEntity(new Insert("25m100", X, Y + pente, hauteurVerin + 0.25f));
            ecrireDxf.AddEntity(new Insert("25m100", X + 1.5f, Y + pente, hauteurVerin + 0.25f));

            // les goupilles
            ecrireDxf.AddEntity(new Insert("LC150", X, Y + pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert("LC150", X, Y + pente, hauteurVerin + 1));
            ecrireDxf.AddEntity(new Insert("LC35", X + 1.5f, Y + pente, hauteurVerin + 0.5f, 270));
            ecrireDxf.AddEntity(new Insert("LC70", X + 1.5f, Y + pente, hauteurVerin + 1, 270));


            // ---------------------SUITE DE L'AUTRE COTE-----------------------

            // les plaques de clavetage
            if (Constante.societe == "EE")
            {
                // Starts the near side (Y = 0). Items mirror the far side at -pente, with consoles
                // rotated 270 instead of 90.
                ecrireDxf.AddEntity(new Insert("pl150", X, -pente, hauteurVerin));
            }
            else
            {
                ecrireDxf.AddEntity(new Insert("pla150", X, -pente, hauteurVerin));
            }

            // X returns to 0 for the first tower's near side.
            X = 0.0F;
            
            // The column and right beam are inserted here, midway through the near side, and rely
            // on the fields set in Insertion_Entitees.
            TracerColonneTE();

            TracerPoutreDroiteTE();
            
            // les consoles supportant les coupleurs
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X, 0.0F, hauteurVerin, 270));
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X + 1.5f, 0.0F, hauteurVerin, 270));
            ecrireDxf.AddEntity(new Insert("25m100", X + 1.5f, -pente, hauteurVerin + 0.25f));
            ecrireDxf.AddEntity(new Insert("25m100", X, -pente, hauteurVerin + 0.25f)); 
            // les goupilles
            ecrireDxf.AddEntity(new Insert("LC150", X, -pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert("LC150", X, -pente, hauteurVerin + 1));
                        
            // LES CLAVETAGES
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, 0.0F, hauteurVerin));
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, -pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert(vis, X + 1.5f, -pente, hauteurVerin + 1));
            ecrireDxf.AddEntity(new Insert("LC35", X, -pente, hauteurVerin + 0.5f, 90));
            ecrireDxf.AddEntity(new Insert("LC70", X, -pente, hauteurVerin + 1, 90));
            
            ecrireDxf.AddEntity(new Insert(pan, X + 1.5f + longueurBetonee, 0.0F, hauteurVerin, 180));
            ecrireDxf.AddEntity(new Insert(pan, X + 1.5f, 0.0F, hauteurVerin));
            ecrireDxf.AddEntity(new Insert(pclamp, X + 1.5f, 0.3f, hauteurVerin));
                        
            // les plaques de clavetage
            if (Constante.societe == "EE")
            {
                ecrireDxf.AddEntity(new Insert("pl150", X, -pente, hauteurVerin));
                ecrireDxf.AddEntity(new Insert("pan15030", X + 1.5f, 0.0F, hauteurVerin, 180));
            }
            else
            {
                ecrireDxf.AddEntity(new Insert("pla150", X, -pente, hauteurVerin));
                ecrireDxf.AddEntity(new Insert("p030150", X + 1.5f, 0.0F, hauteurVerin, 180));
            }
            ecrireDxf.AddEntity(new Insert(pl, X + 1.5f, -pente, hauteurVerin));

            // Shifts to the second tower again, by the same 1.5 + span step used on the far side.
            X = X + 1.5f + longueurBetonee;

            // les consoles supportant les coupleurs
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X, 0.0F, hauteurVerin, 270));
            ecrireDxf.AddEntity(new Insert("TOEC-co38p", X + 1.5f, 0.0F, hauteurVerin, 270));
            ecrireDxf.AddEntity(new Insert("25m100", X, -pente, hauteurVerin + 0.25f));
            ecrireDxf.AddEntity(new Insert("25m100", X + 1.5f, -pente, hauteurVerin + 0.25f));
            ecrireDxf.AddEntity(new Insert("LC150", X, -pente, hauteurVerin + 0.5f));
            ecrireDxf.AddEntity(new Insert("LC150", X, -pente, hauteurVerin + 1));
            ecrireDxf.AddEntity(new Insert("LC35", X + 1.5f, -pente, hauteurVerin + 0.5f, 90));
            ecrireDxf.AddEntity(new Insert("LC70", X + 1.5f, -pente, hauteurVerin + 1, 90));

            // les plaques de clavetage
            if (Constante.societe == "EE")
            {
                ecrireDxf.AddEntity(new Insert("pan15030", X + 1.5f, 0.0F, hauteurVerin, 180));
            }
            else
            {
                ecrireDxf.AddEntity(new Insert("p030150", X + 1.5f, 0.0F, hauteurVerin, 180));
            }            


            // LES DIAGONALES
            if (nbNiveauCadre > 3)
            {
                // Diagonal tube sets are added only above 3 frame levels, every 4 m downward from
                // 3 m below the jack height. nbNiveauCadre 5 gives jack height 6.64 and one set at
                // 3.64; nbNiveauCadre 8 gives 9.64 and sets at 6.64 and 2.64.
                for (float An = hauteurVerin - 3.0f; An > 0.0f; An = An - 4.0f)
                {
                    TracerDiagonaleTubeClavetage(An);
                }
            }            
        }
        
        /// <summary>
        /// brief Trace les planchers de la tour
        /// </summary>
        /// <param name="Xtourechaf">decalage en X </param>
        /// <param name="Ytourechaf">Largeur de la structure</param>
        /// <param name="pLongueur2">Longueur de la structure</param>
        private void TracerPlancherTourechaf(float Xtourechaf, float Ytourechaf, float pLongueur2)
        {
            // calcul du nb de niv avec plancher
            double nbNivPlanchers = 0;
            
            // Definir le nb de niv avec plancher + la hauteur du plancher
            float hauteur = HauteurMaxVerinPied + nbNiveauCadre;

            // Decks go every second level from the top downward. The first sits at 0.64 +
            // nbNiveauCadre, one metre higher for nbPieds 2, and each pass lowers by 2.
            if (nbPieds == 2)
            {
                hauteur += 1;
                // Rounded count of decked levels; for integer nbNiveauCadre the quotient ends in
                // .25 or .75, so no midpoint rounding arises. For nbPieds 2 with nbNiveauCadre 3,
                // (3 + 1.5) / 2 = 2.25 gives 2 decks, at 4.64 and 2.64.
                nbNivPlanchers = Math.Round(((float)nbNiveauCadre + 1.5) / 2);
            }
            else
            {
                // Example: nbNiveauCadre 3 gives (3 + 0.5) / 2 = 1.75, rounded to 2 decks at 3.64
                // and 1.64. nbNiveauCadre 0 gives 0.25, rounded to 0, so no deck.
                nbNivPlanchers = Math.Round(((float)nbNiveauCadre + 0.5) / 2);
            }

            // Tracer des planchers, un niveau sur deux
            if (nbNivPlanchers > 0)
            {
                // Each pass places two deck elements chosen by tower shape: square, 1 m wide, or
                // other. The block names select the 100 or 150 deck.
                for (int cpt = 0; cpt < nbNivPlanchers; cpt++)
                {
                    // Dans l'ordre 1er y-x, 2eme y -x, 3eme x-y, 4eme x-y
                    if ((Ytourechaf == pLongueur2))
                    {
                        // Square towers in the 2-feet layout, or square towers 1.5 m wide, get two
                        // 150 trap decks facing each other across X.
                        if (nbPieds == 2)
                        {
                            // code de trappe plus grande dans le cas de plus de 2 pieds
                            ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf, Ytourechaf, hauteur, 270));
                            ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                        }
                        else if (Ytourechaf == 1.5)
                        {
                            ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf, Ytourechaf, hauteur, 270));
                            ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                        }
                        else
                        {
                            // Other square towers get one 100 trap deck plus a pan10020 block.
                            ecrireDxf.AddEntity(new Insert("TOEC-PT100070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                            ecrireDxf.AddEntity(new Insert("pan10020", Xtourechaf, Ytourechaf, hauteur, 270));
                        }
                    }
                    else if (Ytourechaf == 1f)
                    {
                        // Non-square towers 1 m wide get two 100 trap decks.
                        ecrireDxf.AddEntity(new Insert("TOEC-PT100070", Xtourechaf, Ytourechaf, hauteur, 270));
                        ecrireDxf.AddEntity(new Insert("TOEC-PT100070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                    }
                    else
                    {
                        if (pLongueur2 == 1f)
                        {
                            // A 1 m long, non-square tower takes two 100 decks laid along X only
                            // in two cases: as the single tower of nbPieds 0, or as a tower
                            // starting at X 1.5 with nbPieds 1. Otherwise it gets one 150 deck
                            // plus pan15020.
                            if ((Xtourechaf == 0.0F && nbPieds == 0) || (Xtourechaf == 1.5 && nbPieds == 1))
                            {
                                ecrireDxf.AddEntity(new Insert("TOEC-PT100070", Xtourechaf, 0.0F, hauteur));
                                ecrireDxf.AddEntity(new Insert("TOEC-PT100070", Xtourechaf + pLongueur2, Ytourechaf, hauteur, 180));
                            }
                            else
                            {
                                ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                                ecrireDxf.AddEntity(new Insert("pan15020", Xtourechaf, Ytourechaf, hauteur, 270));
                            }
                        }
                        else
                        {
                            ecrireDxf.AddEntity(new Insert("TOEC-PT150070", Xtourechaf + pLongueur2, 0.0F, hauteur, 90));
                            ecrireDxf.AddEntity(new Insert("pan15020", Xtourechaf, Ytourechaf, hauteur, 270));
                        }
                    }

                    // Next deck, two levels lower.
                    hauteur -= 2;
                }
            }
        }
        
        /// <summary>
        /// brief Trace les 2 tubes croisees d'un verrin double TE
        /// </summary>
        /// <param name="ZT">Hauteur a laquelle on doit placer les elements</param>
        private void TracerDiagonaleTubeClavetage(float ZT)
        {
            // Partie PAS ARTICULEE

            // pour les vis de verrins
            float X = 1.5f, Y = 0.0F, epaisseurSol = 0.0F, decalageTubeDroite = 0.0F, decalageTubeGauche = 0.0F;
            // Inserts, at base height ZT, the bolts, two diagonals, the crossed tubes and the
            // limiting tubes bracing the coupling span. Names and offsets depend on
            // tailleClavetage 1 or 2, and other values leave the size names empty. X is fixed at
            // 1.5, and the limiting tubes sit at its negative minus offsets.
            String nomVis = "", nomDiagonale = "", nomVisTube = "", nomTube = "", nomTubeDiagonaleDroite = "";

            if (tailleClavetage == 1)
            {
                nomVis = "LC100";
                if (Constante.societe == "EE")
                {
                    nomDiagonale = "d100200";
                }
                else
                {
                    nomDiagonale = "d100200EE";
                }
                nomVisTube = "t075";
                // The 1 m span uses ConstEpaisseurSol as its X offset; the 1.5 m span uses a fixed
                // 0.3.
                epaisseurSol = ConstEpaisseurSol;
                decalageTubeDroite = 0.5f;
                decalageTubeGauche = 0.075f;
            }
            else if (tailleClavetage == 2)
            {
                nomVis = "LC150";
                if (Constante.societe == "EE")
                {
                    nomDiagonale = "d150200";
                }
                else
                {
                    nomDiagonale = "d150200EE";
                }
                nomVisTube = "t125";
                epaisseurSol = 0.3f;
                decalageTubeDroite = 0.9f;
                decalageTubeGauche = 0.125f;
            }
            // Choix des tubes suivant la societe
            if (Constante.societe == "EE")
            {
                nomTube = "t180";
                nomTubeDiagonaleDroite = "TORT4049";
            }
            else
            {
                nomTube = "t175";
                nomTubeDiagonaleDroite = "tcoldroit4949";

                // The non-EE branch also registers tcoldroit4949 with the DXF part counters on
                // every call, passing 0, 0.
                addPieceDXFCompteurs("018510-8", "tcoldroit4949", 0, 0);
            }

            // Vis pour prise de verrou
            ecrireDxf.AddEntity(new Insert(nomVis, X, Y, ZT));
            ecrireDxf.AddEntity(new Insert(nomVis, X, Y, ZT + 2));
            // Bolts go on both faces (Y 0 and 1.5), at ZT and two metres higher.
            ecrireDxf.AddEntity(new Insert(nomVis, X, 1.5F, ZT));
            ecrireDxf.AddEntity(new Insert(nomVis, X, 1.5F, ZT + 2));

            // les diagonales
            ecrireDxf.AddEntity(new Insert(nomDiagonale, X, Y, ZT));

            // pour le deuxiemes tubes
            ecrireDxf.AddEntity(new Insert(nomDiagonale, X, 1.5F, ZT, 42, -1));

            // Tube-end blocks sit at ZT + 2 + 2 × 0.04 + 0.01 = ZT + 2.09, just above the tubes at
            // ZT + 2.04. The values 0.56 and 0.94 are the two inner Y positions the limiting tubes
            // below reuse.
            ecrireDxf.AddEntity(new Insert(nomVisTube, X + decalageTubeGauche, 0.56f, ZT + 2f + decalageRaccordTourechaf + decalageRaccordTourechaf + 0.01f));
            ecrireDxf.AddEntity(new Insert(nomVisTube, X + decalageTubeGauche, 0.94f, ZT + 2f + decalageRaccordTourechaf + decalageRaccordTourechaf + 0.01f));

            // les tubes ..
            ecrireDxf.AddEntity(new Insert(nomTube, X + epaisseurSol, -0.15f, ZT + 2f + decalageRaccordTourechaf, 90));
            ecrireDxf.AddEntity(new Insert(nomTube, X + epaisseurSol + decalageTubeDroite, -0.15f, ZT + 2f + decalageRaccordTourechaf, 90));

            // Les tubes limiteurs de Tour Echafaudage ..
            // Tube Droit allant a gauche
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol, ZT + 2f + decalageRaccordTourechaf, Y,
                210, 0, 220, 1, 230, 0, 0));
            // The limiting-tube inserts use an overload with extra arguments 210, 0, 220, 1, 230,
            // 0 and a final angle, with the height expression passed second. The final angle is 0
            // at Y 0 and 1.5, and 180 at the inner positions 0.56 and 0.94.
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol, ZT + 2f + decalageRaccordTourechaf, 1.5f,
                210, 0, 220, 1, 230, 0, 0));
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol, ZT + 2f + decalageRaccordTourechaf, 0.56f,
                210, 0, 220, 1, 230, 0, 180));
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol, ZT + 2f + decalageRaccordTourechaf, 0.94f,
                210, 0, 220, 1, 230, 0, 180));

            // Partie ARTICULEE
            // Tube Croise allant a droite
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol - decalageTubeDroite,
                ZT + 2f + decalageRaccordTourechaf, Y,
                210, 0, 220, 1, 230, 0, 0));
            // The articulated part repeats the same four positions, shifted by decalageTubeDroite
            // (0.5 or 0.9) further along negative X.
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol - decalageTubeDroite,
                ZT + 2f + decalageRaccordTourechaf, 1.5f,
                210, 0, 220, 1, 230, 0, 0));
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol - decalageTubeDroite,
                ZT + 2f + decalageRaccordTourechaf, 0.56f,
                210, 0, 220, 1, 230, 0, 180));
            ecrireDxf.AddEntity(new Insert(nomTubeDiagonaleDroite, -X - epaisseurSol - decalageTubeDroite,
                ZT + 2f + decalageRaccordTourechaf, 0.94f,
                210, 0, 220, 1, 230, 0, 180));
        }
        
        /// <summary>
        /// Ground block for the whole layout. It starts at X -0.75, and its length adds 1.5 to both
        /// tower lengths plus the span; LongueurStructure 1.5, Longueur2 1.5 and a 1.0 span give
        /// 5.5 m. Its width is twice LargeurStructure and its thickness is ConstEpaisseurSol.
        /// </summary>
        private void TracerSolTourechaf()
        {
            float X = -0.75f;
            float Y = LargeurStructure + LargeurStructure / 2;
            float longueur = LongueurStructure + Longueur2 + LongueurClavetage + 1.5f;
            float largeur = LargeurStructure * 2;
            ecrireDxf.AddEntity(new Insert("BlockSol", X, Y, 0F, longueur, largeur, ConstEpaisseurSol));
        }

        /// <summary>
        /// Inserts BlockMur and BlockMurEO with the same position and size, taken from the column
        /// fields set in Insertion_Entitees.
        /// </summary>
        private void TracerColonneTE()
        {
            ecrireDxf.AddEntity(new Insert("BlockMur", XColonne, YColonne, 0F, longueurColonne, largeurColonne, hauteurColonne));
            ecrireDxf.AddEntity(new Insert("BlockMurEO", XColonne, YColonne, 0F, longueurColonne, largeurColonne, hauteurColonne));
        }

        /// <summary>
        /// The left beam is 2.94 m long and starts 1 m plus decalagePoutre before X 0, e.g. at X
        /// -1.15 for tailleClavetage 1. It sits 0.62 above the column top, with a depth of
        /// largeurColonne + 0.32.
        /// </summary>
        private void TracerPoutreGaucheTE()
        {
            ecrireDxf.AddEntity(new Insert("BlockSol", -1f - decalagePoutre, YColonne,
                hauteurColonne + 0.62f, 2.94f, largeurColonne, largeurColonne + 0.32f));
        }

        /// <summary>
        /// The right beam starts 0.05 short of the column's far edge. tailleClavetage 1 gives 1.75
        /// + 0.4 - 0.05 = 2.10; tailleClavetage 2 gives 1.84 + 0.82 - 0.05 = 2.61.
        /// </summary>
        private void TracerPoutreDroiteTE()
        {
            ecrireDxf.AddEntity(new Insert("BlockSol", XColonne + longueurColonne - 0.05f, YColonne,
                hauteurColonne + 0.62f, 2.94f, largeurColonne, largeurColonne + 0.32f));
        }

        /// <summary>
        /// Order matters here. Blocks are loaded and assembled before entities reference them, and
        /// portrait is set before Vues, which passes it to the dimension methods.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            // Init de  ecrireDxf.documentDxf Dimensions
            base.CreerDocumentDxf();

            // Blocks et calques
            ChargementCalquesBlocks();

            // Inserer entités
            Insertion_Entitees();

            // Vues
            ecrireDxf.portrait = true;
            Cartouches();
            Vues();

            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// brief Spécifie les dimensions du plan
        /// </summary>
        protected override void initDimensionPlan()
        {
            // calcul des dimensions
            float tourHauteur = hauteurMaxi;
            // Plan extents: the length adds both tower lengths and the coupling span, and the
            // height is hauteurMaxi.
            float tourLargeur = LargeurStructure;
            
            // si clavetage
            if (tailleClavetage > 0)
            {
                // A coupling adds 0.76 to the width, twice the 0.38 pente offset at which
                // TracerConsoleEtc places items outside each face.
                tourLargeur = tourLargeur + 0.76f;
            }

            dxfLongueur = LongueurStructure + Longueur2 + LongueurClavetage;
            dxfLargeur = tourLargeur;

            dxfHauteur = tourHauteur;
        }

        /// <summary>
        /// Copies the block definitions the drawing methods reference and assembles five composite
        /// blocks: four head jacks and the foot jack. Each composite is added to the document
        /// blocks and described in blocksImb as a parent at level 0 with its parts at level 1.
        /// Coupling blocks load only for nbPieds 2, and the diagonal tube sets only above 3 levels,
        /// the same conditions under which they are inserted.
        /// </summary>
        private void ChargementCalquesBlocks()
        {
            // *0F,0,0,0,0/Gris/TOEC-VT-maneton
            ecrireDxf.CopierFichier("tevtpManeton", false);

            // *352300,352301,352302,352303,352304/Jaune/TOEC-VT-vis
            ecrireDxf.CopierFichier("tevtpvis", false);

            // Copie du block de fourche 4 
            ecrireDxf.CopierFichier("TE-f4e", false);

            // copie des blocks de pieds
            ecrireDxf.CopierFichier("LC150", false);
            ecrireDxf.CopierFichier("LC100", false);

            ecrireDxf.CopierFichier("TOEC-VT-vis", false);
            ecrireDxf.CopierFichier("TOEC-VT2E-vis", false);
            ecrireDxf.CopierFichier("TOEC-VT3-vis", false);

            ecrireDxf.CopierFichier("TOEC-VT-maneton", false);

            // Block Verrin 4 Entrees
            Block VT4Entrees = new Block("VerrinTete4Entrees");
            // Parts are placed relative to the jack origin: TE-f4e and tevtpvis at 0.795,
            // tevtpManeton at 0.150.
            VT4Entrees.AddEntity(new Insert("TE-f4e", 0.0F, 0.0F, 0.795F));
            VT4Entrees.AddEntity(new Insert("tevtpvis", 0.0F, 0.0F, 0.795F, 43,-1));
            VT4Entrees.AddEntity(new Insert("tevtpManeton", 0.0F, 0.0F, 0.150F, 43,-1));
            ecrireDxf.documentDxf.blocks.addBlock(VT4Entrees);

            // blocks imbriques                
            Liste_Imbrik imbrik2 = new Liste_Imbrik("VerrinTete4Entrees", 0);
            // The nesting entry lists the same child blocks as the block just built.
            imbrik2.Add(new Liste_Imbrik("tevtpManeton", 1));
            imbrik2.Add(new Liste_Imbrik("tevtpvis", 1));
            imbrik2.Add(new Liste_Imbrik("TE-f4e", 1));
            ecrireDxf.blocksImb.Add(imbrik2);

            // Block Verrin Tete
            Block VerrinTête = new Block("VerrinTete");
            // Standard head jack: the bolt block goes 0.08 below the origin and TOEC-VT-maneton at
            // the origin. Verrin2e and Verrin3 below repeat this pattern with their own bolt
            // blocks.
            VerrinTête.AddEntity(new Insert("TOEC-VT-vis", 0.0F, 0.0F, -0.08F));
            VerrinTête.AddEntity(new Insert("TOEC-VT-maneton", 0.0F, 0.0F, 0.0F));
            ecrireDxf.documentDxf.blocks.addBlock(VerrinTête);

            // blocks imbriques
            Liste_Imbrik imbrik3 = new Liste_Imbrik("VerrinTete", 0);
            imbrik3.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
            imbrik3.Add(new Liste_Imbrik("TOEC-VT-vis", 1));
            ecrireDxf.blocksImb.Add(imbrik3);

            // Block Verrin Tete avec cadre de 2 entrees
            Block Verrin2e = new Block("Verrin2e");
            Verrin2e.AddEntity(new Insert("TOEC-VT2E-vis", 0.0F, 0.0F, -0.08F));
            Verrin2e.AddEntity(new Insert("TOEC-VT-maneton", 0.0F, 0.0F, 0.0F));
            ecrireDxf.documentDxf.blocks.addBlock(Verrin2e);

            // blocks imbriques
            Liste_Imbrik imbrik5 = new Liste_Imbrik("Verrin2e", 0);
            imbrik5.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
            imbrik5.Add(new Liste_Imbrik("TOEC-VT2E-vis", 1));
            ecrireDxf.blocksImb.Add(imbrik5);

            // Block Verrin Tete avec cadre de 3 entrees
            Block Verrin3 = new Block("Verrin3");
            Verrin3.AddEntity(new Insert("TOEC-VT3-vis", 0.0F, 0.0F, -0.08F));
            Verrin3.AddEntity(new Insert("TOEC-VT-maneton", 0.0F, 0.0F, 0.0F));
            ecrireDxf.documentDxf.blocks.addBlock(Verrin3);

            // blocks imbriques
            Liste_Imbrik imbrik4 = new Liste_Imbrik("Verrin3", 0);
            imbrik4.Add(new Liste_Imbrik("TOEC-VT-maneton", 1));
            imbrik4.Add(new Liste_Imbrik("TOEC-VT3-vis", 1));
            ecrireDxf.blocksImb.Add(imbrik4);


            ecrireDxf.CopierFichier("TOEC-VP-vis", false);
            ecrireDxf.CopierFichier("TOEC-VP-etrier", false);

            // *8D00,0,0,0,0/252-262,265-373,392-404,406-501/TOEC-VP-vis
            // *0F,0,0,0,0/Gris/TOEC-VP-etrier
            Block VerrinPied = new Block("VerrinPied");
            VerrinPied.AddEntity(new Insert("TOEC-VP-vis", 0.0F, 0.0F, 0.0F));
            // In the foot jack, TOEC-VP-etrier sits at HauteurMaxVerinPied (0.64), the same height
            // at which frames and ground ledgers start.
            VerrinPied.AddEntity(new Insert("TOEC-VP-etrier", 0.0F, 0.0F, HauteurMaxVerinPied));
            ecrireDxf.documentDxf.blocks.addBlock(VerrinPied);

            // blocks imbriques
            Liste_Imbrik imbrik6 = new Liste_Imbrik("VerrinPied", 0);
            imbrik6.Add(new Liste_Imbrik("TOEC-VP-vis", 1));
            imbrik6.Add(new Liste_Imbrik("TOEC-VP-etrier", 1));
            ecrireDxf.blocksImb.Add(imbrik6);
                            
            // Doubles Tubes plaqués 
            if (Constante.societe == "EE")
            {
                // Plated double-tube blocks depend on Constante.societe. pan10020 and pan15020 are
                // copied in both branches, since TracerPlancherTourechaf inserts them by those
                // names.
                ecrireDxf.CopierFichier("pan15020", false);
                ecrireDxf.CopierFichier("pan10020", false);
            }
            else
            {
                ecrireDxf.CopierFichier("p025150", false);
                ecrireDxf.CopierFichier("p025100", false);
                ecrireDxf.CopierFichier("pan10020", false);
                ecrireDxf.CopierFichier("pan15020", false);
            }            

            // Frame and entry-frame blocks are loaded for the 100 and 150 cm spans, matching the
            // names built from LG or YT times 100.
            ecrireDxf.CopierFichier("TOEC-C150", false);
            ecrireDxf.CopierFichier("TOEC-CE150", false);
            ecrireDxf.CopierFichier("TOEC-C100", false);
            ecrireDxf.CopierFichier("TOEC-CE100", false);

            // Blocs de plancher de TE
            ecrireDxf.CopierFichier("TOEC-PT100070", false);
            ecrireDxf.CopierFichier("TOEC-PT150070", false);

            // degagement de clavetage
            ecrireDxf.CopierFichier("LC150", false);

            // Diagonales
            if (Constante.societe == "EE")
            {
                ecrireDxf.CopierFichier("d150100", false);
                ecrireDxf.CopierFichier("d100100", false);
            }
            else
            {
                ecrireDxf.CopierFichier("d150100EE", false);
                ecrireDxf.CopierFichier("d100100EE", false);
            }
            
            ecrireDxf.CopierFichier("TOEC-VT-vis", false);

            ecrireDxf.CopierFichier("TE-vtp-f4e", true);

            // Fichiers pour traiter les montants sur sol et mur
            ecrireDxf.LireFichierSolMur();  

            // si on a 2 pieds on trace les console, etc ..
            if (nbPieds == 2)
            {                    
                // Blocks used by TracerConsoleEtc are copied only for the 2-feet layout.
                ecrireDxf.CopierFichier("TOEC-co38p", false);
                ecrireDxf.CopierFichier("25m100", false);
                ecrireDxf.CopierFichier("LC150", false);
                ecrireDxf.CopierFichier("LC35", false);
                ecrireDxf.CopierFichier("LC70", false);

                if (Constante.societe == "EE")
                {
                    ecrireDxf.CopierFichier("pan15030", false);
                    ecrireDxf.CopierFichier("pl150", false);
                }
                else
                {
                    ecrireDxf.CopierFichier("p030150", false);
                    ecrireDxf.CopierFichier("pla150", false);
                }

                // Size-specific plates and tubes; each tailleClavetage branch mirrors the name
                // tables in TracerConsoleEtc and TracerDiagonaleTubeClavetage.
                if (tailleClavetage == 1)
                {
                    ecrireDxf.CopierFichier("LC100", false);

                    // widetubecroise LNG 1.0 => Bande(30mm) + double tube plaqués(50mm)
                    if(Constante.societe == "EE")
                    {
                        ecrireDxf.CopierFichier("pan10030", false);
                        ecrireDxf.CopierFichier("pl100", false);
                    }
                    else
                    {
                        ecrireDxf.CopierFichier("p030100", false);
                        ecrireDxf.CopierFichier("pla100", false);
                    }                    

                    // segment LNg 180 
                    if (nbNiveauCadre > 3)
                    {
                        // Diagonal tube blocks load under the same nbNiveauCadre > 3 condition
                        // that gates their insertion.
                        if (Constante.societe == "EE")
                        {
                            ecrireDxf.CopierFichier("TORT4049", false);
                            ecrireDxf.CopierFichier("d100200", false);
                            ecrireDxf.CopierFichier("t180", false);
                        }
                        else
                        {
                            ecrireDxf.CopierFichier("tcoldroit4949", false);
                            ecrireDxf.CopierFichier("d100200EE", false);
                            ecrireDxf.CopierFichier("t175", false);
                        }

                        ecrireDxf.CopierFichier("t075", false);
                    }
                }
                else
                    if (tailleClavetage == 2)
                    {
                        // widetubecroise LNG 1.5 => Bande(30mm) + double tube plaqués(50mm)
                        if (Constante.societe == "EE")
                        {
                            ecrireDxf.CopierFichier("pan15030", false);
                            ecrireDxf.CopierFichier("pan15020", false);
                        }
                        else
                        {
                            ecrireDxf.CopierFichier("p030150", false);
                            ecrireDxf.CopierFichier("p025150", false);
                        }            
            
                        // segment LNg 180 
                        if (nbNiveauCadre > 3)
                        {
                            if (Constante.societe == "EE")
                            {
                                ecrireDxf.CopierFichier("TORT4049", false);
                                ecrireDxf.CopierFichier("d150200", false);
                                ecrireDxf.CopierFichier("t180", false);
                            }
                            else
                            {
                                ecrireDxf.CopierFichier("tcoldroit4949", false);
                                ecrireDxf.CopierFichier("d150200EE", false);
                                ecrireDxf.CopierFichier("t175", false);
                            }
                            
                            ecrireDxf.CopierFichier("t125", false);
                        }
                    }
            }
        }
        
        /// <summary>
        /// Lays out three viewports on an 18 × 20.2 area with one shared scale. Coupe_Face is the
        /// main view, Coupe_Derriere a narrow strip to its right, and Coupe_Gauche a strip below
        /// it. The scale is the larger of two ratios, so the tighter direction fits; the strip size
        /// is the share of the width X in that direction.
        /// </summary>
        private void Vues()
        {
            float ViewSizeX = 18f, ViewSizeY = 20.2f;
            float finRajoutLargeur = 1f, finRajoutLongueur = 1f;
            float sol_Avant = ConstEpaisseurSol;
            float margeDimension = 6.5f;

            float X, Y, Z;

            // Model extents. The 2-feet layout adds 0.76 to the width and 0.8 to the height; both
            // layouts add ConstEpaisseurSol to the height.
            if (nbPieds != 2)
            {
                Y = LongueurStructure + Longueur2 + LongueurClavetage;
                X = LargeurStructure;
                Z = hauteurMaxi + sol_Avant;
            }
            else
            {
                Y = LongueurStructure + Longueur2 + LongueurClavetage;
                X = LargeurStructure + 0.76f;
                Z = hauteurMaxi + 0.8f + sol_Avant;
            }

            // pour le coupe dessus et coupe Face            
            float milieuY = Y / 2;
            // milieuX uses LargeurStructure without the coupling or print margins.
            float milieuX = LargeurStructure / 2;
            float hauteurZ = (Z - sol_Avant) / 2;
            float centreVueDerriere = milieuY - 0.07f;

            // Inserer Vues 
            float HauteurVueFace;
            float HauteurVueGauche = 0.0F;

            // Longueur couloir (pour bien couvrir a l'impression)
            X = X + finRajoutLargeur;
            // One metre is added to each extent so the views keep a margin when printed.
            Y = Y + finRajoutLongueur;
            Z = Z + finRajoutLargeur;
            
            // calcul du ratio    
            float coefViewScalePerim;
            //  Calcul du Ratio pour la vue de dessus et de derriere
            float ratioY = (Y + X) / ViewSizeX;
            float ratioZ = (Z + X) / ViewSizeY;

            // Example with padded X 2.5, Y 4.0 and Z 7.6: ratioY = 6.5 / 18 ≈ 0.361 and ratioZ =
            // 10.1 / 20.2 = 0.5. The vertical ratio wins, and the strip size is 2.5 / 10.1 × 20.2
            // = 5.0.
            if (ratioY > ratioZ)
            {
                coefViewScalePerim = ratioY;
                HauteurVueGauche = (X) / (Y + X) * ViewSizeX;
            }
            else
            {
                coefViewScalePerim = ratioZ;
                HauteurVueGauche = (X) / (Z + X) * ViewSizeY;
            }

            HauteurVueFace = HauteurVueGauche;
            // The main view gets the rest: in the example, 18 - 5 = 13 wide and 20.2 - 5 = 15.2
            // high.
            ViewSizeX = ViewSizeX - HauteurVueFace;
            ViewSizeY = ViewSizeY - HauteurVueGauche;

            // Coupe Face
            Viewport Coupe_Face = new Viewport(milieuY, milieuX, hauteurZ, 26);
            // DXF VIEWPORT group codes: 40 and 41 are the paper-space width and height, and 10 and
            // 20 the centre. Code 45 is the model-space view height, 43 and 44 the front and back
            // clip planes, and 90 the status flags.
            Coupe_Face.AddReplace(40, (float)(ViewSizeX));
            Coupe_Face.AddReplace(41, (float)(ViewSizeY));
            Coupe_Face.AddReplace(10, (float)(ViewSizeX / 2 + 0.5f));
            Coupe_Face.AddReplace(20, (float)(ViewSizeY / 2 + HauteurVueFace + margeDimension + 0.5f));
            Coupe_Face.AddReplace(43, 6.117521f);
            Coupe_Face.AddReplace(44, 0.45f);
            // pour le recul dans l'ecran !
            Coupe_Face.AddReplace(45, (float)(ViewSizeY * coefViewScalePerim));

            Coupe_Face.AddReplace(90, 22);
            this.ecrireDxf.documentDxf.entities.AddEntity(Coupe_Face);

            // Coupe Derriere
            Viewport Coupe_Derriere = new Viewport(milieuY, milieuX, hauteurZ, 16);
            // Coupe_Derriere takes the strip width and the main view height, centred to the right
            // of Coupe_Face. Its code 44 is centreVueDerriere, 0.07 less than half the total
            // length.
            Coupe_Derriere.AddReplace(40, (float)(HauteurVueFace));
            Coupe_Derriere.AddReplace(41, (float)(ViewSizeY));
            Coupe_Derriere.AddReplace(45, (float)(ViewSizeY * coefViewScalePerim));
            Coupe_Derriere.AddReplace(44, (float)(centreVueDerriere));
            Coupe_Derriere.AddReplace(10, (float)(ViewSizeX + HauteurVueFace / 2 + 0.5f));
            Coupe_Derriere.AddReplace(20, (float)(ViewSizeY / 2 + HauteurVueFace + margeDimension + 0.5f));            
            Coupe_Derriere.AddReplace(90, 835620);
            this.ecrireDxf.documentDxf.entities.AddEntity(Coupe_Derriere);

            // Coupe de Gauche
            Viewport Coupe_Gauche = new Viewport(milieuY, milieuX, hauteurZ, 36);
            Coupe_Gauche.AddReplace(40, (float)(ViewSizeX));
            // Coupe_Gauche spans the main width and the strip height. It is centred below
            // Coupe_Face, above the 6.5 margin kept for dimensions.
            Coupe_Gauche.AddReplace(41, (float)(HauteurVueGauche));
            Coupe_Gauche.AddReplace(45, (float)(HauteurVueGauche * coefViewScalePerim));
            Coupe_Gauche.AddReplace(10, (float)(ViewSizeX / 2 + 0.5f));
            Coupe_Gauche.AddReplace(20, (float)(HauteurVueFace / 2 + margeDimension + 0.5f));
            // "Ce paramettre permet de selectionner la face visible a l'écran :
            //  1 est la face gauche, rotation de 90°
            Coupe_Gauche.AddReplace(36, 1);
            // Front and back clip values lie 1.95 either side of hauteurMaxi - hauteurZ.
            Coupe_Gauche.AddReplace(43, (float)(hauteurMaxi - hauteurZ + 1.95f));
            Coupe_Gauche.AddReplace(44, (float)(hauteurMaxi - hauteurZ - 1.95f));
            
            Coupe_Gauche.AddReplace(90, 0);
            // Code 331 receives the fourth entry of ecrireDxf.CalqueGele.
            Coupe_Gauche.AddReplace(331, ecrireDxf.CalqueGele[3]);
            this.ecrireDxf.documentDxf.entities.AddEntity(Coupe_Gauche);
             
            // Appel de la fonction pour tracer les dimensions Coupe Dessous
            DimensionsCoupeDessus(coefViewScalePerim, ViewSizeX, HauteurVueGauche, ecrireDxf.portrait);
            // Both dimension methods work in paper units, dividing model lengths by
            // coefViewScalePerim and reusing the view sizes computed above.
            DimensionsCoupeFlan(coefViewScalePerim, HauteurVueFace, ViewSizeY, ViewSizeX, HauteurVueGauche, ecrireDxf.portrait);
        }

        /// <summary>
        /// Draws the length dimension chain and the width dimensions in paper units (metres /
        /// Coef). Everything is centred on Coupe_Gauche's centre: X = largVue / 2 + 0.5, Y = HtVue
        /// / 2 + 7.
        /// </summary>
        private void DimensionsCoupeDessus(float Coef, float largVue, float HtVue, bool portrait)
        {
            // declaration var
            float pLongeurStruc = LongueurStructure;
            float t2Longeur = Longueur2;

            float LngFoot = 0F;

            float pLargueurStruc = LargeurStructure;
            // Total length used for centring: both towers plus the coupling span.
            float TailleStructure = LongueurStructure + Longueur2 + LongueurClavetage;

            //initialisation du centrage
            float Cotation_x = largVue / 2 + 0.5f;
            float Cotation_y = HtVue / 2 + 6.5f + 0.5f;

            float decalageVueDessus = 0.5F;

            // cotation + Clavetage
            float Ygauche = Cotation_x - TailleStructure / Coef / 2;
            // Ygauche is the left end of the whole layout in paper units. YCoteDessus is the
            // dimension line, 0.5 below the structure's lower edge at this scale.
            float YCoteDessus = Cotation_y - pLargueurStruc / Coef / 2 - decalageVueDessus;

            // cadre d'entrees
            float YBas, Xdroite;

            float longValue = 0.0F;

            // Xdroite and LngFoot are the paper lengths of the first and second towers. longValue
            // tracks the running right end of the chain.
            Xdroite = pLongeurStruc / Coef;
            LngFoot = t2Longeur / Coef;
            longValue = Ygauche + Xdroite;

            if (nbPieds == 2)
            {
                // In the coupling layout the line drops by a further 0.38 / Coef, and the chain
                // starts with a Longueur2 segment.
                YCoteDessus = YCoteDessus - 0.38f / Coef;
                longValue = Ygauche + LngFoot;
            }

            YBas = YCoteDessus - 0.1f;

            // Trace des cotations de la premiere vue

            if (nbPieds == 0)
            {
                // The last argument indexes each segment of the chain: 0, 1 or 2.
                ecrireDxf.AjouterBlockCotationCoupeDessus(pLongeurStruc, Xdroite, Ygauche, longValue, YBas, YCoteDessus, 0);
            }
            else if (nbPieds == 1)
            {
                ecrireDxf.AjouterBlockCotationCoupeDessus(pLongeurStruc, Xdroite, Ygauche, longValue, YBas, YCoteDessus, 0);

                // bloc1                    
                Ygauche = longValue;
                longValue += LngFoot;
                ecrireDxf.AjouterBlockCotationCoupeDessus(t2Longeur, LngFoot, Ygauche, longValue, YBas, YCoteDessus, 1);
            }
            else if (nbPieds == 2)
            {
                // recalcul des dimensions
                float pClavetage = LongueurClavetage;

                ecrireDxf.AjouterBlockCotationCoupeDessus(t2Longeur, LngFoot, Ygauche, longValue, YBas, YCoteDessus, 0);

                // bloc1 (cote gauche)
                LngFoot = t2Longeur / Coef;
                // nbPieds 2 chain: tower, coupling span, tower. With Coef 0.5, Longueur2 1.5 and a
                // 1.0 span, the segments are 3, 2 and 3 paper units, and longValue ends 8 units
                // right of Ygauche.
                Ygauche = Ygauche + LngFoot;
                longValue = longValue + pClavetage / Coef;

                ecrireDxf.AjouterBlockCotationCoupeDessus(pClavetage, LngFoot, Ygauche, longValue, YBas, YCoteDessus, 1);
                                
                // bloc2 (cote droite)
                LngFoot = pClavetage / Coef;
                Ygauche = Ygauche + LngFoot;
                longValue = longValue + t2Longeur / Coef;
                
                ecrireDxf.AjouterBlockCotationCoupeDessus(t2Longeur, LngFoot, Ygauche, longValue, YBas, YCoteDessus, 2);
            }

            // Trace des cotations de la deuxieme vue
            YBas = Cotation_y + pLargueurStruc / Coef / 2;
            // The width dimension goes at the chain's right end, from the upper edge down by
            // LargeurStructure / Coef.
            YCoteDessus = YBas - pLargueurStruc / Coef;

            TracerCotationLargeur(longValue, YBas, YCoteDessus, pLargueurStruc, 0f, Coef, 1);

            // For nbPieds 2, two extra 38 cm dimensions with indices 2 and 3 mark the projections
            // below and above the width. Each index produces its own *DTE block name.
            if (nbPieds == 2)
            {
                ecrireDxf.AjouterBlockCotationCoupeDessus(t2Longeur, LngFoot, Ygauche, longValue, YCoteDessus, YBas, 0);
                YBas = YCoteDessus;
                YCoteDessus = YCoteDessus - 0.38f / Coef;
                TracerCotationLargeur(longValue, YBas, YCoteDessus, 0.38f, 0f, Coef, 2);

                YCoteDessus = YBas + pLargueurStruc / Coef;
                YBas = YCoteDessus + (float)(0.38) / Coef;

                TracerCotationLargeur(longValue, YBas, YCoteDessus, 0.38f, 0f, Coef, 3);
            }
        }

        /// <summary>
        /// Draws one vertical dimension labelled with the adjustable height range. Vues passes,
        /// after Coef, HauteurVueFace, ViewSizeY, ViewSizeX and HauteurVueGauche in that order.
        /// </summary>
        private void DimensionsCoupeFlan(float Coef, float largVueGauche, float HtVueFace,
            float LargeVueFacade, float HtVueDessus, bool portrait)
        {
            float valMax = 0.0F;
            float FootVal = (float)LargeurStructure;
            // posX is the dimension's bottom, placed so the hauteurMaxi span is centred on
            // Coupe_Face's vertical centre. foot lies half the width right of Coupe_Derriere's
            // horizontal centre.
            float posX = HtVueDessus + HtVueFace / 2 + 7 - hauteurMaxi / Coef / 2;
            float foot = 0.5f + largVueGauche / 2 + LargeVueFacade + FootVal / Coef / 2;
            float upVal, Prise;

            if (nbPieds == 2)
            {
                // The coupling layout lowers posX by half of 0.8 / Coef and moves foot by 0.38 /
                // Coef, matching the 0.8 height and the 0.76 width added in Vues.
                posX -= 0.8f / Coef / 2;
                foot += 0.38f / Coef;
            }

            // Les traits de dimensions
            valMax = hauteurMaxi;
            upVal = posX + valMax / Coef;
            // Prise is the midpoint between the dimension's bottom and top.
            Prise = (upVal + posX) / 2;

            // The label is in whole centimetres: hauteurMini 1.5 and hauteurMaxi 3.25 give "150 -
            // 325".
            String cote_str = ((int)Math.Round(hauteurMini * 100)).ToString()
                + " - " + ((int)Math.Round(hauteurMaxi * 100)).ToString();

            ecrireDxf.AjouterBlockCotationCoupeFlan(foot, foot + 0.5f,
                posX, Prise, upVal, cote_str, 0);
        }

        /// <summary>
        /// Insere les cartouches dans le fichier
        /// </summary>
        private void Cartouches()
        {
            // Cadre
            float SchemaSizeX = 12.75f, SchemaSizeY = 6.5f, A4_X, A4_Y;
            float TourSizeX, TourSizeY;
            TourSizeX = 19f;
            TourSizeY = 0.0F;
            A4_X = 0.0F;
            A4_Y = 0.0F;

            // Inserts the four title-block frames at fixed sheet positions, with the tower frame
            // at X 19.
            ecrireDxf.BlockInsertCartouche("cart_cadre_schema", SchemaSizeY, 0, 0);
            ecrireDxf.BlockInsertCartouche("cart_cadre_client", SchemaSizeX, 0, 0);
            ecrireDxf.BlockInsertCartouche("cart_cadre_A4", A4_X, A4_Y, 0);
            ecrireDxf.BlockInsertCartouche("cart_cadre_tourechaf", TourSizeX, TourSizeY, 0);
        }

        /// <summary>
        /// brief Ecrit le fichier PDF
        /// </summary>
        /// <param name="fileName">Nom du fichier</param>
        public override void EcrireFichierPDF(String fileName)
        {
            // Builds the name of a prepared image from the layout and passes it, with the title
            // block and the feet label, to PlanPDF.CreationPlan3DRealiste.
            string nomFichier = "";
            
            // nb de pieds affiche sur le plan
            string longueurPlan = "";
            
            float pLongueur = LongueurStructure;
            float pLongueur2 = Longueur2;
            float pLargeur = LargeurStructure;
            
            if (nbPieds == 0)
            {
                longueurPlan = "4";
                nomFichier = "fv4p" + (nbNiveauCadre + 1).ToString() + "niv";
                // The longer side comes first: 3 levels with 1.5 × 1.0 or with 1.0 × 1.5 both give
                // fv4p3niv150x100.
                if (pLongueur > pLargeur)
                {
                    nomFichier = nomFichier + (pLongueur * 100).ToString() + "x" + (pLargeur * 100).ToString();
                }
                else
                {
                    nomFichier = nomFichier + (pLargeur * 100).ToString() + "x" + (pLongueur * 100).ToString();
                }
            }
            else if (nbPieds == 1)
            {
                longueurPlan = "6";
                nomFichier = "fv6p" + (nbNiveauCadre + 1).ToString() + "niv";                
                // Combined length, then width: 1.5 + 1.5 by 1.5 with 3 levels gives
                // fv6p3niv300x150.
                nomFichier = nomFichier + ((pLongueur + pLongueur2) * 100).ToString() + "x" + (pLargeur * 100).ToString();
            }
            else
            {
                // nbPieds 2, or any other value, writes nothing, consistent with AUnPlanPDF.
                return;
            }    

            // The image is looked up in the Images TOEC folder under Constante.CheminBase.
            string nomImageADuire = Constante.CheminBase + "\\Images TOEC\\" + nomFichier + ".jpg";

            // Creation du plan PDF
            PlanPDF planPDF = new PlanPDF();
            planPDF.CreationPlan3DRealiste(fileName, nomImageADuire, ecrireDxf.cartouche, longueurPlan);

        }

        /// <summary>
        /// brief Renvoie les Dimensions sous forme de string pour faciliter l'affichage
        /// </summary>
        /// <returns>Dimensions sous forme de string</returns>
        public override String getStrLongLarg()
        {
            // A float plus a string concatenates, so lengths 1.5 and 1 with width 1.5 give "1.5+1
            // / 1.5m", with the decimal separator of the current culture. With nbPieds 0 only the
            // first length appears.
            return (LongueurStructure + (nbPieds > 0 ? "+" + Longueur2 : "")).ToString() + " / " 
                + LargeurStructure.ToString() + "m";
        }

        /// <summary>
        /// brief Copie l'instance courante
        /// </summary>
        /// <returns>La nouvelle instance</returns>
        public override om_Structure copier()
        {
            // Builds a new instance through the default constructor and copies the inherited
            // settings and this class's fields.
            om_Tourechaf toutChaf = new om_Tourechaf();
            
            // om_Structure hérités
            toutChaf.cataloguePiece = cataloguePiece;
            
            toutChaf.collecPiece = collecPiece;
            toutChaf.NomMateriel = NomMateriel;
            toutChaf.Commentaire = Commentaire;
            toutChaf.FichierPlan3D = FichierPlan3D;
            toutChaf.NomStructure = NomStructure;
            toutChaf.NbStructures = NbStructures;
            toutChaf.isLock = isLock;
            toutChaf.loaded = loaded;
            toutChaf.ListeVide = ListeVide;
            toutChaf.LargeurStructure = LargeurStructure;
            toutChaf.LongueurStructure = LongueurStructure;
            toutChaf.HauteurPlancher = HauteurPlancher;
            toutChaf.idGoupilles = idGoupilles;
            toutChaf.typeCalage = typeCalage;

            // Each part counter is recreated for the copy with the same piece and both counts. The
            // copy's counters are therefore separate objects from the original's.
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                CompteurPiece compteur = new CompteurPiece(toutChaf, cp.piece);
                compteur.nombreAuto = cp.nombreAuto;
                compteur.nombreUser = cp.nombreUser;
                toutChaf.mesCompteursPiece.Add(compteur);
            }

            // propriétés propres à la classe
            toutChaf.nbNiveauCadre = nbNiveauCadre;
            toutChaf.TypeFourche = TypeFourche;
            toutChaf.nbPieds = nbPieds;
            toutChaf.tailleClavetage = tailleClavetage;
            toutChaf.Longueur2 = Longueur2;
            toutChaf.hauteurMini = hauteurMini;
            toutChaf.hauteurMaxi = hauteurMaxi;

            // Données sur les poutres
            toutChaf.LargeurTE = LargeurTE;
            toutChaf.LongueurTE = LongueurTE;
            toutChaf.XColonne = XColonne;
            toutChaf.YColonne = YColonne;
            toutChaf.longueurColonne = longueurColonne;
            toutChaf.largeurColonne = largeurColonne;
            toutChaf.hauteurColonne = hauteurColonne;
            toutChaf.decalagePoutre = decalagePoutre;

            return toutChaf;
        }
                
        /// <summary>
        /// brief Trace la cotation et insert les blocs en fonction de l'index
        /// </summary>
        public void TracerCotationLargeur(float XDef, float YDef, float YBas, float largeurMaille,
            float decalagePaysage, float Coef, int index)
        {
            // *DT, les dimensions
            Block dimencords = new Block("*DTE" + index.ToString());
            // Builds a dimension block named *DTE plus index, holding two ticks, a line at XDef +
            // 0.5, two arrowheads and the value in cm. It adds the block to the document, then
            // inserts a Dimension entity that references it. Callers in this class use indices 1
            // to 3, so the block names differ.
            dimencords.AddElement(new Line("1Cotation", XDef + 0.3f, YDef + decalagePaysage,
                XDef + 0.6f, YDef + decalagePaysage));
            dimencords.AddElement(new Line("1Cotation", XDef + 0.3f, YBas + decalagePaysage,
                XDef + 0.6f, YBas + decalagePaysage));
            dimencords.AddElement(new Line("1Cotation", XDef + 0.5f, YDef + decalagePaysage,
                XDef + 0.5f, YBas + decalagePaysage));            
            // Arrowheads are 0.08 wide and 0.15 long, with tips on YDef and YBas.
            dimencords.AddElement(new Solid(XDef + 0.46f, YDef - 0.15f + decalagePaysage,
                XDef + 0.54f, YDef - 0.15f + decalagePaysage, XDef + 0.5f, YDef + decalagePaysage));
            dimencords.AddElement(new Solid(XDef + 0.46f, YBas + 0.15f + decalagePaysage,
                XDef + 0.54f, YBas + 0.15f + decalagePaysage, XDef + 0.5f, YBas + decalagePaysage));
            // The text is rounded to whole centimetres (0.38 gives 38) and placed half the span,
            // largeurMaille / Coef / 2, above YBas.
            dimencords.AddElement(new MText(Math.Round(largeurMaille * 100, 0).ToString(),
                XDef + 0.35F, YBas + largeurMaille / Coef / 2 + decalagePaysage, false));

            // The block must be added before the Dimension entity below names it.
            ecrireDxf.documentDxf.blocks.addBlock(dimencords);

            // Dimension, position de la barre de dimensions
            ecrireDxf.documentDxf.entities.AddEntity(new Dimension("*DTE" + index.ToString(),
                XDef + 0.45f, YBas, XDef + 0.35f, YDef - largeurMaille / Coef / 2, XDef + 0.45f, YDef, 90.0F));                                   
        }
    }
}
