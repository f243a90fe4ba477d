/*
 * Describes one structure built from nbNiveauModule stacked modules. It records the face, collar
 * and tie choices, fills the part counters from them, and supplies height bands used to pick a
 * level and a face. CreerDocumentDxf zeroes the automatic counts and calls ajouterPiece, which
 * runs the two virtual part steps in turn. ajouterPieceAmarrage also stores nbAmarrage, which
 * InitCartouche writes into the title block that EcrireFichierPDF reads. Subclasses change parts,
 * face labels and height tables through the virtual members, and copier rebuilds an instance of
 * the same class with its own counters.
 */
using Noemi.Persistance;
using System;
using System.Drawing;

namespace Noemi.Metier
{
    public class om_Talsavik : om_Structure
    {
        public const string NomMat = "TALSAVIK";

        public static readonly Color color = Color.FromArgb(0, 175, 211);
        public int nbNiveauModule;
        public int idFace; // un seul niveau pour l'TALSAVIK on doit définir la bonne face

        /// <summary>
        /// Face labels indexed by idFace, listed bottom to top in getTabFaceMinMax. A subclass that
        /// declares its own strFace does not change what this class's members read here.
        /// </summary>
        private static readonly string[] strFace = new string[] { "D", "C", "B", "A" };

        public int idTypeCollier;
        public int idTypeAmarrage;
        public int nbAmarrage;

        public decimal hauteurMini; // en m
        public decimal hauteurMaxi; // en m

        /// <summary>
        /// Heights in metres. The first band starts at h_minNiv and each module adds h_module, so
        /// eight bands end at 0.47 + 8 × 2.52 = 20.63, which is h_maxNiv. Four faces of h_face make
        /// one module (4 × 0.63 = 2.52).
        /// </summary>
        private static readonly decimal h_minNiv = 0.47M;
        private static readonly decimal h_maxNiv = 20.63M;
        private static readonly decimal h_face = 0.63M;
        private static readonly decimal h_module = 2.52M;

        public override Color getColor { get => color; }

        [System.Xml.Serialization.XmlIgnore]
        public override Color ForeColor { get { return color; } }

        /// <summary>
        /// Subclasses override these to change the height tables. getTabHauteurMinMax goes through
        /// them, while getTabFaceMinMax here reads the private constants directly.
        /// </summary>
        public virtual decimal hauteurMinNiv { get { return h_minNiv; } }
        public virtual decimal hauteurMaxNiv { get { return h_maxNiv; } }
        public virtual decimal hauteurFace { get { return h_face; } }
        public virtual decimal hauteurModule { get { return h_module; } }

        /// <summary>
        /// getStrFace throws when idFace falls outside the table. getListFace hands out a copy, so
        /// callers cannot alter the shared static array.
        /// </summary>
        public virtual string getStrFace { get { return strFace[idFace]; } }
        public virtual string[] getListFace { get { return (string[])strFace.Clone(); } }

        public override bool AfficherHauteur { get { return true; } }
        public override bool AfficherLongueurLargeur { get { return true; } }
        public override bool AUnPlanPDF => true;


        public om_Talsavik() : base()
		{
            Initialisation();
        }

        public om_Talsavik(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        /// <summary>
        /// Defaults for a new structure: a 1.68 m square footprint, one module, the first face
        /// ("D"), no collar and no tie. Subclasses run their own Initialisation afterwards and
        /// overwrite part of this.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = NomMat;
            LongueurStructure = 1.68f;
            LargeurStructure = 1.68f;
            nbNiveauModule = 1;
            idFace = 0;
            idTypeCollier = 0;
            idTypeAmarrage = (int)typeAmarrageEnum.AUCUN;
        }

        /// <summary>
        /// Fills the title block after the base does. nbAmarrage is whatever the last
        /// ajouterPieceAmarrage stored, so counts need rebuilding first to show a current value.
        /// The face is written only when idFace is below the table length.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Talsavik Vektra";
            ecrireDxf.cartouche.ch_hautmin = hauteurMini + " m";
            ecrireDxf.cartouche.ch_hautmax = hauteurMaxi + " m";
            ecrireDxf.cartouche.ch_Amarrage = nbAmarrage + "";
            if (idFace < strFace.Length) { ecrireDxf.cartouche.ch_face = strFace[idFace] + ""; }
        }


