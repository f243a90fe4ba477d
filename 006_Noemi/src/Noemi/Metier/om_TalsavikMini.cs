/*
 * Mini variant of the MDS model. It inherits the five-face table, the height tables, the PDF image
 * and the tie parts from om_Talsavik_MDS, and changes only the name, the 1.28 m footprint, the
 * material label and the module parts. Each constructor runs the base classes' Initialisation
 * methods first, so this class's values win while idFace 2 and the one-module default remain.
 */
namespace Noemi.Metier
{
    public class om_TalsavikMini : om_Talsavik_MDS
    {
        new public const string NomMat = "MINI ELIB";

        public om_TalsavikMini() : base()
        {
            Initialisation();
        }


        public om_TalsavikMini(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        /// <summary>
        /// Runs after om_Talsavik and om_Talsavik_MDS have set their values, so only the name and
        /// footprint change here.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = NomMat;
            LongueurStructure = 1.28f;
            LargeurStructure = 1.28f;
        }

        /// <summary>
        /// Overwrites the material label set by the two base classes. The face and heights come
        /// from them unchanged.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Mini Talsavik";
        }

        /// <summary>
        /// Replaces the full-size parts with mini ones, one module per level. Tie parts still come
        /// from the inherited ajouterPieceAmarrage.
        /// </summary>
        protected override void ajouterPieceTalsavik()
        {
            addPieceCompteurs("014122-6", "Mini garde-corps de fermeture", 1, 0);
            addPieceCompteurs("014120-0", "Mini module", nbNiveauModule, 0);
            addPieceCompteurs("014121-8", "Mini embase", 1, 0);
        }

        /// <summary>
        /// Copie l'objet courant
        /// </summary>
        /// <returns>Un objet om_TalsavikMini</returns>
        public override om_Structure copier()
        {
            // Built as om_TalsavikMini so the copy keeps this class's parts and labels.
            om_TalsavikMini tmp = new om_TalsavikMini();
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
