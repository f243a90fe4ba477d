/*
 * Variant with a lower first band and five faces per module. It declares its own face and height
 * constants and overrides the members that read them, so tables and the title block use the
 * five-entry labels. The constructors keep the base defaults, then set the MDS name and start at
 * face index 2 ("D"). Only the upper-section parts differ; tie parts and their count come
 * unchanged from om_Talsavik, and om_TalsavikMini derives from this class.
 */
using Noemi.Persistance;
using System;

namespace Noemi.Metier
{
    public class om_Talsavik_MDS : om_Talsavik
    {
        new public const string NomMat = "ELIB MDS";

        /// <summary>
        /// Hides the base's four-label table. Base members that read strFace directly still see the
        /// old one, so getStrFace, getListFace, InitCartouche and getTabFaceMinMax are overridden
        /// here to use this one.
        /// </summary>
        protected static readonly string[] strFace = new string[] { "B Module inf", "A Module inf", "D", "C", "B" };
        private static readonly decimal h_minNiv = 0.82M;
        private static readonly decimal h_maxNiv = 20.1M;
        /// <summary>
        /// h_maxNiv1 is the top of the first height band. Subtracting h_faceB1 shifts the inner
        /// face bounds down by 0.42 m, leaving a 0.21 m lowest face and a 0.42 m top face per
        /// module.
        /// </summary>
        private static readonly decimal h_maxNiv1 = 2.5M;
        private static readonly decimal h_faceB1 = 0.42M;

        public override decimal hauteurMinNiv{get {return h_minNiv;}}
        public override decimal hauteurMaxNiv{get {return h_maxNiv;}}
        public decimal hauteurMaxNiv1 {get { return h_maxNiv1; }}

        public override string getStrFace { get { return strFace[idFace]; } }
        public override string[] getListFace { get { return (string[])strFace.Clone(); } }

        public om_Talsavik_MDS() : base()
        {
            Initialisation();
        }

        public om_Talsavik_MDS(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        private void Initialisation()
        {
            NomMateriel = NomMat;
            // Index 2 is "D" in this class's table, the lowest face present at every module count.
            idFace = 2;
        }

        /// <summary>
        /// The base call writes the base table's label for idFace ("B" for index 2). The line below
        /// replaces it with this class's label.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Talsavik MDS";
            if (idFace < strFace.Length) { ecrireDxf.cartouche.ch_face = strFace[idFace] + ""; }
        }

        public override void EcrireFichierPDF(string fileName)
        {
            // Uses the MDS picture set, e.g. Talsavik_MDS_2.jpg for two modules; om_TalsavikMini
            // inherits this.
            string image = Constante.CheminBase + "\\Images TALSAVIK\\Talsavik_MDS_" + nbNiveauModule + ".jpg";
            PlanPDF plan = new PlanPDF();
            plan.CreationPlan3DRealisteElib(fileName, image, ecrireDxf.cartouche, nbNiveauModule);
        }
       
        /// <summary>
        /// Only a closing guardrail, modules and a base, with no separate posts or screws as in the
        /// base class.
        /// </summary>
        protected override void ajouterPieceTalsavik()
        {
            addPieceCompteurs("013119-3", "Garde-corps de fermeture", 1, 0);
            addPieceCompteurs("013252-2", "Module standard", nbNiveauModule, 0);
            addPieceCompteurs("013045-0", "Embase", 1, 0);
        }

        /// <summary>
        /// Band 0 runs from 0.82 to 2.5, and band i from 2.5 + (i − 1) × 2.52 to 2.5 + i × 2.52. So
        /// band 1 is 2.5–5.02 and band 7 is 17.62–20.14.
        /// </summary>
        public override Tuple<decimal, decimal>[] getTabHauteurMinMax()
        {
            Tuple<decimal, decimal>[] tabTupleFaceMinMax = new Tuple<decimal, decimal>[8];

            tabTupleFaceMinMax[0] = new Tuple<decimal, decimal>(h_minNiv, h_maxNiv1);
            for (int i = 1; i < tabTupleFaceMinMax.Length; i++)
            {
                decimal min = (i - 1) * hauteurModule + h_maxNiv1;
                decimal max = i * hauteurModule + h_maxNiv1;
                tabTupleFaceMinMax[i] = new Tuple<decimal, decimal>(min, max);
            }
            return tabTupleFaceMinMax;
        }

        /// <summary>
        /// Five faces per module, starting at 2.5 + (idNbModule − 1) × 2.52. For 1 module they are
        /// 2.5–2.71, 2.71–3.34, 3.34–3.97, 3.97–4.60 and 4.60–5.02.
        /// </summary>
        public override Tuple<string, decimal, decimal>[] getTabFaceMinMax(int idNbModule)
        {
            Tuple<string, decimal, decimal>[] tabTupleFaceMinMax = new Tuple<string, decimal, decimal>[5];

            decimal hauteurFacialeDepart = h_maxNiv1 + (hauteurModule * (idNbModule - 1));
            // With no full module the start is 2.5 − 2.52 = −0.02 and the two lower-module entries
            // are null, so callers must skip them. D, C and B then give 0.82–1.45, 1.45–2.08 and
            // 2.08–2.5, matching band 0.
            if (idNbModule == 0)
            {
                tabTupleFaceMinMax[0] = null;
                tabTupleFaceMinMax[1] = null;
            }
            else
            {
                tabTupleFaceMinMax[0] = new Tuple<string, decimal, decimal>(strFace[0], hauteurFacialeDepart, hauteurFacialeDepart + (hauteurFace * 1) - h_faceB1);
                tabTupleFaceMinMax[1] = new Tuple<string, decimal, decimal>(strFace[1], hauteurFacialeDepart + (hauteurFace * 1) - h_faceB1, hauteurFacialeDepart + (hauteurFace * 2) - h_faceB1);
            }
            tabTupleFaceMinMax[2] = new Tuple<string, decimal, decimal>(strFace[2], hauteurFacialeDepart + (hauteurFace * 2) - h_faceB1, hauteurFacialeDepart + (hauteurFace * 3) - h_faceB1);
            tabTupleFaceMinMax[3] = new Tuple<string, decimal, decimal>(strFace[3], hauteurFacialeDepart + (hauteurFace * 3) - h_faceB1, hauteurFacialeDepart + (hauteurFace * 4) - h_faceB1);
            tabTupleFaceMinMax[4] = new Tuple<string, decimal, decimal>(strFace[4], hauteurFacialeDepart + (hauteurFace * 4) - h_faceB1, hauteurFacialeDepart + (hauteurFace * 4));

            return tabTupleFaceMinMax;
        }

        /// <summary>
        /// Copie l'objet courant
        /// </summary>
        /// <returns>Un objet om_Talsavik_MDS</returns>
        public override om_Structure copier()
        {
            // Built as om_Talsavik_MDS so the copy keeps the five-face table and the MDS parts.
            om_Talsavik_MDS tmp = new om_Talsavik_MDS();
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