        public override void CreerDocumentDxf()
        {
            // Zeroing the automatic counts first makes each call start from nothing before
            // ajouterPiece adds the parts for the current settings.
            foreach (CompteurPiece cp in mesCompteursPiece) { cp.nombreAuto = 0; }
            ajouterPiece();
        }

        public override void EcrireFichierPDF(string fileName)
        {
            // The picture is chosen by module count, e.g. three modules give Talsavik_3.jpg under
            // the base path. The title block it uses is the one InitCartouche filled last.
            string image = Constante.CheminBase + "\\Images TALSAVIK\\Talsavik_" + nbNiveauModule + ".jpg";
            PlanPDF plan = new PlanPDF();
            plan.CreationPlan3DRealisteElib(fileName, image, ecrireDxf.cartouche, nbNiveauModule);
        }

        public override string getStrLongLarg()
        {
            // Numbers follow the current culture's formatting, e.g. "1.68 / 1.68m" with the
            // defaults.
            return LongueurStructure + " / " + LargeurStructure + "m";
        }

        public void ajouterPiece()
        {
            ajouterPieceTalsavik();
            ajouterPieceAmarrage();
        }

        /// <summary>
        /// Fixed parts come once per structure and modules once per level. Screws are four per
        /// module plus three, e.g. 3 modules give 15.
        /// </summary>
        protected virtual void ajouterPieceTalsavik()
        {
            addPieceCompteurs("013120-1", "Garde-corps haut", 1, 0);
            addPieceCompteurs("013121-9", "Grand potelet haut", 1, 0);
            addPieceCompteurs("013122-7", "Petit potelet haut", 1, 0);
            addPieceCompteurs("013252-2", "Module standard", nbNiveauModule, 0);
            addPieceCompteurs("013045-0", "Embase", 1, 0);
            addPieceCompteurs("NC0400", "Vis H-M24-35-8.8 + rondelle", nbNiveauModule * 4 + 3, 0);
        }



        protected virtual void ajouterPieceAmarrage()
        {
            // No tie parts at all when no collar type is chosen; nbAmarrage is then zero.
            nbAmarrage = 0;
            // Tie count by module count: none at 0 or 1 module, 2 for 2 to 4 modules. Above that
            // it uses integer division, e.g. 5 → (4/3 + 1) × 2 = 4, 7 → 6, 8 → 6, 10 → 8.
            if (idTypeCollier > (int)typeCollierEnum.NONE)
            {
                int nbAm = 0;
                if (nbNiveauModule > 1 && nbNiveauModule < 5)
                {
                    nbAm = 2;
                }
                else if (nbNiveauModule > 4)
                {
                    nbAm = ((nbNiveauModule - 1) / 3) + 1;
                    nbAm = nbAm * 2;
                }

                nbAmarrage = nbAm;
                // Collar parts follow the collar type. Any other collar type above NONE adds no
                // collar part but still reaches the tie parts below.
                if (idTypeCollier == (int)typeCollierEnum.ACIER) //"demi collier Talsavik ACIER"
                {
                    addPieceCompteurs("018570-2", "Demi-collier st 49 galvanise", nbAm, 0);
                    addPieceCompteurs("NC0413", "Boulon FHC-M14x35 ZN", nbAm, 0);
                }
                else if (idTypeCollier == (int)typeCollierEnum.ALU)// collier TALSAVIK ALU"
                {
                    addPieceCompteurs("013049-2", "Collier Talsavik", nbAm, 0);
                }

                // The tie part depends on idTypeAmarrage, with nbAm of it. AUCUN or any unlisted
                // type adds none.
                if (idTypeAmarrage == (int)typeAmarrageEnum.USI_LARGE) // traction"
                {
                    addPieceCompteurs("023031-8", "Lisse d'amarrage complet 0.4m", nbAm, 0);
                }
                else if (idTypeAmarrage == (int)typeAmarrageEnum.UI_LARGE) // compression"
                {
                    addPieceCompteurs("023032-6", "Lisse d'amarrage complet 1m", nbAm, 0);
                }
                else if (idTypeAmarrage == (int)typeAmarrageEnum.CHAPE_0_50M)
                {
                    addPieceCompteurs("023050-8", "CHAPE D'AMARRAGE 0.50M", nbAm, 0);
                }
            }
        }

