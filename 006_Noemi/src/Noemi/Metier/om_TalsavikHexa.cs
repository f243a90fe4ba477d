/*
 * Models a hexagonal stair tower whose part list is computed from a kit count. CreerDocumentDxf
 * zeroes every automatic count and then adds the fixed parts scaled by nbKit. nbNiveauModule
 * chooses the kit label shown on the PDF plan and, in the detailed list, adds a fixed set of extra
 * parts above 20 levels. InitCartouche fills the title block that EcrireFichierPDF later hands to
 * the PDF plan, so it needs to run first. copier duplicates dimensions, heights, counters and kit
 * fields into a new instance.
 */
using System.Windows.Forms;

namespace Noemi.Metier {
    /// <summary>
    /// Hexagonal stair tower kit. Part counts scale with nbKit; the detailed list in
    /// ajouterPieceTalsavikDeta adds extra guard rails and posts above 20 module levels.
    /// </summary>
    public class om_TalsavikHexa : om_Structure {
        public static readonly System.Drawing.Color color = System.Drawing.Color.FromArgb(0, 175, 211);
        public const string NomMat = "ELIB HEXA";
        /// <summary>
        /// Used as the default HauteurMin set in Initialisation.
        /// </summary>
        public const float h_min = 0.7f;

      

        /// <summary>
        /// Drives the kit label in nbKitStr and the extra parts in ajouterPieceTalsavikDeta.
        /// </summary>
        public int nbNiveauModule;

        public string idFace;

        public int nbKit;

        /// <summary>
        /// Maps the level count to a kit label: up to 12 levels gives "1", 13 to 20 gives "2", and
        /// 21 or more gives "2 + (Pièces supplémentaires)".
        /// </summary>
        public string nbKitStr {
            get
            {
                string nbkitstr="";
                if (nbNiveauModule < 13)
                {
                    nbkitstr = "1";
                }
                else if (nbNiveauModule < 21)
                {
                    nbkitstr = "2";
                }
                else
                {
                    nbkitstr = "2 + (Pièces supplémentaires)";
                }
                return nbkitstr;
            }
        }

        #region Drawing
        [System.Xml.Serialization.XmlIgnore]
        public override System.Drawing.Color ForeColor {
            get {
                return color;
            }
        }
        #endregion

        #region Affichage champ
        public override bool AfficherLongueurLargeur {
            get {
                return true;
            }
        }
        #endregion


        #region PDF
        public override bool AUnPlanPDF {
            get {
                return true;
            }
        }
        #endregion


        public om_TalsavikHexa() : base() {
            Initialisation();
        }

        public om_TalsavikHexa(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection) {
            Initialisation();
        }



        /// <summary>
        /// The defaults are a 1.65 m by 1.65 m footprint, one kit, 12 levels and a height range of
        /// 0.7 to 4.9 m. With 12 levels, nbKitStr reads "1".
        /// </summary>
        private void Initialisation() {
            NomMateriel = NomMat;
            LongueurStructure = 1.65f;
            LargeurStructure = 1.65f;
            nbKit = 1;
            nbNiveauModule = 12;
            HauteurMin = h_min;
            HauteurMax = 4.9f;
            
            
        }

        /// <summary>
        /// Two anchorings are written per kit; for example, nbKit 3 writes "6", matching the 2 *
        /// nbKit anchoring parts in the detailed list.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier) {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Talsavik Mills Hexagonal";
            ecrireDxf.cartouche.ch_hautmin = HauteurMin + " m";
            ecrireDxf.cartouche.ch_hautmax = HauteurMax + " m";
            ecrireDxf.cartouche.ch_Amarrage = (nbKit * 2) + "";
        }

