/*
 * Represents one grid cell (maille) of a structure as a vertical stack of levels (INiveau). The
 * cell is owned by a StructureRow, which supplies the row's Y bounds and the neighbouring cells:
 * getPrevMaille and getNextMaille on one axis, getBeforeMaille and getAfterMaille on the other.
 * Load descent, drawing and diagonal calls are forwarded to each level in stack order. The post
 * methods read flags on neighbouring cells (plancher, wall, void, stair) to choose interior or
 * exterior post types and place them at the corners X1/X2 × Y1/Y2 of a Plan. createPoteauEsc must
 * supply the stair posts before any stair post tracing runs, and copier clones a cell together
 * with its levels.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// ITracable is served by tracer. IChildItem&lt;StructureRow&gt; lets a ChildItemCollection
    /// owned by the row assign myFile through the explicit parent property below.
    /// </summary>
    public class MailleVolume : ITracable, IChildItem<StructureRow>
    {
        #region ChildItem<StructureRow>
        /// <summary>
        /// Parent row object.
        /// </summary>
        [XmlIgnore]
        public StructureRow myFile
        {
            get;
            // Only this assembly writes myFile directly. Other code sets the owning row through
            // the IChildItem parent property.
            internal set;
        }

        /// <summary>
        /// Explicit interface member that maps the generic parent onto myFile, so the parent a row
        /// collection sets is the same reference every neighbour lookup goes through.
        /// </summary>
        StructureRow IChildItem<StructureRow>.parent
        {
            get
            {
                return myFile;
            }
            set
            {
                myFile = value;
            }
        }

        #endregion

        #region CONSTANT

        //BLOCS_ACIER
        public string BlocMoise_X;
        /// <summary>
        /// No method of this class reads these block name strings apart from copier and, for
        /// BlocGardeCorps_X, the guard-rail and stair post code. Anything else that depends on them
        /// lives in the level classes.
        /// </summary>
        public string BlocMoiseR_X;
        public string BlocMoiseDemi_X;
        public string BlocMoiseDemiR_X;
        public string BlocPlancherDemi;
        public string BlocPlancherDemiPortX;
        public string BlocDiago_X;
        public string BlocDiago_H;
        public string BlocAmarrageLong_X;
        public string BlocAmarrageCourt_X;

        //BLOCS_ALU
        public string BlocPlancher;
        public string BlocAcces;
        public string BlocPlancherPortX;
        public string BlocAccesPortX;
        public string BlocVoleeMarche;
        public string BlocEscalierGCEntreeG;
        public string BlocEscalierGCEntreeAV;
        public string BlocEscalierGCSortieG;
        public string BlocEscalierGCSortieAV;
        public string BlocEscalierGCSortieD;
        public string BlocVoleeMarcheHaut;
        public string BlocVoleeMarcheHautSortieAvant;
        public string BlocVoleeMarcheBas;
        public string BlocVoleeMarcheBas050;
        public string BlocVoleeMarcheBas100;
        public string BlocVoleeMarcheBas150;
        public string BlocVoleeMarcheHautBas;
        public string blocGCLimonCoteHaut;
        public string blocGCLimonCoteBas;
        public string blocGCLimonFaceHaut;
        public string blocGCLimonFaceBas;

        //BLOCS_GARDE_CORPS
        public string BlocGardeCorps_X;

        /// <summary>
        /// BlocGardeCorps_X, declared just above, also acts as a switch. When it is non-empty,
        /// tracerPoteauEscalierAlu4p places four exterior corner posts and returns, and majGC adds
        /// guard rails on stair-edge levels. When it is empty, majGC still adds rails beside
        /// stair-edge neighbours.
        /// </summary>
        public string BlocGardeCorpsExt_X;
        public string BlocGardeCorpsInt_X;
        public float decalageGardeCorps;
        public string BlocPlinthe_X;
        #endregion

        #region VARIABLE GLOBALE

        /// <summary>
        /// The four side faces are created empty by the parameterless constructor, and copier
        /// copies them through FaceMaille.copier.
        /// </summary>
        public FaceMaille faceTop;
        public FaceMaille faceBottom;
        public FaceMaille faceLeft;
        public FaceMaille faceRight;

        //Définit le type d'escalier (utilisé uniquement par l'escalier en ALU)
        public string typEscalier = "4pVoleeAlu";

        //Décalage potentiel si GC intérieures (1 si décalage de 1X)
        public float futurDecalageAvG = 0f;
        /// <summary>
        /// Each of the four offsets is reset to 0 by majDecalagePoteau and decalagePoteauMulti,
        /// then possibly set to 1. It always changes together with the matching depart field, so an
        /// offset of 1 goes with configurationPoteau.departMontantExt.
        /// </summary>
        public float futurDecalageAvD = 0f;
        public float futurDecalageArG = 0f;
        public float futurDecalageArD = 0f;

        #endregion

        #region Accesseur

        /// <summary>
        /// Levels of this cell, ordered bottom to top: getUpperNiveau returns the next index and
        /// getLowerNiveau the previous one. The last entry is the top level, which the stair
        /// methods and decalagePoteauMulti inspect. The same index is used to pair a level with its
        /// counterpart in a neighbouring cell.
        /// </summary>
        public ChildItemCollection<MailleVolume, INiveau> niveaux { get; internal set; }

        public int idLongeurMaille { get; set; }
        /// <summary>
        /// These flags are plain settable state. The post, offset and guard-rail methods mostly
        /// read them on neighbouring cells, so every cell of the row must have its flags set before
        /// any of them runs.
        /// </summary>
        public bool isPlancher { get; set; }
        public bool isAcces { get; set; }
        public bool isPorteeX { get; set; }
        public bool isMur { get; set; }
        public bool isVide { get; set; }
        public bool isStructureVide { get; set; }
        public bool isEscalier { get; set; }
        public bool isMailleEntreeEsc { get; set; }
        public bool isMailleCoteEsc { get; set; }
        public bool isStabilisateur { get; set; }
        public bool isDiagoInt { get; set; }
        public bool isDiagoExt { get; set; }
        public bool isDiagoG { get; set; }
        public bool isDiagoD { get; set; }
        /// <summary>
        /// A cell counts as a clearance on an axis when the matching Degagement object is assigned.
        /// tracerPoteau then takes its posts from that object instead of from the structure.
        /// </summary>
        public bool isDegagement
        {
            get
            {
                return isDegagementX || isDegagementY;
            }
        }
        public bool isDegagementX
        {
            get
            {
                return degagementX != null;
            }
        }
        public bool isDegagementY
        {
            get
            {
                return degagementY != null;
            }
        }
        /// <summary>
        /// These three properties become true once createPoteauEsc has stored the corresponding
        /// stair post.
        /// </summary>
        public bool isPoteauNonSortie
        {
            get
            {
                return poteauNonSortie != null;
            }
        }
        public bool isPoteauSortie
        {
            get
            {
                return poteauSortie != null;
            }
        }
        public bool isPoteauPorteEscalier10p
        {
            get
            {
                return poteauPorteEscalier10p != null;
            }
        }
        /// <summary>
        /// Departs possibles: intérieur ou extérieur selon le niveau de la maille
        /// </summary>
        public string embase;
        /// <summary>
        /// Corner starts. Av goes with getAfterMaille and Ar with getBeforeMaille; G goes with
        /// getPrevMaille and D with getNextMaille, as the offset methods pair them. Each holds
        /// either departMontantInt or departMontantExt of configurationPoteau.
        /// </summary>
        public MontantDepart departAvG;
        public MontantDepart departAvD;
        public MontantDepart departArG;
        public MontantDepart departArD;
        public Degagement degagementX;
        public Degagement degagementY;

        /// <summary>
        /// The stair posts are set only by createPoteauEsc. The stair tracing methods dereference
        /// them without checks, on this cell and on its neighbours.
        /// </summary>
        protected Poteau poteauNonSortie;
        protected Poteau poteauPorteEscalier10p;
        protected Poteau poteauSortie;

        /// <summary>
        /// X1 is the cell's left edge, and X2 derives from it. For example, X1 = 3 and longueur =
        /// 2.5 give X2 = 5.5. The Y bounds come from the parent row through myFile.Y1 and
        /// myFile.Y2.
        /// </summary>
        public float X1;
        /// <summary>
        /// X2 = X1 + longueur
        /// </summary>
        public float X2
        {
            get
            {
                return X1 + longueur;
            }
        }
        public float longueur;

        /// <summary>
        /// Nombre de niveaux sur la maille
        /// </summary>
        public int nbNiveaux
        {
            get
            {
                return niveaux.Count;
            }
        }


        /// <summary>
        /// Compares this cell's position in its row with half the row size, using integer division.
        /// With 5 cells, Count / 2 = 2, so the cells at indices 2, 3 and 4 return true and the
        /// diagonals of the second half are mirrored.
        /// </summary>
        public bool isInverseDiagoIntExt
        {
            get
            {
                return myFile.mailles.IndexOf(this) >= myFile.mailles.Count / 2;
            }
        }
        /// <summary>
        /// Same rule one level up: the row's index among the structure's rows is compared with half
        /// the row count. With 4 rows, rows 2 and 3 return true. addDiagoG and addDiagoD pass this
        /// value to the levels.
        /// </summary>
        public bool isInverseDiagoGD
        {
            get
            {
                return myFile.myStructure.rows.IndexOf(myFile) >= myFile.myStructure.rows.Count / 2;
            }
        }

        /// <summary>
        /// configs possibles: GC - GC - M / GC - M - GC / GC - M - M - GC / ...
        /// seules les configs commençant par GC disponibles pour mailles de rive
        /// </summary>
        public ConfigurationPoteau configurationPoteau;
        #endregion

        #region Constructeur

        /// <summary>
        /// The collection is built with this cell as its owner, so levels added later get the cell
        /// as parent. The four faces start empty.
        /// </summary>
        public MailleVolume()
        {
            this.niveaux = new ChildItemCollection<MailleVolume, INiveau>(this);
            faceTop = new FaceMaille();
            faceBottom = new FaceMaille();
            faceLeft = new FaceMaille();
            faceRight = new FaceMaille();
        }

        /// <summary>
        /// Adds the heights of all levels except NiveauVide. For example, levels of 2.0, an empty
        /// level of 1.0, and 1.5 give 3.5. An empty stack gives 0.
        /// </summary>
        public float getHauteurMaille()
        {
            float hauteur = 0;
            foreach (INiveau level in this.niveaux)
            {
                if (!(level is NiveauVide))
                {
                    hauteur = hauteur + level.hauteur;
                }
            }
            return hauteur;

        }

        /// <summary>
        /// Wraps a given list of levels with this cell as owner. Unlike the parameterless
        /// constructor, this one does not create the four faces.
        /// </summary>
        public MailleVolume(IList<INiveau> niveaux)
        {
            this.niveaux = new ChildItemCollection<MailleVolume, INiveau>(this, niveaux);
        }
        #endregion

        #region Methode


        /// <summary>
        /// True only for a cell with no parent row and either no collection or an empty one.
        /// </summary>
        public bool isNull()
        {
            return myFile == null && (niveaux == null || niveaux.Count == 0);
        }

        /// <summary>
        /// On calcule le calcul des descentes de charges pour les niveaux plancher de la maille
        /// </summary>
        public void calculerDescentePlanchers(Plan myPlan, float indexEtagePlancherMax, float indexEtagePlancherDeuxiemeMax, int chargeExploitation)
        {
            // Each level gets a share factor from its index: 0.5 for the index that equals
            // indexEtagePlancherDeuxiemeMax, 1 for the one that equals indexEtagePlancherMax, and
            // 0 for every other level.
            foreach (INiveau niveau in this.niveaux)
            {
                float decompteP = 0f;
                // The index is looked up through the level's own myMaille, so the back-pointer
                // must be current (see reSynchroElements). If both float indices are equal, the
                // first test wins and the level gets 0.5, not 1.
                if (niveau.myMaille.niveaux.IndexOf(niveau) == indexEtagePlancherDeuxiemeMax)
                {
                    decompteP = 0.5f;
                }
                else if (niveau.myMaille.niveaux.IndexOf(niveau) == indexEtagePlancherMax)
                {
                    decompteP = 1f;
                }

                niveau.calculerDescentePlanchers(myPlan, decompteP, chargeExploitation);
            }
        }

        public void calculerDescenteMoise()
        {
            foreach (INiveau niveau in this.niveaux)
            {
                // Forwards the moise load pass to every level in stack order. The calculation
                // itself is done by each level.
                niveau.calculerDescenteMoise();
            }
        }

        /// <summary>
        /// On calcule le calcul des descentes de charges pour les montants
        /// </summary>
        public void calculerDescentePoteaux(Plan myPlan)
        {
            foreach (INiveau niveau in this.niveaux)
            {
                // Forwards the post load descent to every level, bottom to top, using the same
                // plan.
                niveau.calculerDescentePoteaux(myPlan);
            }
        }

        public void calculerSecondPassage(Plan myPlan)
        {
            foreach (INiveau niveau in this.niveaux)
            {
                // Forwards the second pass to every level in stack order. Like the other passes,
                // it produces nothing at the cell level.
                niveau.calculerSecondPassage(myPlan);
            }
        }

        public bool contientNivVide()
        {
            bool isVide = false;
            foreach (INiveau niveau in this.niveaux)
            {
                // The OR is kept across the whole loop with no early exit. The result is true if
                // any level is a NiveauVide, and false for an empty stack.
                isVide = isVide || niveau is NiveauVide;
            }

            return isVide;
        }
        public bool contientNivVideFranchissement()
        {
            bool isFranchissement = false;

            foreach (INiveau niveau in this.niveaux)
            {
                // Treats a void level, a NiveauPoutreCrab or a NiveauDegagementMoiseDiagCrab as a
                // crossing. Any one of them anywhere in the stack makes the result true.
                isFranchissement = isFranchissement
                    || niveau is NiveauVide
                    || niveau is NiveauPoutreCrab
                    || niveau is NiveauDegagementMoiseDiagCrab;
            }

            return isFranchissement;
        }

        public bool contientStab()
        {
            bool estStab = false;
            foreach (INiveau niveau in this.niveaux)
            {
                // Both stabiliser kinds count here. getIndexPremierNivStabClassique below looks
                // only for the plain NiveauStabilisateur.
                estStab = estStab || niveau is NiveauStabilisateur || niveau is NiveauStabilisateurBas;
            }

            return estStab;
        }
        public bool contientConsole()
        {
            bool estStab = false;
            foreach (INiveau niveau in this.niveaux)
            {
                // True if any level is a NiveauConsole, in any position. isDernierNiveauConsole
                // checks only the top level.
                estStab = estStab || niveau is NiveauConsole;
            }

            return estStab;
        }

        public int getIndexPremierNivStabClassique()
        {
            // Returns the index of the first plain NiveauStabilisateur. It also returns 0 when
            // there is none, which is the same value as a stabiliser found at the bottom. For
            // example, [A, Stab, Stab] gives 1.
            int index = 0;

            int iN = 0;
            foreach (INiveau niveau in this.niveaux)
            {                
                if (niveau is NiveauStabilisateur)
                {
                    index = iN;
                    break;
                }
                iN++;
            }

            return index;
        }

        public bool isDernierNiveauConsole()
        {
            // Last() throws InvalidOperationException on an empty stack, so callers must only ask
            // about cells that have levels.
            return niveaux.Last() is NiveauConsole;
        }


        /// <summary>
        /// Permet de recuperer le niveau juste au dessus d'un niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau d-dessus</returns>
        public INiveau getUpperNiveau(INiveau currentNiveau)
        {
            // Guards against null before the index lookup.
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // One index up in the stack. For the topmost level, index equals Count, the bounds
            // test fails and null is returned.
            int index = this.niveaux.IndexOf(currentNiveau) + 1;
            if (index >= 0 && index < this.niveaux.Count)
            {
                return this.niveaux[index];
            }
            return null;

        }
        /// <summary>
        /// Permet de recuperer le niveau juste en dessous d'un niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau en dessous</returns>
        public INiveau getLowerNiveau(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // One index down. For the bottom level, index becomes -1 and null is returned.
            int index = this.niveaux.IndexOf(currentNiveau) - 1;
            if (index >= 0 && index < this.niveaux.Count)
            {
                return this.niveaux[index];
            }
            return null;

        }

        /// <summary>
        /// Permet de recuperer le niveau a droite du niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau d'a coté</returns>
        public INiveau getNextNiveau(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // Reads the level at the same stack index in the neighbouring cell returned by
            // getNextMaille. This assumes the neighbour stacks its levels at matching indices. The
            // result is null when the row reports no neighbour.
            int indexNiv = this.niveaux.IndexOf(currentNiveau);
            if (indexNiv >= 0 && indexNiv < this.niveaux.Count)
            {
                MailleVolume nextMaille = this.myFile.getNextMaille(this);
                if (nextMaille == null)
                {
                    return null;
                }
                return nextMaille.niveaux[indexNiv];
            }
            return null;
        }

        /// <summary>
        /// Permet de recuperer le niveau a gauche du niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau d'a coté</returns>
        public INiveau getPrevNiveau(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // Mirror of getNextNiveau that uses getPrevMaille for the neighbour. The result is
            // null when there is no neighbour or the level is not in this cell.
            int indexNiv = this.niveaux.IndexOf(currentNiveau);
            if (indexNiv >= 0 && indexNiv < this.niveaux.Count)
            {
                MailleVolume prevMaille = this.myFile.getPrevMaille(this);
                if (prevMaille == null)
                {
                    return null;
                }
                return prevMaille.niveaux[indexNiv];
            }
            return null;
        }

        /// <summary>
        /// Permet de recuperer le niveau en dessous du niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau en dessous</returns>
        public INiveau getAfterNiveau(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // Same index lookup in the cell returned by getAfterMaille. majGC treats this side as
            // the bottom side, checked against isMurBottom.
            int indexNiv = this.niveaux.IndexOf(currentNiveau);
            if (indexNiv >= 0 && indexNiv < this.niveaux.Count)
            {
                MailleVolume afterMaille = this.myFile.getAfterMaille(this);
                if (afterMaille == null)
                {
                    return null;
                }
                return afterMaille.niveaux[indexNiv];
            }
            return null;
        }

        /// <summary>
        /// Permet de recuperer le niveau du dessus du niveau
        /// </summary>
        /// <param name="currentNiveau">Niveau de reférence</param>
        /// <returns>Le niveau d'en dessous</returns>
        public INiveau getBeforeNiveau(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }

            // Same index lookup in the cell returned by getBeforeMaille. majGC treats this side as
            // the top side, checked against isMurTop.
            int indexNiv = this.niveaux.IndexOf(currentNiveau);
            if (indexNiv >= 0 && indexNiv < this.niveaux.Count)
            {
                MailleVolume beforeMaille = this.myFile.getBeforeMaille(this);
                if (beforeMaille == null)
                {
                    return null;
                }
                return beforeMaille.niveaux[indexNiv];
            }
            return null;
        }
        #endregion

        #region ITracable Members

        public void tracer(Plan myPlan)
        {

            // Drawing is entirely delegated: each level draws itself on the plan, bottom to top.
            foreach (INiveau niveau in this.niveaux)
            {
                niveau.tracer(myPlan);
            }

        }

        /// <summary>
        /// Permet de tracer les poteaux pour une maille
        /// </summary>
        /// <param name="myPlan">Plan contenant le bloc</param>
        public void tracerPoteau(Plan myPlan)
        {

            // Void and wall cells carry no posts of their own. Their corners are left to the
            // surrounding cells.
            if (this.isVide || this.isMur)
            {
                return;
            }

            // nextMaille and prevMaille are the after and before neighbours, which decide the Y1
            // and Y2 edges. prevColMaille and afterColMaille are the previous and next neighbours,
            // which decide the X1 and X2 edges.
            MailleVolume nextMaille = this.myFile.getAfterMaille(this);
            MailleVolume prevMaille = this.myFile.getBeforeMaille(this);
            MailleVolume prevColMaille = this.myFile.getPrevMaille(this);
            MailleVolume afterColMaille = this.myFile.getNextMaille(this);
            // The previous neighbour of the after cell is the diagonal cell touching corner (X1,
            // Y1). isFdmBG uses it.
            MailleVolume prevPrevMaille = nextMaille == null ? null : nextMaille.myFile.getPrevMaille(nextMaille);
            bool isGCInt = this.myFile.myStructure.isGCInt;

            // Each flag marks a neighbour that belongs to a stair (the stair itself, its entry
            // cell or its side cell). A corner next to such a cell is skipped, leaving it to the
            // stair post code.
            bool isEscalierAv = nextMaille != null && (nextMaille.isMailleCoteEsc || nextMaille.isMailleEntreeEsc || nextMaille.isEscalier);
            bool isEscalierAp = prevMaille != null && (prevMaille.isMailleCoteEsc || prevMaille.isMailleEntreeEsc || prevMaille.isEscalier);
            bool isEscalierG = prevColMaille != null && (prevColMaille.isMailleCoteEsc || prevColMaille.isMailleEntreeEsc || prevColMaille.isEscalier);
            bool isEscalierD = afterColMaille != null && (afterColMaille.isMailleCoteEsc || afterColMaille.isMailleEntreeEsc || afterColMaille.isEscalier);

            // Checks the after neighbour of the previous cell, which is the same diagonal as
            // prevPrevMaille. The three tests are OR-ed into isRuptureG.
            bool isRuptureG = (prevColMaille != null && prevColMaille.myFile.getAfterMaille(prevColMaille) != null) && prevColMaille.myFile.getAfterMaille(prevColMaille).isMailleCoteEsc;
            bool isRuptureGEntree = prevColMaille != null && prevColMaille.myFile.getAfterMaille(prevColMaille) != null && prevColMaille.myFile.getAfterMaille(prevColMaille).isMailleEntreeEsc;
            bool isRuptureGEscalier = prevColMaille != null && prevColMaille.myFile.getAfterMaille(prevColMaille) != null && prevColMaille.myFile.getAfterMaille(prevColMaille).isEscalier;
            isRuptureG = isRuptureG || isRuptureGEntree || isRuptureGEscalier;

            // A side is exposed when there is no neighbour, the structure has no wall there (or
            // guard rails are interior) and this cell is not structure-vide. It is also exposed
            // when the neighbour's isPlancher equals this cell's isStructureVide: a normal cell
            // beside a non-plancher, or a structure-vide cell beside a plancher, provided that
            // neighbour is not a wall (unless isGCInt).
            bool isFdmG = (prevColMaille == null && (!myFile.myStructure.isMurLeft || isGCInt) && !isStructureVide)
                || (prevColMaille != null && prevColMaille.isPlancher == isStructureVide && (!prevColMaille.isMur || isGCInt));

            bool isFdmD = (afterColMaille == null && (!myFile.myStructure.isMurRight || isGCInt) && !isStructureVide)
                || (afterColMaille != null && afterColMaille.isPlancher == isStructureVide && (!afterColMaille.isMur || isGCInt));

            bool isFdmBas = (nextMaille == null && (!myFile.myStructure.isMurBottom || isGCInt) && !isStructureVide)
                || (nextMaille != null && nextMaille.isPlancher == isStructureVide && (!nextMaille.isMur || isGCInt));

            bool isFdmHaut = (prevMaille == null && (!myFile.myStructure.isMurTop || isGCInt) && !isStructureVide)
                || (prevMaille != null && prevMaille.isPlancher == isStructureVide && (!prevMaille.isMur || isGCInt));

            // Diagonal version of the exposure test for corner (X1, Y1). With no diagonal cell, it
            // requires no wall on either the bottom or the left side, unless guard rails are
            // interior.
            bool isFdmBG = (prevPrevMaille == null && ((!myFile.myStructure.isMurBottom && !myFile.myStructure.isMurLeft) || isGCInt) && !isStructureVide)
                || (prevPrevMaille != null && prevPrevMaille.isPlancher == isStructureVide && (!prevPrevMaille.isMur || isGCInt));

            // isNivVideG looks at the diagonal at corner (X1, Y2) through the before neighbour.
            // isNivVideD looks at the diagonal at corner (X2, Y1) through the next neighbour.
            // Either diagonal being non-plancher pushes that corner to an exterior post.
            bool isNivVideG = prevMaille != null && prevMaille.myFile.getPrevMaille(prevMaille) != null && !prevMaille.myFile.getPrevMaille(prevMaille).isPlancher;
            bool isNivVideD = afterColMaille != null && afterColMaille.myFile.getAfterMaille(afterColMaille) != null && !afterColMaille.myFile.getAfterMaille(afterColMaille).isPlancher;

            // A clearance post is used only when this cell and the neighbour on that axis both
            // have a clearance on it.
            bool isDegCol = prevColMaille != null && prevColMaille.isDegagementX && this.isDegagementX;
            bool isDegRow = nextMaille != null && nextMaille.isDegagementY && this.isDegagementY;
            // When both axes qualify, the axis with the higher clearance is kept. For example, X =
            // 2.0 and Y = 2.5 drop the X axis. On a tie, the X axis is kept.
            if (isDegCol && isDegRow)
            {
                if (degagementX.hauteurDegagement < degagementY.hauteurDegagement)
                {
                    isDegCol = false;
                }
                else
                {
                    isDegRow = false;
                }
            }

            // Corner (X1, Y1) is placed by every eligible cell unless a stair lies to the left,
            // ahead, or on the left diagonal.
            if (!isRuptureG && !isEscalierG && !isEscalierAv)
            {
                // Exterior when the left, bottom or diagonal side is exposed, otherwise interior.
                // In each case the post type comes from the clearance axis if one was kept, else
                // from the structure.
                if (isFdmG || isFdmBas || isFdmBG)
                {
                    if (isDegCol)
                    {
                        degagementX.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else if (isDegRow)
                    {
                        degagementY.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }

                }
                else
                {

                    if (isDegCol)
                    {
                        degagementX.poteauInt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else if (isDegRow)
                    {
                        degagementY.poteauInt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        myFile.myStructure.poteauInt.
                            addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }


                }
            }
            // Corner (X2, Y1) is placed here only when the next cell is absent or is neither
            // plancher nor structure-vide, and no stair lies ahead or to the right.
            if ((afterColMaille == null || (!afterColMaille.isPlancher && !afterColMaille.isStructureVide)) && !isEscalierAv && !isEscalierD)
            {
                // Stays true when there is no after neighbour. Otherwise it requires the diagonal
                // at (X2, Y1) to be missing, void or a wall, so an occupied diagonal stops this
                // cell from placing the corner.
                bool isMaillecolSuivanteVide = true;

                if (nextMaille != null)
                {
                    MailleVolume afterAfterMaille = nextMaille.myFile.getNextMaille(nextMaille);
                    isMaillecolSuivanteVide = afterAfterMaille == null || afterAfterMaille.isVide || afterAfterMaille.isMur;
                }

                if (isMaillecolSuivanteVide)
                {
                    // Exterior when the right or bottom side is exposed, or when the diagonal at
                    // (X2, Y1) is not a plancher.
                    if (isFdmD || isFdmBas || isNivVideD)
                    {
                        if (isDegCol)
                        {
                            degagementX.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                        }
                        else if (isDegRow)
                        {
                            degagementY.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                        }
                        else
                        {

                            myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);

                        }

                    }
                    else
                    {
                        if (isDegCol)
                        {
                            degagementX.poteauInt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                        }
                        else if (isDegRow)
                        {
                            degagementY.poteauInt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                        }
                        else
                        {
                            myFile.myStructure.poteauInt.addPoteau(myPlan, this.X2, this.myFile.Y1);

                        }


                    }
                }
            }

            // Corner (X1, Y2) follows the same rule on the before side: that neighbour must be
            // absent or neither plancher nor structure-vide, with no stair to the left or before.
            if ((prevMaille == null || (!prevMaille.isPlancher && !prevMaille.isStructureVide)) && !isEscalierG && !isEscalierAp)
            {
                if (isFdmHaut || isFdmG || isNivVideG)
                {
                    if (isDegCol)
                    {
                        degagementX.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else if (isDegRow)
                    {
                        degagementY.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);

                    }

                }
                else
                {
                    if (isDegCol)
                    {
                        degagementX.poteauInt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else if (isDegRow)
                    {
                        degagementY.poteauInt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        myFile.myStructure.poteauInt.addPoteau(myPlan, this.X1, this.myFile.Y2);

                    }

                }
            }
            // Corner (X2, Y2) needs both the next and the before neighbours to be free, as defined
            // above, and the diagonal reached through the before cell to be missing, void or a
            // wall.
            if ((afterColMaille == null || (!afterColMaille.isPlancher && !afterColMaille.isStructureVide))
                && (prevMaille == null || (!prevMaille.isPlancher && !prevMaille.isStructureVide)))
            {

                if (!isEscalierD && !isEscalierAp)
                {
                    bool isMaillecolSuivanteVide = true;

                    if (prevMaille != null)
                    {
                        MailleVolume afterBeforeMaille = prevMaille.myFile.getNextMaille(prevMaille);
                        isMaillecolSuivanteVide = afterBeforeMaille == null || afterBeforeMaille.isVide || afterBeforeMaille.isMur;
                    }

                    if (isMaillecolSuivanteVide)
                    {
                        // Unlike the other three corners, this one always uses the structure's
                        // posts and never a clearance post.
                        if (isFdmD || isFdmHaut)
                        {
                            myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);

                        }
                        else
                        {

                            myFile.myStructure.poteauInt.addPoteau(myPlan, this.X2, this.myFile.Y2);

                        }

                    }
                }

            }
        }

        /// <summary>
        /// Permet de tracer les poteaux pour un escalier-maille
        /// </summary>
        /// <param name="myPlan">Plan contenant le bloc</param>
        public void tracerPoteauEscalier(Plan myPlan)
        {

            // Chooses by the type of the top level. Only stair cells are handled. Aluminium stairs
            // and 4p steel MI stairs share the same four-post routine, each passing its own
            // exit-side flag.
            if (isEscalier && niveaux[niveaux.Count - 1] is NiveauEscalier10pAcier)
            {
                this.tracerPoteauEscalierAcier10p(myPlan);
            }
            else if (isEscalier && niveaux[niveaux.Count - 1] is NiveauEscalierAlu)
            {
                NiveauEscalierAlu niv = (NiveauEscalierAlu)niveaux.Last();
                tracerPoteauEscalierAlu4p(myPlan, niv.isSortieEscaluCote);
            }
            else if (isEscalier && niveaux[niveaux.Count - 1] is NiveauEscalier4pAcierMI)
            {
                NiveauEscalier4pAcierMI niv = (NiveauEscalier4pAcierMI)niveaux.Last();
                tracerPoteauEscalierAlu4p(myPlan, niv.isSortieEscaluCote);
            }

        }

        /// <summary>
        /// Permet de tracer les poteaux pour un escalier-maille aluminium
        /// </summary>
        /// <param name="myPlan">Plan contenant le bloc</param>
        public void tracerPoteauEscalierAlu4p(Plan myPlan, bool isSortieEscaluCote)
        {
            // Each flag is true when the row has a neighbour on that side holding a level at the
            // top level's index. The four names do not match the directions of the lookups they
            // call.
            bool plancherPrevNiv = getNextNiveau(niveaux[niveaux.Count - 1]) != null;
            bool plancherNextNiv = getPrevNiveau(niveaux[niveaux.Count - 1]) != null;
            bool plancherAfterNiv = getAfterNiveau(niveaux[niveaux.Count - 1]) != null;
            bool plancherBeforeNiv = getBeforeNiveau(niveaux[niveaux.Count - 1]) != null;

            // When a guard-rail block is configured, all four corners get exterior structure posts
            // and none of the stair-specific posts are used.
            if(!string.IsNullOrEmpty(BlocGardeCorps_X))
            {
                myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);
                return;
            }

            // The span direction flips with the parity of the level count. For example, isPorteeX
            // true with 4 levels gives false, and with 3 levels it stays true.
            bool isPorteeLongueurX = isPorteeX;

            if (niveaux.Count % 2 == 0)
            {
                isPorteeLongueurX = !isPorteeLongueurX;
            }


            // The orientation branch depends on whether the cell is longer in X than the row is
            // wide. Inside each branch, the span direction picks which two corners are exit-side
            // corners.
            if (longueur > myFile.largeur)
            {
                if (isPorteeLongueurX)
                {


                    // Equivalent to isSortieEscaluCote || (plancherAfterNiv || plancherNextNiv).
                    // With a side exit, both exit-side corners are always exterior structure
                    // posts. Otherwise a neighbour is needed to avoid the stair's non-exit post.
                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherAfterNiv || plancherNextNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }

                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherBeforeNiv || plancherNextNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }


                    // The two opposite corners ignore the exit flag. They become exterior
                    // structure posts only when a neighbour exists on one of the two sides meeting
                    // at that corner, and otherwise take poteauNonSortie.
                    if (plancherPrevNiv || plancherBeforeNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }


                    if (plancherPrevNiv || plancherAfterNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }



                }
                else
                {
                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherAfterNiv || plancherPrevNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }

                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherBeforeNiv || plancherPrevNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }

                    if (plancherNextNiv || plancherBeforeNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }


                    if (plancherNextNiv || plancherAfterNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                }

            }
            else
            {
                // Same four-corner logic for a cell no longer than the row's width. The exit-side
                // corners move to the Y2 edge, or to the Y1 edge when the span is not along X.
                if (isPorteeLongueurX)
                {


                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherBeforeNiv || plancherNextNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }

                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherBeforeNiv || plancherPrevNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }

                    if (plancherNextNiv || plancherAfterNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }


                    if (plancherPrevNiv || plancherAfterNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }



                }
                else
                {
                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherAfterNiv || plancherNextNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y1);
                    }

                    if (isSortieEscaluCote || (!isSortieEscaluCote && (plancherPrevNiv || plancherAfterNiv)))
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y1);
                    }

                    if (plancherNextNiv || plancherBeforeNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X1, this.myFile.Y2);
                    }


                    if (plancherPrevNiv || plancherBeforeNiv)
                    {
                        myFile.myStructure.poteauExt.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }
                    else
                    {
                        this.poteauNonSortie.addPoteau(myPlan, this.X2, this.myFile.Y2);
                    }
                }
            }
        }

        /// <summary>
        /// Met à jour les départs et les décalages des montants de la maille
        /// </summary>
        internal void majDecalagePoteau(bool isGCInt, int nbNiveau)
        {

            // Recomputes all four corner starts from scratch, so the result depends only on the
            // current neighbour flags and not on an earlier call.
            MailleVolume nextMaille = this.myFile.getAfterMaille(this);
            MailleVolume prevMaille = this.myFile.getBeforeMaille(this);
            MailleVolume prevColMaille = this.myFile.getPrevMaille(this);
            MailleVolume nextColMaille = this.myFile.getNextMaille(this);

            futurDecalageAvG = 0;
            futurDecalageAvD = 0;
            futurDecalageArG = 0;
            futurDecalageArD = 0;

            // Every corner starts interior with offset 0. The blocks below only ever switch a
            // corner to exterior with offset 1.
            departAvG = configurationPoteau.departMontantInt;
            departAvD = configurationPoteau.departMontantInt;
            departArG = configurationPoteau.departMontantInt;
            departArD = configurationPoteau.departMontantInt;

            // Here the isFdm flags mean the structure has a wall on that side and no neighbour
            // there. In tracerPoteau the same names mean the side is exposed.
            bool isFdmG = this.myFile.myStructure.isMurLeft && prevColMaille == null;
            bool isFdmD = this.myFile.myStructure.isMurRight && nextColMaille == null;
            bool isFdmBas = this.myFile.myStructure.isMurBottom && nextMaille == null;
            bool isFdmHaut = this.myFile.myStructure.isMurTop && prevMaille == null;

            // Corner AvG is a candidate when the after cell, the previous cell or their shared
            // diagonal is neither plancher nor wall, when interior guard rails meet a wall there,
            // or when this cell is a stair side or entry cell without a plancher. Each test is
            // reached only after the earlier ones fail, so the later neighbour accesses run only
            // when both neighbours exist.
            if ((nextMaille == null || (!nextMaille.isPlancher && !nextMaille.isMur))
                || (prevColMaille == null || (!prevColMaille.isPlancher && !prevColMaille.isMur))
                || (!nextMaille.myFile.getPrevMaille(nextMaille).isPlancher && !nextMaille.myFile.getPrevMaille(nextMaille).isMur)
                || (isGCInt && (nextMaille.isMur || prevColMaille.isMur || nextMaille.myFile.getPrevMaille(nextMaille).isMur))
                || !((!isMailleCoteEsc || isPlancher) && (!isMailleEntreeEsc || isPlancher)))
            {
                // A stabiliser cell goes exterior only when an adjacent cell on this corner is a
                // plancher or belongs to a stair.
                if (isStabilisateur)
                {
                    if ((prevColMaille != null &&
                        (prevColMaille.isPlancher || prevColMaille.isEscalier || prevColMaille.isMailleCoteEsc || prevColMaille.isMailleEntreeEsc))
                        ||
                        (nextMaille != null && (nextMaille.isPlancher || nextMaille.isEscalier || nextMaille.isMailleCoteEsc || nextMaille.isMailleEntreeEsc)))
                    {
                        departAvG = configurationPoteau.departMontantExt;
                        futurDecalageAvG = 1f;

                    }
                }
                else
                {
                    // Against a structure wall, the corner goes exterior only with interior guard
                    // rails or when both adjacent cells are missing or void. Away from walls,
                    // every candidate corner goes exterior.
                    if (isFdmG || isFdmBas)
                    {
                        if (isGCInt ||
                            ((prevColMaille == null || prevColMaille.isVide) &&
                            (nextMaille == null || nextMaille.isVide)))
                        {
                            departAvG = configurationPoteau.departMontantExt;
                            futurDecalageAvG = 1f;
                        }
                    }
                    else
                    {
                        departAvG = configurationPoteau.departMontantExt;
                        futurDecalageAvG = 1f;
                    }

                }
            }



            // Mirror of the AvG block for corner AvD, using the next neighbour and the diagonal
            // reached through the after cell.
            if ((nextMaille == null || (!nextMaille.isPlancher && !nextMaille.isMur))
                || (nextColMaille == null || (!nextColMaille.isPlancher && !nextColMaille.isMur))
                || (!nextMaille.myFile.getNextMaille(nextMaille).isPlancher && !nextMaille.myFile.getNextMaille(nextMaille).isMur)
                || (isGCInt && (nextMaille.isMur || nextColMaille.isMur || nextMaille.myFile.getNextMaille(nextMaille).isMur))
                || !((!isMailleCoteEsc || isPlancher) && (!isMailleEntreeEsc || isPlancher)))
            {
                if (isStabilisateur)
                {
                    if ((nextColMaille != null &&
                        (nextColMaille.isPlancher || nextColMaille.isEscalier || nextColMaille.isMailleCoteEsc || nextColMaille.isMailleEntreeEsc))
                        ||
                        (nextMaille != null && (nextMaille.isPlancher || nextMaille.isEscalier || nextMaille.isMailleCoteEsc || nextMaille.isMailleEntreeEsc)))
                    {
                        departAvD = configurationPoteau.departMontantExt;
                        futurDecalageAvD = 1f;
                    }
                }
                else
                {
                    if (isFdmD || isFdmBas)
                    {
                        if (isGCInt ||
                            ((nextMaille == null || nextMaille.isVide) &&
                            (nextColMaille == null || nextColMaille.isVide)))
                        {
                            departAvD = configurationPoteau.departMontantExt;
                            futurDecalageAvD = 1f;
                        }
                    }
                    else
                    {
                        departAvD = configurationPoteau.departMontantExt;
                        futurDecalageAvD = 1f;
                    }
                }
            }


            // Mirror for corner ArG, using the previous and before neighbours and the diagonal
            // reached through the previous cell.
            if ((prevColMaille == null || (!prevColMaille.isPlancher && !prevColMaille.isMur))
                || (prevMaille == null || (!prevMaille.isPlancher && !prevMaille.isMur))
                || (!prevColMaille.myFile.getBeforeMaille(prevColMaille).isPlancher && !prevColMaille.myFile.getBeforeMaille(prevColMaille).isMur)
                || (isGCInt && (prevColMaille.isMur || prevMaille.isMur || prevColMaille.myFile.getBeforeMaille(prevColMaille).isMur))
                || !((!isMailleCoteEsc || isPlancher) && (!isMailleEntreeEsc || isPlancher)))
            {
                if (isStabilisateur)
                {
                    if ((prevColMaille != null && (prevColMaille.isPlancher || prevColMaille.isMailleCoteEsc || prevColMaille.isMailleEntreeEsc || prevColMaille.isEscalier))
                        || (prevMaille != null && (prevMaille.isPlancher || prevMaille.isEscalier || prevMaille.isMailleCoteEsc || prevMaille.isMailleEntreeEsc)))
                    {
                        departArG = configurationPoteau.departMontantExt;
                        futurDecalageArG = 1f;
                    }
                }
                else
                {
                    if (isFdmG || isFdmHaut)
                    {
                        if (isGCInt ||
                            ((prevMaille == null || prevMaille.isVide) &&
                            (prevColMaille == null || prevColMaille.isVide)))
                        {
                            departArG = configurationPoteau.departMontantExt;
                            futurDecalageArG = 1f;
                        }
                    }
                    else
                    {
                        departArG = configurationPoteau.departMontantExt;
                        futurDecalageArG = 1f;
                    }
                }
            }


            // Mirror for corner ArD, using the before and next neighbours and the diagonal reached
            // through the before cell.
            if ((prevMaille == null || (!prevMaille.isPlancher && !prevMaille.isMur))
                || (nextColMaille == null || (!nextColMaille.isPlancher && !nextColMaille.isMur))
                || (!prevMaille.myFile.getNextMaille(prevMaille).isPlancher && !prevMaille.myFile.getNextMaille(prevMaille).isMur)
                || (isGCInt && (prevMaille.isMur || nextColMaille.isMur || prevMaille.myFile.getNextMaille(prevMaille).isMur))
                || !((!isMailleCoteEsc || isPlancher) && (!isMailleEntreeEsc || isPlancher)))
            {
                if (isStabilisateur)
                {
                    if ((nextColMaille != null &&
                        (nextColMaille.isPlancher || nextColMaille.isMailleCoteEsc || nextColMaille.isMailleEntreeEsc || nextColMaille.isEscalier))
                        || (prevMaille != null && (prevMaille.isPlancher || prevMaille.isEscalier || prevMaille.isMailleCoteEsc || prevMaille.isMailleEntreeEsc)))
                    {
                        departArD = configurationPoteau.departMontantExt;
                        futurDecalageArD = 1f;
                    }
                }
                else
                {
                    if (isFdmD || isFdmHaut)
                    {
                        if (isGCInt ||
                            ((prevMaille == null || prevMaille.isVide) &&
                            (nextColMaille == null || nextColMaille.isVide)))
                        {
                            departArD = configurationPoteau.departMontantExt;
                            futurDecalageArD = 1f;
                        }
                    }
                    else
                    {
                        departArD = configurationPoteau.departMontantExt;
                        futurDecalageArD = 1f;
                    }
                }
            }


            // A stair cell overrides everything above: all four corners become exterior with
            // offset 1.
            if (isEscalier)
            {
                departAvG = configurationPoteau.departMontantExt;
                futurDecalageAvG = 1f;
                departArG = configurationPoteau.departMontantExt;
                futurDecalageArG = 1f;
                departArD = configurationPoteau.departMontantExt;
                futurDecalageArD = 1f;
                departAvD = configurationPoteau.departMontantExt;
                futurDecalageAvD = 1f;
            }


            // Every call ends by setting the same base block name, whatever the corner results.
            this.embase = "SC_Embase";
        }

        /// <summary>
        /// Met à jour les départs et les décalages des montants de la maille (multidirectionnel)
        /// </summary>
        internal void decalagePoteauMulti(bool isGCInt, int nbNiveau)
        {

            // Variant of majDecalagePoteau that tests only the top level of each neighbour. Like
            // majDecalagePoteau, it recomputes every corner from interior with offset 0.
            MailleVolume nextMaille = this.myFile.getAfterMaille(this);
            MailleVolume prevMaille = this.myFile.getBeforeMaille(this);
            MailleVolume prevColMaille = this.myFile.getPrevMaille(this);
            MailleVolume nextColMaille = this.myFile.getNextMaille(this);

            futurDecalageAvG = 0;
            futurDecalageAvD = 0;
            futurDecalageArG = 0;
            futurDecalageArD = 0;

            departAvG = configurationPoteau.departMontantInt;
            departAvD = configurationPoteau.departMontantInt;
            departArG = configurationPoteau.departMontantInt;
            departArD = configurationPoteau.departMontantInt;

            // 1er Montant Haut Gauche

            if (nextMaille == null || !nextMaille.niveaux.Last().isPlancher || prevColMaille == null || !prevColMaille.niveaux.Last().isPlancher)
            {
                // Exterior when either adjacent cell is missing or its top level is not a
                // plancher.
                departAvG = configurationPoteau.departMontantExt;
                futurDecalageAvG = 1f;
            }
            else
            {
                // Both adjacent cells topped by a console also make the corner exterior, even
                // though their top levels are planchers.
                if (nextMaille != null && nextMaille.isDernierNiveauConsole() && prevColMaille != null && prevColMaille.isDernierNiveauConsole())
                {
                    departAvG = configurationPoteau.departMontantExt;
                    futurDecalageAvG = 1f;
                }
            }

            // 1er Montant Haut Droite

            if (nextMaille == null || !nextMaille.niveaux.Last().isPlancher || nextColMaille == null || !nextColMaille.niveaux.Last().isPlancher)
            {
                departAvD = configurationPoteau.departMontantExt;
                futurDecalageAvD = 1f;
            }
            else
            {
                if (nextMaille != null && nextMaille.isDernierNiveauConsole() && nextColMaille != null && nextColMaille.isDernierNiveauConsole())
                {
                    departAvD = configurationPoteau.departMontantExt;
                    futurDecalageAvD = 1f;
                }
            }

            // 1er Montant Bas Gauche

            if (isGCInt || (prevMaille != null && prevMaille.isStabilisateur))
            {
                // With interior guard rails, or a stabiliser before this cell, the rear corners
                // check both adjacent cells like the front ones do.
                if (prevColMaille == null || !prevColMaille.niveaux.Last().isPlancher || prevMaille == null || !prevMaille.niveaux.Last().isPlancher)
                {
                    departArG = configurationPoteau.departMontantExt;
                    futurDecalageArG = 1f;
                }
                else
                {
                    if (prevColMaille != null && prevColMaille.isDernierNiveauConsole() && prevMaille != null && prevMaille.isDernierNiveauConsole())
                    {
                        departArG = configurationPoteau.departMontantExt;
                        futurDecalageArG = 1f;
                    }
                }
            }
            else
            {
                // Otherwise only the column neighbour's top level decides, and a missing or
                // non-plancher before cell is ignored except in the console test.
                if (prevColMaille == null || !prevColMaille.niveaux.Last().isPlancher)
                {
                    departArG = configurationPoteau.departMontantExt;
                    futurDecalageArG = 1f;
                }
                else
                {
                    if (prevColMaille != null && prevColMaille.isDernierNiveauConsole() && prevMaille != null && prevMaille.isDernierNiveauConsole())
                    {
                        departArG = configurationPoteau.departMontantExt;
                        futurDecalageArG = 1f;
                    }

                }
            }


            // 1er Montant Bas Droite

            if (isGCInt || (prevMaille != null && prevMaille.isStabilisateur))
            {
                if (nextColMaille == null || !nextColMaille.niveaux.Last().isPlancher || prevMaille == null || !prevMaille.niveaux.Last().isPlancher)
                {
                    departArD = configurationPoteau.departMontantExt;
                    futurDecalageArD = 1f;
                }
                else
                {
                    if (nextColMaille != null && nextColMaille.isDernierNiveauConsole() && prevMaille != null && prevMaille.isDernierNiveauConsole())
                    {
                        departArD = configurationPoteau.departMontantExt;
                        futurDecalageArD = 1f;
                    }
                }
            }
            else
            {
                if (nextColMaille == null || !nextColMaille.niveaux.Last().isPlancher)
                {
                    departArD = configurationPoteau.departMontantExt;
                    futurDecalageArD = 1f;
                }
                else
                {
                    if (nextColMaille != null && nextColMaille.isDernierNiveauConsole() && prevMaille != null && prevMaille.isDernierNiveauConsole())
                    {
                        departArD = configurationPoteau.departMontantExt;
                        futurDecalageArD = 1f;
                    }

                }
            }

            // A stabiliser overrides each pair of corners by edge. With no before cell, the rear
            // pair goes back to interior with offset 0; with one, both rear corners become
            // exterior with offset 1. The front pair follows the same rule for the after cell.
            if (isStabilisateur)
            {
                if (prevMaille == null)
                {
                    departArG = configurationPoteau.departMontantInt;
                    futurDecalageArG = 0f;
                    departArD = configurationPoteau.departMontantInt;
                    futurDecalageArD = 0f;
                }
                else
                {
                    departArG = configurationPoteau.departMontantExt;
                    futurDecalageArG = 1f;
                    departArD = configurationPoteau.departMontantExt;
                    futurDecalageArD = 1f;
                }
                if (nextMaille == null)
                {
                    departAvG = configurationPoteau.departMontantInt;
                    futurDecalageAvG = 0f;
                    departAvD = configurationPoteau.departMontantInt;
                    futurDecalageAvD = 0f;
                }
                else
                {
                    departAvG = configurationPoteau.departMontantExt;
                    futurDecalageAvG = 1f;
                    departAvD = configurationPoteau.departMontantExt;
                    futurDecalageAvD = 1f;
                }
            }

            this.embase = "SC_Embase";
        }

        /// <summary>
        /// Returns true when the top level is a NiveauVide or null. Last() throws on an empty
        /// stack.
        /// </summary>
        public bool checkMailleVide()
        {
            int count = 1;
            INiveau lastNiv = niveaux.Last();

            return count > 0 && (lastNiv is NiveauVide || lastNiv == null || (lastNiv is NiveauConsole && lastNiv != niveaux.Last()));
        }

        public void tracerPoteauEscalierAcier10p(Plan myPlan)
        {
            // Places the posts of a 10-step steel stair and of the cells on either side of it.
            // Those neighbours are dereferenced without checks, so on the chosen axis both must
            // exist.
            MailleVolume nextMaille = this.myFile.getAfterMaille(this);
            MailleVolume prevMaille = this.myFile.getBeforeMaille(this);
            MailleVolume prevColMaille = this.myFile.getPrevMaille(this);
            MailleVolume nextColMaille = this.myFile.getNextMaille(this);

            // A cell longer than the row is wide runs along X. Its side cells are then the
            // previous and next cells, and its mid posts sit on the row's mid Y.
            if (longueur > myFile.largeur)
            {
                // Neighbour flags for the previous cell's top level: a flag is true only when a
                // level exists on that side and it is a plancher.
                bool plancherNextNiv = prevColMaille.getPrevNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]) != null
                    && prevColMaille.getPrevNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]).isPlancher;
                bool plancherAfterNiv = prevColMaille.getAfterNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]) != null
                    && prevColMaille.getAfterNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]).isPlancher;
                bool plancherBeforeNiv = prevColMaille.getBeforeNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]) != null
                    && prevColMaille.getBeforeNiveau(prevColMaille.niveaux[prevColMaille.niveaux.Count - 1]).isPlancher;

                // The diagonal cells reached through each side cell give two more plancher flags,
                // which decide that side cell's outer corners.
                MailleVolume prevMaillePrevCol = prevColMaille.myFile.getNextMaille(prevColMaille);

                bool plancherPrevNivPrevCol = prevMaillePrevCol != null && prevMaillePrevCol.getBeforeNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]) != null
                    && prevMaillePrevCol.getBeforeNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]).isPlancher;
                bool plancherPrevNivNextCol = prevMaillePrevCol != null && prevMaillePrevCol.getAfterNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]) != null
                    && prevMaillePrevCol.getAfterNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]).isPlancher;


                bool plancherAfterNeiv = nextColMaille.getNextNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]) != null
                    && nextColMaille.getNextNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]).isPlancher;
                bool plancherBeforeNivCol = nextColMaille.getPrevNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]) != null
                    && nextColMaille.getPrevNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]).isPlancher;
                bool plancherAfterNivBeforeCol = nextColMaille.getAfterNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]) != null
                    && nextColMaille.getAfterNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]).isPlancher;
                bool plancherBeforeNivBeforeCol = nextColMaille.getBeforeNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]) != null
                    && nextColMaille.getBeforeNiveau(nextColMaille.niveaux[nextColMaille.niveaux.Count - 1]).isPlancher;

                MailleVolume nextMailleNextCol = nextColMaille.myFile.getPrevMaille(nextColMaille);

                bool plancherNextNivPrevColContrepas = nextMailleNextCol != null && nextMailleNextCol.getBeforeNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]) != null
                    && nextMailleNextCol.getBeforeNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]).isPlancher;
                bool plancherNextNivPrevColNextContrepas = nextMailleNextCol != null && nextMailleNextCol.getAfterNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]) != null
                    && nextMailleNextCol.getAfterNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]).isPlancher;

                // The next cell's level, taken at this cell's top index, decides which end of the
                // stair gets the exit post and which gets the door post.
                if (nextColMaille.niveaux[niveaux.Count - 1].isPlancher)
                {

                    // Two posts are placed halfway across the row. For example, Y2 = 10 and
                    // largeur = 2 put them at Y = 9, at X1 and X2.
                    this.poteauPorteEscalier10p.addPoteau(myPlan, this.X1, this.myFile.Y2 - myFile.largeur / 2f);
                    this.poteauSortie.addPoteau(myPlan, this.X2, this.myFile.Y2 - myFile.largeur / 2f);

                    // A corner of the next cell gets an interior post only when planchers lie on
                    // both sides meeting there, otherwise an exterior one.
                    if (plancherAfterNeiv && plancherAfterNiv)
                    {
                        nextColMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y1);
                    }
                    else
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y1);
                    }

                    if (plancherBeforeNivBeforeCol && plancherAfterNeiv)
                    {
                        nextColMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y2);
                    }
                    else
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y2);
                    }

                    // The next cell's two corners along its X1 edge are fixed: exterior at Y1 and
                    // the exit post at Y2.
                    nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y1);

                    nextColMaille.poteauSortie.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y2);




                    // On the previous cell, a corner with any adjacent plancher gets an exterior
                    // structure post. Otherwise it takes that cell's own stair post, non-exit or
                    // door-carrying depending on the corner.
                    if (plancherNextNiv || plancherAfterNiv)
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y1);
                    }
                    else
                    {
                        prevColMaille.poteauNonSortie.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y1);
                    }


                    if (plancherNextNiv || plancherBeforeNiv)
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y2);
                    }
                    else
                    {
                        prevColMaille.poteauNonSortie.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y2);
                    }


                    if (plancherAfterNiv || plancherPrevNivNextCol)
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y1);
                    }
                    else
                    {
                        prevColMaille.poteauNonSortie.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y1);
                    }


                    if (plancherBeforeNiv || plancherPrevNivPrevCol)
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y2);
                    }
                    else
                    {
                        prevColMaille.poteauPorteEscalier10p.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y2);
                    }


                }
                else
                {

                    // Mirror case: the exit and door posts swap ends, and the roles of the
                    // previous and next cells swap with them.
                    this.poteauSortie.addPoteau(myPlan, this.X1, this.myFile.Y2 - myFile.largeur / 2f);
                    this.poteauPorteEscalier10p.addPoteau(myPlan, this.X2, this.myFile.Y2 - myFile.largeur / 2f);


                    if (plancherNextNiv && plancherAfterNiv)
                    {
                        prevColMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y1);
                    }
                    else
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y1);
                    }

                    if (plancherNextNiv && plancherBeforeNiv)
                    {
                        prevColMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y2);
                    }
                    else
                    {
                        prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X1, prevColMaille.myFile.Y2);
                    }

                    prevColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y2);

                    prevColMaille.poteauSortie.addPoteau(myPlan, prevColMaille.X2, prevColMaille.myFile.Y1);



                    if (plancherNextNivPrevColNextContrepas || plancherAfterNivBeforeCol)
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y1);
                    }
                    else
                    {
                        nextColMaille.poteauPorteEscalier10p.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y1);
                    }


                    if (plancherBeforeNivCol || plancherBeforeNivBeforeCol)
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y2);
                    }
                    else
                    {
                        nextColMaille.poteauNonSortie.addPoteau(myPlan, nextColMaille.X1, nextColMaille.myFile.Y2);
                    }


                    if (plancherAfterNeiv || plancherAfterNivBeforeCol)
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y1);
                    }
                    else
                    {
                        nextColMaille.poteauNonSortie.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y1);
                    }


                    if (plancherNextNivPrevColContrepas || plancherBeforeNivBeforeCol)
                    {
                        nextColMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y2);
                    }
                    else
                    {
                        nextColMaille.poteauNonSortie.addPoteau(myPlan, nextColMaille.X2, nextColMaille.myFile.Y2);
                    }


                }
            }
            else
            {
                // A cell no longer than the row is wide runs along the other axis. Its side cells
                // are the before and after cells, so those two must exist.
                bool plancherPrevNiv = prevMaille.getNextNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]) != null && prevMaille.getNextNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]).isPlancher;
                bool plancherNextNiv = prevMaille.getPrevNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]) != null && prevMaille.getPrevNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]).isPlancher;
                bool plancherBeforeNiv = prevMaille.getBeforeNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]) != null && prevMaille.getBeforeNiveau(prevMaille.niveaux[prevMaille.niveaux.Count - 1]).isPlancher;

                MailleVolume prevMaillePrevCol = prevMaille.myFile.getBeforeMaille(prevMaille);
                MailleVolume prevMailleNextCol = prevMaille.myFile.getPrevMaille(prevMaille);

                bool plancherPrevNivNextCol = prevMaillePrevCol != null && prevMaillePrevCol.getAfterNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]) != null
                    && prevMaillePrevCol.getAfterNiveau(prevMaillePrevCol.niveaux[prevMaillePrevCol.niveaux.Count - 1]).isPlancher;
                bool plancherNextNivNextCol = prevMailleNextCol != null && prevMailleNextCol.getAfterNiveau(prevMailleNextCol.niveaux[prevMailleNextCol.niveaux.Count - 1]) != null &&
                    prevMailleNextCol.getAfterNiveau(prevMailleNextCol.niveaux[prevMailleNextCol.niveaux.Count - 1]).isPlancher;

                bool plancherAfterNeiv = nextMaille.getNextNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]) != null
                    && nextMaille.getNextNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]).isPlancher;
                bool plancherBeforeNivCol = nextMaille.getPrevNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]) != null
                    && nextMaille.getPrevNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]).isPlancher;
                bool plancherAfterNivBeforeCol = nextMaille.getAfterNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]) != null
                    && nextMaille.getAfterNiveau(nextMaille.niveaux[nextMaille.niveaux.Count - 1]).isPlancher;

                MailleVolume nextMaillePrevCol = nextMaille.myFile.getNextMaille(nextMaille);
                MailleVolume nextMailleNextCol = nextMaille.myFile.getPrevMaille(nextMaille);

                bool plancherPrevNivPrevColNext = nextMaillePrevCol != null && nextMaillePrevCol.getBeforeNiveau(nextMaillePrevCol.niveaux[nextMaillePrevCol.niveaux.Count - 1]) != null
                    && nextMaillePrevCol.getBeforeNiveau(nextMaillePrevCol.niveaux[nextMaillePrevCol.niveaux.Count - 1]).isPlancher;
                bool plancherNextNivPrevColContrepas = nextMailleNextCol != null && nextMailleNextCol.getBeforeNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]) != null && nextMailleNextCol.getBeforeNiveau(nextMailleNextCol.niveaux[nextMailleNextCol.niveaux.Count - 1]).isPlancher;

                // The before cell's level at this cell's top index chooses the orientation of the
                // exit and door posts.
                if (prevMaille.niveaux[niveaux.Count - 1].isPlancher)
                {
                    // Posts sit halfway along X at X2 - longueur / 2. For example, X1 = 4 and
                    // longueur = 3 give X = 5.5, on the Y2 and Y1 edges.
                    this.poteauSortie.addPoteau(myPlan, this.X2 - longueur / 2f, this.myFile.Y2);
                    this.poteauPorteEscalier10p.addPoteau(myPlan, this.X2 - longueur / 2f, this.myFile.Y1);

                    if (plancherNextNiv && plancherBeforeNiv)
                    {
                        prevMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y2);
                    }
                    else
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y2);
                    }

                    if (plancherBeforeNiv && plancherPrevNiv)
                    {
                        prevMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y2);
                    }
                    else
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y2);
                    }

                    prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y1);
                    prevMaille.poteauSortie.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y1);

                    if (plancherBeforeNivCol || plancherAfterNivBeforeCol)
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y1);
                    }
                    else
                    {
                        nextMaille.poteauNonSortie.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y1);
                    }

                    if (plancherBeforeNivCol || plancherNextNivPrevColContrepas)
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y2);
                    }
                    else
                    {
                        nextMaille.poteauPorteEscalier10p.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y2);
                    }

                    if (plancherAfterNeiv || plancherAfterNivBeforeCol)
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y1);
                    }
                    else
                    {
                        nextMaille.poteauNonSortie.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y1);
                    }

                    if (plancherAfterNeiv || plancherPrevNivPrevColNext)
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y2);
                    }
                    else
                    {
                        nextMaille.poteauNonSortie.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y2);
                    }

                }
                else
                {
                    this.poteauPorteEscalier10p.addPoteau(myPlan, this.X2 - longueur / 2f, this.myFile.Y2);
                    this.poteauSortie.addPoteau(myPlan, this.X2 - longueur / 2f, this.myFile.Y1);

                    if (plancherAfterNivBeforeCol && plancherAfterNeiv)
                    {
                        nextMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y1);
                    }
                    else
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y1);
                    }

                    if (plancherAfterNivBeforeCol && plancherBeforeNivCol)
                    {
                        nextMaille.myFile.myStructure.poteauInt.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y1);
                    }
                    else
                    {
                        nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y1);
                    }

                    nextMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, nextMaille.X1, nextMaille.myFile.Y2);
                    nextMaille.poteauSortie.addPoteau(myPlan, nextMaille.X2, nextMaille.myFile.Y2);



                    if (plancherNextNivNextCol || plancherNextNiv)
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y1);
                    }
                    else
                    {
                        prevMaille.poteauNonSortie.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y1);
                    }


                    if (plancherNextNiv || plancherBeforeNiv)
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y2);
                    }
                    else
                    {
                        prevMaille.poteauNonSortie.addPoteau(myPlan, prevMaille.X1, prevMaille.myFile.Y2);
                    }


                    if (plancherPrevNiv || plancherPrevNivNextCol)
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y1);
                    }
                    else
                    {
                        prevMaille.poteauPorteEscalier10p.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y1);
                    }


                    if (plancherBeforeNiv || plancherPrevNiv)
                    {
                        prevMaille.myFile.myStructure.poteauExt.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y2);
                    }
                    else
                    {
                        prevMaille.poteauNonSortie.addPoteau(myPlan, prevMaille.X2, prevMaille.myFile.Y2);
                    }

                }

            }
        }

        public void tracerPoteauEscalierAcier4pMI()
        {
        }

        /// <summary>
        /// Must run before any stair tracing reaches this cell, whether as the stair or as a side
        /// cell, since those methods call addPoteau on these references directly.
        /// </summary>
        public void createPoteauEsc(Poteau poteauSortie, Poteau poteauNonSortie, Poteau poteauPorteEscalier10p)
        {
            this.poteauSortie = poteauSortie;
            this.poteauNonSortie = poteauNonSortie;
            this.poteauPorteEscalier10p = poteauPorteEscalier10p;
        }

        /// <summary>
        /// Empties the stack only. Flags, faces and the parent row are kept.
        /// </summary>
        public void clear()
        {
            niveaux.Clear();
        }

        /// <summary>
        /// Retourne la longueur maximum de la maille
        /// </summary>
        /// <returns> Longueur maximum (float) niveau </returns>
        public float getLongueurMax()
        {
            // Takes the largest longueurNiv over all levels and divides it by 100. For example, a
            // maximum of 250 returns 2.5. An empty stack returns 0.
            float longueurMaille = 0;

            foreach (INiveau niveau in this.niveaux)
            {
                if (niveau.longueurNiv > longueurMaille)
                {
                    longueurMaille = niveau.longueurNiv;
                }

            }

            return longueurMaille / 100;
        }

        /// <summary>
        /// Intègre les garde-corps
        /// </summary>
        public void majGC(Plan myPlan)
        {
            // Only plancher NiveauCrab levels receive side guard rails. All other levels fall to
            // the stair branch at the end of the loop.
            bool isGCInt = myFile.myStructure.isGCInt;
            int iNiv = 0;

            foreach (INiveau niv in niveaux)
            {
                if (niv is NiveauCrab && niv.isPlancher)
                {
                    float futHauteur = 0;
                    float futLongueur = 0;
                    // A top level with nothing above passes its own height as both the height and
                    // the length.
                    if (getUpperNiveau(niv) == null)
                    {
                        // Dernier palier : hauteur du niveau
                        futHauteur = niv.hauteur;
                        futLongueur = niv.hauteur;
                    }
                    else
                    {
                        // Au dessus du sol (niveaux acces ou planchers 0):
                        futHauteur = 0;
                        futLongueur = 0;
                        // Lower levels pass 0, except access cells with 1.50 guard rails, which
                        // get 1.50 on the length when isPorteeX and on the height otherwise.
                        if (isAcces)
                        {
                            if (myFile.myStructure.isGC1m50)
                            {
                                if (isPorteeX)
                                {
                                    futLongueur = 1.50f;
                                }
                                else
                                {
                                    futHauteur = 1.50f;
                                }
                            }

                        }

                    }

                    // All four sides follow one rule. A side gets a rail when there is no
                    // neighbour and the structure has no wall on that side (or rails are
                    // interior). It also gets one when the neighbour level is not a plancher, not
                    // a wall (unless isGCInt), not a stair level, and not a crab level in a
                    // stair-edge cell while a guard-rail block is set.
                    NiveauCrab nivCast = (NiveauCrab)niv;
                    INiveau niveauPrevBottom = getAfterNiveau(nivCast);
                    INiveau niveauPrevTop = getBeforeNiveau(nivCast);
                    INiveau niveauPrevLeft = getPrevNiveau(nivCast);
                    INiveau niveauPrevRight = getNextNiveau(nivCast);

                    // 1) GC Extérieures:
                    if (niveauPrevBottom == null)
                    {
                        // Aucun niveau contenu n'est superieur : on met une GC dans la demi-maille:
                        // Uniquement si mur  côte completé + interieur (vice-versa aussi)
                        if (!myFile.myStructure.isMurBottom || isGCInt)
                        {
                            nivCast.addGardeCorpsExt(futHauteur);
                        }
                    }
                    else
                    {
                        // Les niveaux en dessous d'un plancher n'ont pas de GC:
                        if (!niveauPrevBottom.isPlancher)
                        {
                            // Uniquement si mur  côte completé + interieur (vice-versa) / S'il s'agit d'un mur :
                            if (!(niveauPrevBottom is NiveauMur) || isGCInt)
                            {
                                // Stair levels next to this level never trigger a rail, whatever
                                // the wall and interior settings.
                                if ((!(niveauPrevBottom is NiveauEscalier10pAcier))
                                    && (!(niveauPrevBottom is NiveauEscalierAlu))
                                    && (!(niveauPrevBottom is NiveauEscalier4pAcierMI)))
                                {
                                    // A neighbouring crab level in a stair side or entry cell
                                    // blocks the rail only when BlocGardeCorps_X is set. With no
                                    // block configured, the rail is added as usual.
                                    if (niveauPrevBottom is NiveauCrab)
                                    {
                                        NiveauCrab niveauPrevBottomCrab = (NiveauCrab)niveauPrevBottom;
                                        //Pas de GC sur la premiere maille de l'echallier d escalier
                                        if (
                                            (!(niveauPrevBottomCrab.myMaille.isMailleCoteEsc ||
                                            niveauPrevBottomCrab.myMaille.isMailleEntreeEsc)) || String.IsNullOrEmpty(BlocGardeCorps_X)
                                            )
                                        {
                                            nivCast.addGardeCorpsExt(futHauteur);
                                        }
                                    }
                                    else
                                    {
                                        nivCast.addGardeCorpsExt(futHauteur);
                                    }
                                }
                            }
                        }
                    }

                    // 2) GC Intérieures:
                    if (niveauPrevTop == null)
                    {
                        // Aucun niveau contenu n'est superieur : on met une GC dans la demi-maille:
                        // Uniquement si mur  côte completé + interieur (vice-versa aussi)
                        if (!myFile.myStructure.isMurTop || isGCInt)
                        {
                            // The top and bottom rails take futHauteur, while the left and right
                            // rails take futLongueur.
                            nivCast.addGardeCorpsInt(futHauteur);
                        }
                    }
                    else
                    {
                        // Les niveaux en dessous d'un plancher n'ont pas de GC:
                        if (!niveauPrevTop.isPlancher)
                        {
                            // Uniquement si mur  côte completé + interieur (vice-versa) / S'il s'agit d'un mur :
                            if (!(niveauPrevTop is NiveauMur) || isGCInt)
                            {
                                if ((!(niveauPrevTop is NiveauEscalier10pAcier))
                                    && (!(niveauPrevTop is NiveauEscalierAlu))
                                    && (!(niveauPrevTop is NiveauEscalier4pAcierMI)))
                                {
                                    if (niveauPrevTop is NiveauCrab)
                                    {
                                        NiveauCrab niveauPrevTopCrab = (NiveauCrab)niveauPrevTop;
                                        //Pas de GC sur la premiere maille de l'echallier d escalier
                                        if (
                                            (!(niveauPrevTopCrab.myMaille.isMailleCoteEsc ||
                                            niveauPrevTopCrab.myMaille.isMailleEntreeEsc)) || String.IsNullOrEmpty(BlocGardeCorps_X)
                                            )
                                        {
                                            nivCast.addGardeCorpsInt(futHauteur);
                                        }
                                    }
                                    else
                                    {
                                        nivCast.addGardeCorpsInt(futHauteur);
                                    }
                                }
                            }
                        }
                    }


                    // 3) GC G:
                    if (niveauPrevLeft == null)
                    {
                        // Aucun niveau contenu n'est superieur : on met une GC dans la demi-maille:
                        // Uniquement si mur  côte completé + interieur (vice-versa aussi)
                        if (!myFile.myStructure.isMurLeft || isGCInt)
                        {
                            nivCast.addGardeCorpsG(futLongueur);
                        }
                    }
                    else
                    {
                        // Les niveaux en dessous d'un plancher n'ont pas de GC:
                        if (!niveauPrevLeft.isPlancher)
                        {
                            // Uniquement si mur  côte completé + interieur (vice-versa) / S'il s'agit d'un mur :
                            if (!(niveauPrevLeft is NiveauMur) || isGCInt)
                            {
                                if ((!(niveauPrevLeft is NiveauEscalier10pAcier))
                                    && (!(niveauPrevLeft is NiveauEscalierAlu))
                                    && (!(niveauPrevLeft is NiveauEscalier4pAcierMI)))
                                {
                                    if (niveauPrevLeft is NiveauCrab)
                                    {
                                        NiveauCrab niveauPrevLeftCrab = (NiveauCrab)niveauPrevLeft;
                                        //Pas de GC sur la premiere maille de l'echallier d escalier
                                        if (
                                            (!(niveauPrevLeftCrab.myMaille.isMailleCoteEsc ||
                                            niveauPrevLeftCrab.myMaille.isMailleEntreeEsc)) || String.IsNullOrEmpty(BlocGardeCorps_X)
                                            )
                                        {
                                            nivCast.addGardeCorpsG(futLongueur);
                                        }
                                    }
                                    else
                                    {
                                        nivCast.addGardeCorpsG(futLongueur);
                                    }
                                }
                            }
                        }
                    }

                    // 4) GC D:
                    if (niveauPrevRight == null)
                    {
                        // Aucun niveau contenu n'est superieur : on met une GC dans la demi-maille:
                        // Uniquement si mur  côte completé + interieur (vice-versa aussi)
                        if (!myFile.myStructure.isMurRight || isGCInt)
                        {
                            nivCast.addGardeCorpsD(futLongueur);
                        }
                    }
                    else
                    {
                        // Les niveaux en dessous d'un plancher n'ont pas de GC:
                        if (!niveauPrevRight.isPlancher)
                        {
                            // Uniquement si mur  côte completé + interieur (vice-versa) / S'il s'agit d'un mur :
                            if ((!(niveauPrevRight is NiveauMur) || isGCInt)
                                && (!(niveauPrevRight is NiveauEscalier10pAcier))
                                && (!(niveauPrevRight is NiveauEscalierAlu))
                                && (!(niveauPrevRight is NiveauEscalier4pAcierMI)))
                            {
                                // Same test as the other three sides, with the wall and stair
                                // checks merged into a single condition.
                                if (niveauPrevRight is NiveauCrab)
                                {
                                    NiveauCrab niveauPrevRightCrab = (NiveauCrab)niveauPrevRight;
                                    //Pas de GC sur la premiere maille de l'echallier d escalier
                                    if (
                                        (!(niveauPrevRightCrab.myMaille.isMailleCoteEsc ||
                                            niveauPrevRightCrab.myMaille.isMailleEntreeEsc)) || String.IsNullOrEmpty(BlocGardeCorps_X)
                                        )
                                    {
                                        nivCast.addGardeCorpsD(futLongueur);
                                    }
                                }
                                else
                                {
                                    nivCast.addGardeCorpsD(futLongueur);
                                }
                            }
                        }
                    }


                    #region Insertion GC Escalier
                    /*
                    GC mailles escalier (sauf premiere et derniere meme si rupture de pente
                    */
                }


                else
                {
                    // Non-plancher crab levels in a stair-edge cell get stair guard rails only
                    // when a guard-rail block is configured.
                    if (niv is NiveauCrab && !niv.isPlancher && !String.IsNullOrEmpty(BlocGardeCorps_X)
                        && (isMailleCoteEsc || isMailleEntreeEsc))
                    {
                        // The top index gets the closing variant. For example, with 4 levels,
                        // indices 0 to 2 call addGCMDSEScalier and index 3 calls
                        // addGCMDSFinEScalier.
                        if (iNiv < (niveaux.Count - 1))
                        {
                            ((NiveauCrab)niv).addGCMDSEScalier();
                        }
                        else
                        {
                            ((NiveauCrab)niv).addGCMDSFinEScalier();
                        }
                    }
                    else if (niv is NiveauEscalier10pAcier)
                    {
                        ((NiveauEscalier10pAcier)niv).addGCEscalier(iNiv >= (niveaux.Count - 1));
                    }
                    else if (niv is NiveauEscalierAlu)
                    {
                        ((NiveauEscalierAlu)niv).addGCEscAlu(myPlan);
                    }
                    #endregion

                }

                // The counter advances for every level, whichever branch it took, so it stays
                // equal to the level's index in the stack.
                iNiv++;
            }
        }

        /// <summary>
        /// Each diagonal flag is checked separately, so any combination of the four can be added in
        /// one call.
        /// </summary>
        public void majDiag()
        {
            if (isDiagoInt)
            {
                addDiagoInt();
            }
            if (isDiagoExt)
            {
                addDiagoExt();
            }
            if (isDiagoG)
            {
                addDiagoG();
            }
            if (isDiagoD)
            {
                addDiagoD();
            }
        }

        #region Diagonal
        /// <summary>
        /// Only levels implementing IMultidirectionnel take diagonals, and the others are skipped.
        /// The interior and exterior diagonals use the inversion computed from the cell's position
        /// in its row.
        /// </summary>
        public void addDiagoInt()
        {
            foreach (INiveau niv in niveaux)
            {
                if (niv is IMultidirectionnel)
                {
                    ((IMultidirectionnel)niv).addDiagoInt(this.isInverseDiagoIntExt);
                }
            }
        }

        public void addDiagoExt()
        {
            foreach (INiveau niv in niveaux)
            {
                if (niv is IMultidirectionnel)
                {
                    ((IMultidirectionnel)niv).addDiagoExt(this.isInverseDiagoIntExt);
                }
            }
        }

        /// <summary>
        /// The left and right diagonals use the row's position in the structure instead, through
        /// isInverseDiagoGD.
        /// </summary>
        public void addDiagoG()
        {
            foreach (INiveau niv in niveaux)
            {
                if (niv is IMultidirectionnel)
                {
                    ((IMultidirectionnel)niv).addDiagoG(this.isInverseDiagoGD);
                }
            }
        }

        public void addDiagoD()
        {
            foreach (INiveau niv in niveaux)
            {
                if (niv is IMultidirectionnel)
                {
                    ((IMultidirectionnel)niv).addDiagoD(this.isInverseDiagoGD);
                }
            }
        }
        #endregion

        /// <summary>
        /// Scans upward and keeps the last level before the first NiveauVide. For example, [A, B,
        /// Vide, C] gives B. If the bottom level is void, the bottom level itself is returned.
        /// First() throws on an empty stack.
        /// </summary>
        public INiveau getLastNiveau()
        {
            INiveau niv = niveaux.First();
            int iMax = niveaux.Count;
            for (int i = 0; i <= iMax - 1; i++)
            {
                if (niveaux[i] is NiveauVide)
                {
                    break;
                }
                else
                {
                    niv = niveaux[i];
                }
            }
            return niv;

        }

        /// <summary>
        /// Points every level's myMaille back at this cell. calculerDescentePlanchers reads indices
        /// through that back-pointer, so it must be current.
        /// </summary>
        public void reSynchroElements()
        {
            foreach (INiveau niv in niveaux)
            {
                niv.myMaille = this;
            }
        }

        /// <summary>
        /// Builds a new cell holding the flags, faces, position, length and the listed block names
        /// of this one.
        /// </summary>
        public MailleVolume copier()
        {
            MailleVolume maillePasVolume = new MailleVolume();

            // The pole configuration is copied through its own copier only when one is present;
            // otherwise the copy's configurationPoteau stays null.
            if (configurationPoteau != null)
            {
                maillePasVolume.configurationPoteau = this.configurationPoteau.copier();
            }
            maillePasVolume.idLongeurMaille = this.idLongeurMaille;
            maillePasVolume.isPlancher = this.isPlancher;
            maillePasVolume.isAcces = this.isAcces;
            maillePasVolume.isPorteeX = this.isPorteeX;
            maillePasVolume.isMur = this.isMur;
            maillePasVolume.isVide = this.isVide;
            maillePasVolume.isStructureVide = this.isStructureVide;
            maillePasVolume.typEscalier = this.typEscalier;
            maillePasVolume.isMailleCoteEsc = this.isMailleCoteEsc;
            maillePasVolume.isMailleEntreeEsc = this.isMailleEntreeEsc;
            maillePasVolume.isStabilisateur = this.isStabilisateur;
            maillePasVolume.isDiagoInt = this.isDiagoInt;
            maillePasVolume.isDiagoExt = this.isDiagoExt;
            maillePasVolume.isDiagoG = this.isDiagoG;
            maillePasVolume.isDiagoD = this.isDiagoD;
            maillePasVolume.isEscalier = this.isEscalier;

            // Each face must be non-null here, since its copier is called directly.
            maillePasVolume.faceBottom = this.faceBottom.copier();
            maillePasVolume.faceTop = this.faceTop.copier();
            maillePasVolume.faceLeft = this.faceLeft.copier();
            maillePasVolume.faceRight = this.faceRight.copier();

            maillePasVolume.X1 = this.X1;
            maillePasVolume.longueur = this.longueur;
            maillePasVolume.BlocMoise_X = this.BlocMoise_X;
            maillePasVolume.BlocMoiseR_X = this.BlocMoiseR_X;
            maillePasVolume.BlocDiago_X = this.BlocDiago_X;
            maillePasVolume.BlocDiago_H = this.BlocDiago_H;
            maillePasVolume.BlocAmarrageLong_X = this.BlocAmarrageLong_X;
            maillePasVolume.BlocPlancher = this.BlocPlancher;
            maillePasVolume.BlocAcces = this.BlocAcces;
            maillePasVolume.BlocPlancherPortX = this.BlocPlancherPortX;
            maillePasVolume.BlocAccesPortX = this.BlocAccesPortX;
            maillePasVolume.BlocGardeCorps_X = this.BlocGardeCorps_X;
            maillePasVolume.BlocGardeCorpsInt_X = this.BlocGardeCorpsInt_X;
            maillePasVolume.BlocGardeCorpsExt_X = this.BlocGardeCorpsExt_X;
            maillePasVolume.decalageGardeCorps = this.decalageGardeCorps;
            maillePasVolume.BlocPlinthe_X = this.BlocPlinthe_X;
            // The parent row reference is shared, not cloned. The copy can use neighbour lookups,
            // although the row's own list is not changed here.
            maillePasVolume.myFile = this.myFile;

            if (this.niveaux != null && this.niveaux.Count > 0)
            {
                // The foreach casts every level to IMultidirectionnel, so a level that does not
                // implement it throws InvalidCastException.
                foreach (IMultidirectionnel src in this.niveaux)
                {
                    src.copier().myMaille = maillePasVolume;
                    maillePasVolume.niveaux.Add(src.copier());
                }
            }

            return maillePasVolume;
        }

        #endregion
    }
}