        /// <summary>
        /// Eight contiguous bands, one per module count. Band i runs from 0.47 + i × 2.52 to 0.47 +
        /// (i + 1) × 2.52, so band 0 is 0.47–2.99, band 1 is 2.99–5.51 and band 7 ends at 20.63.
        /// Entry 0 follows the same formula as the loop.
        /// </summary>
        public virtual Tuple<decimal, decimal>[] getTabHauteurMinMax()
        {
            Tuple<decimal, decimal>[] tabTupleHautMinMax = new Tuple<decimal, decimal>[8];

            tabTupleHautMinMax[0] = new Tuple<decimal, decimal>(hauteurMinNiv, hauteurMinNiv + hauteurModule);
            for (int i = 1; i < tabTupleHautMinMax.Length; i++)
            {
                decimal min = (decimal)i * hauteurModule + hauteurMinNiv;
                decimal max = (decimal)(i + 1) * hauteurModule + hauteurMinNiv;
                tabTupleHautMinMax[i] = new Tuple<decimal, decimal>(min, max);
            }
            return tabTupleHautMinMax;
        }

        /// <summary>
        /// Splits one module above the starting height into faces D, C, B, A of 0.63 m each, bottom
        /// to top. For idNbModule 1 the start is 2.99 and the faces are 2.99–3.62, 3.62–4.25,
        /// 4.25–4.88 and 4.88–5.51, the last ending where the next band starts.
        /// </summary>
        public virtual Tuple<string, decimal, decimal>[] getTabFaceMinMax(int idNbModule)
        {
            Tuple<string, decimal, decimal>[] tabTupleFaceMinMax = new Tuple<string, decimal, decimal>[4];

            decimal hauteurFacialeDepart = h_minNiv + (h_module * idNbModule);
            tabTupleFaceMinMax[0] = new Tuple<string, decimal, decimal>(strFace[0], hauteurFacialeDepart, hauteurFacialeDepart + h_face);
            tabTupleFaceMinMax[1] = new Tuple<string, decimal, decimal>(strFace[1], hauteurFacialeDepart + h_face, hauteurFacialeDepart + h_face + h_face);
            tabTupleFaceMinMax[2] = new Tuple<string, decimal, decimal>(strFace[2], hauteurFacialeDepart + h_face + h_face, hauteurFacialeDepart + h_face + h_face + h_face);
            tabTupleFaceMinMax[3] = new Tuple<string, decimal, decimal>(strFace[3], hauteurFacialeDepart + h_face + h_face + h_face, hauteurFacialeDepart + h_face + h_face + h_face + h_face);

            return tabTupleFaceMinMax;
        }

        /// <summary>
        /// Copie l'objet courant
        /// </summary>
        /// <returns>Un objet om_Talsavik</returns>
        public override om_Structure copier()
        {
            // The parameterless constructor sets defaults that the assignments below overwrite.
            // Catalogue and collection are assigned as they are.
            om_Talsavik tmp = new om_Talsavik();
            tmp.cataloguePiece = cataloguePiece;
            tmp.collecPiece = collecPiece;
            tmp.NomMateriel = NomMateriel;
            tmp.Commentaire = Commentaire;
            tmp.FichierPlan3D = FichierPlan3D;
            tmp.NomStructure = NomStructure;
            tmp.NbStructures = NbStructures;
            tmp.isLock = isLock;
            tmp.loaded = loaded;
            tmp.ListeVide = ListeVide;
            tmp.LargeurStructure = LargeurStructure;
            tmp.LongueurStructure = LongueurStructure;
            tmp.HauteurPlancher = HauteurPlancher;
			tmp.idGoupilles = idGoupilles;
			tmp.typeCalage = typeCalage;

            // Counters are rebuilt with the copy as owner, so changing the copy's counts leaves
            // the source's counter objects untouched.
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                CompteurPiece copieCompteurPiece = new CompteurPiece(tmp, cp.piece);
                copieCompteurPiece.nombreAuto = cp.nombreAuto;
                copieCompteurPiece.nombreUser = cp.nombreUser;
                tmp.mesCompteursPiece.Add(copieCompteurPiece);
            }

            tmp.nbNiveauModule = nbNiveauModule;
            tmp.hauteurMini = hauteurMini;
            tmp.hauteurMaxi = hauteurMaxi;
            tmp.idFace = idFace;
            tmp.idTypeCollier = idTypeCollier;
            tmp.idTypeAmarrage = idTypeAmarrage;
            return tmp;
        }
    }
}