        /// <summary>
        /// Resets nombreAuto to zero before refilling, so repeated calls do not pile up counts. The
        /// base DXF step is not called, and user counts are kept.
        /// </summary>
        public override void CreerDocumentDxf() {
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                cp.nombreAuto = 0;
            }
            ajouterPiece();
        }

        /// <summary>
        /// Passes the title block filled in InitCartouche and the kit label to the PDF plan, along
        /// with an image found under Constante.CheminBase.
        /// </summary>
        public override void EcrireFichierPDF(string fileName)
        {
            string imgPath=Constante.CheminBase + "\\Images TALSAVIK\\Talsavik_Hexa.jpg";
            PlanPDF pp = new PlanPDF();
            pp.CreationPlan3DRealisteElibH(fileName, imgPath, ecrireDxf.cartouche,nbKitStr);
        }

		/// <summary>
		/// Joins length and width with " / " and a trailing "m", each formatted with ToString.
		/// </summary>
		public override string getStrLongLarg() {
            return (LongueurStructure).ToString() + " / " + (LargeurStructure).ToString() + "m";
        }




        public void ajouterPiece() 
        {

            ajouterPieceTalsavik();



        }


        /// <summary>
        /// Every count scales with nbKit; for example, nbKit 2 gives 2 cradles with accessories, 2
        /// twelve-module cradles and 24 two-step modules.
        /// </summary>
        protected virtual void ajouterPieceTalsavik() {
             addPieceCompteurs("015099-5", "BERCEAU AVEC ACCESSOIRES HEXA", nbKit);
            addPieceCompteurs("015120-9", "BERCEAU 12 MODULES ELIB HEXAGO", nbKit);
            addPieceCompteurs("015108-4", "MODULE 2 MARCHE ELIB HEXAGONAL", 12 * nbKit);
         
        }

        /// <summary>
        /// Part 015108-4 also appears in the short list. The extra guard rails and posts added
        /// above 20 levels are fixed at 2 and 4 and are not multiplied by nbKit.
        /// </summary>
        protected virtual void ajouterPieceTalsavikDeta() {
            addPieceCompteurs("015100-1", "Vérin de pied", 7 * nbKit);
            addPieceCompteurs("015101-9", "Embase partie 1", nbKit);
            addPieceCompteurs("015102-7", "Embase partie 2", nbKit);
            addPieceCompteurs("015103-5", "Poteau 0.38m", nbKit);
            addPieceCompteurs("015104-3", "Poteau 0.76m", nbKit);
            addPieceCompteurs("015105-0", "Poteau 1.14m", nbKit);
            addPieceCompteurs("015106-8", "Poteau 1.52m", 8 * nbKit);
            addPieceCompteurs("015107-6", "Garde-corps", 10 * nbKit);
            addPieceCompteurs("015108-4", "Module 2 marches", 12 * nbKit);
            addPieceCompteurs("015109-2", "Garde-corps de fermeture", nbKit);
            addPieceCompteurs("015110-0", "Poteau de fermeture", 5 * nbKit);
            addPieceCompteurs("015111-8", "Garde-corps d'entrée B", nbKit);
            addPieceCompteurs("018510-8", "Collier ST droit 49 galva", 2 * nbKit);
            addPieceCompteurs("015117-5", "Amarrage Talsavik Hexagonal", 2 * nbKit);
            addPieceCompteurs("015120-9", "Berceau 12 modules", nbKit);
            addPieceCompteurs("015121-7", "Berceau accessoires", nbKit);
            if (nbNiveauModule > 20)
            {
                addPieceCompteurs("015107-6", "Garde-corps", 2);
                addPieceCompteurs("015106-8", "Poteau 1.52m", 4);
            }
        }

        /// <summary>
        /// The counters are rebuilt as new objects owned by the copy, with the same automatic and
        /// user counts. Dimensions, heights and kit fields are copied as values.
        /// </summary>
        public override om_Structure copier() {
            om_TalsavikHexa retour = new om_TalsavikHexa();

            retour.cataloguePiece = cataloguePiece;
            retour.collecPiece = collecPiece;


            retour.NomMateriel = NomMateriel;
            retour.Commentaire = Commentaire;
            retour.FichierPlan3D = FichierPlan3D;

            retour.NomStructure = NomStructure;
            retour.NbStructures = NbStructures;

			retour.isLock = isLock;
            retour.loaded = loaded;
            retour.ListeVide = ListeVide;

            retour.LargeurStructure = LargeurStructure;
            retour.LongueurStructure = LongueurStructure;
            retour.HauteurPlancher = HauteurPlancher;
            retour.HauteurMin = HauteurMin;
            retour.HauteurMax = HauteurMax;
            retour.idGoupilles = idGoupilles;
            retour.typeCalage = typeCalage;
            foreach (CompteurPiece cp in mesCompteursPiece) {
                CompteurPiece newCp = new CompteurPiece(retour, cp.piece);
                newCp.nombreAuto = cp.nombreAuto;
                newCp.nombreUser = cp.nombreUser;
                retour.mesCompteursPiece.Add(newCp);
            }

            retour.nbNiveauModule = nbNiveauModule;
            retour.idFace = idFace;
            retour.nbKit = nbKit;

            return retour;
        }
    }
}
