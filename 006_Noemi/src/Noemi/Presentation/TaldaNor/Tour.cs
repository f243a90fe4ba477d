/*
 * Chooses, for one terminal cell (Tour4P) or a list of them (Tour6P), which single side of a cell
 * gets the EntreeBas flag and which sides get EntreeHaut flags. The EntreeBas side comes from
 * eight phases in the base class, run from strictest to loosest. Each phase tests the sides in the
 * order top, right, bottom, left, marks at most one side through the IsEntreeBas* flags and
 * increments the shared nbEntreesBas counter. Phases one to four need a usable neighbour on that
 * side, phases five to eight need none, and within each group the 150 size and floor-rotation
 * rules are relaxed one by one. EntreeHaut flags come from console and liaison neighbours and read
 * the EntreeBas flags, so setCadreEntreeBas should run before setCadreEntreeHaut.
 */
using Noemi.Metier;
using Noemi.Presentation;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Classe définissant les entrées de tour
    /// </summary>
    public abstract class Tour
    {
        /// <summary>
        /// Set by the subclass constructors; in setCadreEntreeBas it decides whether neighbours are
        /// looked up one cell or two cells away.
        /// </summary>
        protected om_Structure typeStructure;
        /// <summary>
        /// Incremented by every phase that marks a side and never reset here, so in Tour6P it sums
        /// the marked sides over all cells of listIMaille and over repeated calls.
        /// </summary>
        protected int nbEntreesBas;

        /// <summary>
        ///  Phase 1 : bas de dimension 150 selon la rotation de plancher
        /// </summary>
        protected void CadreEntreeBasPhase1(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phase 1 : bas de dimension 150 selon la rotation de plancher
            if (mailleHaut != null && !iMaille.tMaille[eloc.HAUT].isTec && !iMaille.tMaille[eloc.HAUT].isExtension && !iMaille.tMaille[eloc.HAUT].isMur
                && (iMaille.rWidth.cmDimension == 150 && !iMaille.isRotationPlancher) && iMaille._gMaille.cadreTop != null)
            {
                // Phase 1 is the strictest test. The neighbour must exist, the adjacent cell on
                // that side must not be TEC, extension or wall, the frame on that side must exist,
                // and size and rotation must fit: width 150 without floor rotation allows top or
                // bottom, height 150 with rotation allows right or left. Example: width 150,
                // rotation false, usable top neighbour and cadreTop set, so top is marked and the
                // method returns before right is tested.
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite != null && !iMaille.tMaille[eloc.DROITE].isTec && !iMaille.tMaille[eloc.DROITE].isExtension && !iMaille.tMaille[eloc.DROITE].isMur
                 && (iMaille.rHeight.cmDimension == 150 & iMaille.isRotationPlancher) && iMaille._gMaille.cadreRight != null)
            {
                // Reached only when top failed; the early returns turn the top, right, bottom,
                // left order into a priority, so one call sets at most one flag.
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas != null && !iMaille.tMaille[eloc.BAS].isTec && !iMaille.tMaille[eloc.BAS].isExtension && !iMaille.tMaille[eloc.BAS].isMur
                 && (iMaille.rWidth.cmDimension == 150 && !iMaille.isRotationPlancher) && iMaille._gMaille.cadreBottom != null)
            {
                // Same rule as top: width 150 and no rotation, since top and bottom are the sides
                // tied to the width.
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche != null && !iMaille.tMaille[eloc.GAUCHE].isTec && !iMaille.tMaille[eloc.GAUCHE].isExtension && !iMaille.tMaille[eloc.GAUCHE].isMur
                 && (iMaille.rHeight.cmDimension == 150 && iMaille.isRotationPlancher) && iMaille._gMaille.cadreLeft != null)
            {
                // Last side, so no return is needed; if this test also fails the call changes
                // nothing and the caller goes on to the next phase.
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        ///  Phase 2 : bas de dimension 150 sans tenir compte de la rotation
        /// </summary>
        protected void CadreEntreeBasPhase2(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phase 2 : bas de dimension 150 sans tenir compte de la rotation
            if (mailleHaut != null && !iMaille.tMaille[eloc.HAUT].isTec && !iMaille.tMaille[eloc.HAUT].isExtension && !iMaille.tMaille[eloc.HAUT].isMur
                && iMaille.rWidth.cmDimension == 150
                    && iMaille._gMaille.cadreTop != null)
            {
                // Phase 2 drops the rotation rule but keeps the size rule: width 150 still governs
                // top and bottom, height 150 right and left. Example: width 120, height 150,
                // rotation false, usable right neighbour with cadreRight; Phase 1 sets nothing,
                // here top fails on width and right is marked.
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite != null && !iMaille.tMaille[eloc.DROITE].isTec && !iMaille.tMaille[eloc.DROITE].isExtension && !iMaille.tMaille[eloc.DROITE].isMur
                && iMaille.rHeight.cmDimension == 150
                    && iMaille._gMaille.cadreRight != null)
            {
                // A rotated cell with height 150 could already have taken this side in Phase 1, so
                // this branch mostly matters for cells without rotation.
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas != null && !iMaille.tMaille[eloc.BAS].isTec && !iMaille.tMaille[eloc.BAS].isExtension && !iMaille.tMaille[eloc.BAS].isMur
                && iMaille.rWidth.cmDimension == 150
                    && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche != null && !iMaille.tMaille[eloc.GAUCHE].isTec && !iMaille.tMaille[eloc.GAUCHE].isExtension && !iMaille.tMaille[eloc.GAUCHE].isMur
                && iMaille.rHeight.cmDimension == 150
                    && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 3 : bas selon la rotation de plancher sans tenir compte de la dimension
        /// </summary>
        protected void CadreEntreeBasPhase3(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phase 3 : bas selon la rotation de plancher sans tenir compte de la dimension
            if (mailleHaut != null && !iMaille.tMaille[eloc.HAUT].isTec && !iMaille.tMaille[eloc.HAUT].isExtension && !iMaille.tMaille[eloc.HAUT].isMur
                && !iMaille.isRotationPlancher
                && iMaille._gMaille.cadreTop != null)
            {
                // Phase 3 keeps only the rotation rule: without floor rotation only top and bottom
                // qualify, with it only right and left, whatever the cell size.
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite != null && !iMaille.tMaille[eloc.DROITE].isTec && !iMaille.tMaille[eloc.DROITE].isExtension && !iMaille.tMaille[eloc.DROITE].isMur
                && iMaille.isRotationPlancher
                    && iMaille._gMaille.cadreRight != null)
            {
                // Right is tested before bottom, but with rotation false this branch cannot match,
                // so the top/bottom and right/left pairs never compete here.
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas != null && !iMaille.tMaille[eloc.BAS].isTec && !iMaille.tMaille[eloc.BAS].isExtension && !iMaille.tMaille[eloc.BAS].isMur
                && !iMaille.isRotationPlancher
                    && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche != null && !iMaille.tMaille[eloc.GAUCHE].isTec && !iMaille.tMaille[eloc.GAUCHE].isExtension && !iMaille.tMaille[eloc.GAUCHE].isMur
                && iMaille.isRotationPlancher
                    && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 4 : bas sans tenir compte de la rotation et sans dimension
        /// </summary>
        protected void CadreEntreeBasPhase4(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Last phase that needs a neighbour: the first side in top, right, bottom, left order
            // whose neighbour exists, whose adjacent cell is not TEC, extension or wall and whose
            // frame exists is accepted, with no size or rotation rule.
            if (mailleHaut != null && !iMaille.tMaille[eloc.HAUT].isTec && !iMaille.tMaille[eloc.HAUT].isExtension && !iMaille.tMaille[eloc.HAUT].isMur
                && iMaille._gMaille.cadreTop != null)
            {
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite != null && !iMaille.tMaille[eloc.DROITE].isTec && !iMaille.tMaille[eloc.DROITE].isExtension && !iMaille.tMaille[eloc.DROITE].isMur
                    && iMaille._gMaille.cadreRight != null)
            {
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas != null && !iMaille.tMaille[eloc.BAS].isTec && !iMaille.tMaille[eloc.BAS].isExtension && !iMaille.tMaille[eloc.BAS].isMur
                    && iMaille._gMaille.cadreBottom != null)
            {
                // Only reached when neither top nor right qualified in this phase or in any
                // earlier phase.
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche != null && !iMaille.tMaille[eloc.GAUCHE].isTec && !iMaille.tMaille[eloc.GAUCHE].isExtension && !iMaille.tMaille[eloc.GAUCHE].isMur
                    && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 5 : bas de dimension 150 sans voisin selon la rotation de plancher
        /// </summary>
        protected void CadreEntreeBasPhase5(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phases 5 to 8 accept only sides with no neighbour and loosen their rules in the same
            // steps as Phases 1 to 4; this one needs both the 150 size rule and the rotation rule.
            // The TEC, extension and wall tests on the adjacent cell are not made in these phases.
            if (mailleHaut == null && iMaille.rWidth.cmDimension == 150 && !iMaille.isRotationPlancher && iMaille._gMaille.cadreTop != null)
            {
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite == null && iMaille.rHeight.cmDimension == 150 && iMaille.isRotationPlancher && iMaille._gMaille.cadreRight != null)
            {
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas == null && iMaille.rWidth.cmDimension == 150 && !iMaille.isRotationPlancher && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche == null && iMaille.rHeight.cmDimension == 150 && iMaille.isRotationPlancher && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 6 : tout bas de dimension 150 car plus de voisin (peut être en rotation ou pas)
        /// </summary>
        protected void CadreEntreeBasPhase6(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phase 6 keeps only the 150 size rule for sides without a neighbour, so a rotated
            // cell with width 150 can still get top or bottom here.
            if (mailleHaut == null && iMaille.rWidth.cmDimension == 150 && iMaille._gMaille.cadreTop != null)
            {
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite == null && iMaille.rHeight.cmDimension == 150 && iMaille._gMaille.cadreRight != null)
            {
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas == null && iMaille.rWidth.cmDimension == 150 && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche == null && iMaille.rHeight.cmDimension == 150 && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 7 : tout bas sans voisin selon la rotation de plancher
        /// </summary>
        protected void CadreEntreeBasPhase7(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Phase 7 keeps only the rotation rule for sides without a neighbour: top or bottom
            // when isRotationPlancher is false, right or left when it is true.
            if (mailleHaut == null && !iMaille.isRotationPlancher && iMaille._gMaille.cadreTop != null)
            {
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite == null && iMaille.isRotationPlancher && iMaille._gMaille.cadreRight != null)
            {
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas == null && !iMaille.isRotationPlancher && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche == null && iMaille.isRotationPlancher && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

        /// <summary>
        /// Phase 8 : prend dans l'ordre tout bas sans voisin
        /// </summary>
        protected void CadreEntreeBasPhase8(InfoMaille iMaille, InfoMaille mailleHaut, InfoMaille mailleBas, InfoMaille mailleGauche, InfoMaille mailleDroite)
        {
            // Final fallback: the first side in top, right, bottom, left order that has no
            // neighbour and has a frame. When every side has a neighbour and Phase 4 found none of
            // them usable, or every free side lacks a frame, no EntreeBas side is set.
            if (mailleHaut == null && iMaille._gMaille.cadreTop != null)
            {
                iMaille.IsEntreeBasTop = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleDroite == null && iMaille._gMaille.cadreRight != null)
            {
                iMaille.IsEntreeBasRight = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleBas == null && iMaille._gMaille.cadreBottom != null)
            {
                iMaille.IsEntreeBasBottom = true;
                nbEntreesBas++;
                return;
            }
            else if (mailleGauche == null && iMaille._gMaille.cadreLeft != null)
            {
                iMaille.IsEntreeBasLeft = true;
                nbEntreesBas++;
            }
        }

    }

    /// <summary>
    /// Classe permettant de connaître les entrées dans le tour de maille terminale
    /// </summary>
    public class Tour4P : Tour
    {
        /// <summary>
        /// The single terminal cell handled by this instance; its neighbours are read through
        /// tMaille and its IsEntree* flags are written.
        /// </summary>
        public InfoMaille iMaille;

        /// <summary>
        /// constructeur
        /// </summary>
        /// <param name="_iMaille">maille terminale de calcul</param>
        /// <param name="_typeStructure">Structure de calcul utilisée</param>
        public Tour4P(InfoMaille _iMaille, om_Structure _typeStructure)
        {
            this.iMaille = _iMaille;
            // Stored in the inherited field that setCadreEntreeBas tests to choose how far away
            // the neighbours are looked up.
            this.typeStructure = _typeStructure;
        }

        /// <summary>
        /// Méthode permettant de connaître les entrées de bas
        /// </summary>
        public void setCadreEntreeBas()
        {
            // Neighbours handed to the phases; which cells they hold depends on the structure
            // type.
            InfoMaille mailleHaut;
            InfoMaille mailleBas;
            InfoMaille mailleGauche;
            InfoMaille mailleDroite;

            // Récupération des murs voisins de calcul
            if (this.typeStructure is om_TaldaNorCalcul || this.typeStructure is om_TaldaNorPRE)
            {
                // For om_TaldaNorCalcul and om_TaldaNorPRE the neighbour is the cell two steps
                // away on each side, reached through the direct neighbour. The phases still run
                // their TEC, extension and wall tests on the direct neighbour
                // iMaille.tMaille[side], so that cell is checked for its kind while the far cell
                // only has to exist or be absent.
                mailleHaut = this.iMaille.tMaille[eloc.HAUT].tMaille[eloc.HAUT];
                mailleDroite = this.iMaille.tMaille[eloc.DROITE].tMaille[eloc.DROITE];
                mailleBas = this.iMaille.tMaille[eloc.BAS].tMaille[eloc.BAS];
                mailleGauche = this.iMaille.tMaille[eloc.GAUCHE].tMaille[eloc.GAUCHE];
            }
            else
            {
                // Other structures use the direct neighbour both for the existence test and for
                // the kind tests inside the phases.
                mailleHaut = this.iMaille.tMaille[eloc.HAUT];
                mailleDroite = this.iMaille.tMaille[eloc.DROITE];
                mailleBas = this.iMaille.tMaille[eloc.BAS];
                mailleGauche = this.iMaille.tMaille[eloc.GAUCHE];
            }

            // Each phase marks at most one side, so the first phase that succeeds decides the
            // side.
            CadreEntreeBasPhase1(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            // Every later phase is gated on isEntreeBas, so once it reports an entry the remaining
            // phases are skipped; reordering the phases changes which side wins when several could
            // qualify.
            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase2(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase3(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase4(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase5(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase6(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase7(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            if (!iMaille.isEntreeBas)
                CadreEntreeBasPhase8(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

            // Called whether or not any phase marked a side.
            iMaille.addCadreEntree();
        }

        /// <summary>
        /// Méthode permettant de connaître les entrées de haut
        /// </summary>
        public void setCadreEntreeHaut()
        {
            // Unlike setCadreEntreeBas, this method always uses the direct neighbours, whatever
            // the structure type, and does nothing when the cell has no neighbour table.
            if (this.iMaille.tMaille != null)
            {
                InfoMaille mailleHaut = this.iMaille.tMaille[eloc.HAUT];
                InfoMaille mailleDroite = this.iMaille.tMaille[eloc.DROITE];
                InfoMaille mailleBas = this.iMaille.tMaille[eloc.BAS];
                InfoMaille mailleGauche = this.iMaille.tMaille[eloc.GAUCHE];

                // Console pass: the four tests are independent, so every side whose neighbour is a
                // console where isPlancherPossible() holds gets its EntreeHaut flag, possibly
                // several sides at once.
                if (mailleHaut != null
                    && mailleHaut.isConsole
                    && mailleHaut.isPlancherPossible()
                    )
                    this.iMaille.IsEntreeHautTop = true;
                if (mailleDroite != null
                    && mailleDroite.isConsole
                    && mailleDroite.isPlancherPossible()
                    )
                    this.iMaille.IsEntreeHautRight = true;
                if (mailleBas != null
                    && mailleBas.isConsole
                    && mailleBas.isPlancherPossible()
                    )
                    this.iMaille.IsEntreeHautBottom = true;
                if (mailleGauche != null
                    && mailleGauche.isConsole
                    && mailleGauche.isPlancherPossible()
                    )
                    this.iMaille.IsEntreeHautLeft = true;

                // Liaison pass: a single else-if chain, so it adds at most one side. A liaison
                // neighbour with a floor on the side already chosen as EntreeBas wins first;
                // otherwise the first liaison-with-floor side in top, right, bottom, left order is
                // taken. Example: right and bottom neighbours are liaisons with floors and
                // IsEntreeBasBottom is set, so bottom is chosen although right comes earlier.
                if (mailleHaut != null && mailleHaut.isLiaison && mailleHaut.isPlancher && this.iMaille.IsEntreeBasTop)
                    this.iMaille.IsEntreeHautTop = true;
                else if (mailleDroite != null && mailleDroite.isLiaison && mailleDroite.isPlancher && this.iMaille.IsEntreeBasRight)
                    this.iMaille.IsEntreeHautRight = true;
                else if (mailleBas != null && mailleBas.isLiaison && mailleBas.isPlancher && this.iMaille.IsEntreeBasBottom)
                    this.iMaille.IsEntreeHautBottom = true;
                else if (mailleGauche != null && mailleGauche.isLiaison && mailleGauche.isPlancher && this.iMaille.IsEntreeBasLeft)
                    this.iMaille.IsEntreeHautLeft = true;
                else if (mailleHaut != null && mailleHaut.isLiaison && mailleHaut.isPlancher)
                    this.iMaille.IsEntreeHautTop = true;
                else if (mailleDroite != null && mailleDroite.isLiaison && mailleDroite.isPlancher)
                    this.iMaille.IsEntreeHautRight = true;
                else if (mailleBas != null && mailleBas.isLiaison && mailleBas.isPlancher)
                    this.iMaille.IsEntreeHautBottom = true;
                else if (mailleGauche != null && mailleGauche.isLiaison && mailleGauche.isPlancher)
                    this.iMaille.IsEntreeHautLeft = true;
            }
        }
    }

    /// <summary>
    /// Classe permettant de connaître les entrées dans les tours de maille terminale
    /// </summary>
    public class Tour6P : Tour
    {
        /// <summary>
        /// Terminal cells handled together: setCadreEntreeBas walks all of them, while
        /// setCadreEntreeHaut works only on the first one and one of its neighbours.
        /// </summary>
        public InfoMaille[] listIMaille;

        /// <summary>
        /// constructeur
        /// </summary>
        /// <param name="_listIMaille">mailles terminales de calcul</param>
        /// <param name="_typeStructure">Structure de calcul utilisée</param>
        public Tour6P(InfoMaille[] _listIMaille, om_Structure _typeStructure)
        {
            this.listIMaille = _listIMaille;
            // Stored in the inherited field that selects the neighbour lookup in
            // setCadreEntreeBas.
            this.typeStructure = _typeStructure;
        }

        /// <summary>
        /// Méthode permettant de connaître les entrées de bas
        /// </summary>
        public void setCadreEntreeBas()
        {
            InfoMaille mailleHaut;
            InfoMaille mailleBas;
            InfoMaille mailleGauche;
            InfoMaille mailleDroite;

            // Each cell goes through the same lookup and phase cascade as in Tour4P; all cells
            // share this instance's nbEntreesBas, so it ends up counting the marked sides of the
            // whole list.
            foreach (InfoMaille iMaille in this.listIMaille)
            {
                // Récupération des murs voisins de calcul
                if (this.typeStructure is om_TaldaNorCalcul || this.typeStructure is om_TaldaNorPRE)
                {
                    // Same two-step lookup as in Tour4P for calculation and PRE structures, while
                    // the phases test the kind of the direct neighbour.
                    mailleHaut = iMaille.tMaille[eloc.HAUT].tMaille[eloc.HAUT];
                    mailleDroite = iMaille.tMaille[eloc.DROITE].tMaille[eloc.DROITE];
                    mailleBas = iMaille.tMaille[eloc.BAS].tMaille[eloc.BAS];
                    mailleGauche = iMaille.tMaille[eloc.GAUCHE].tMaille[eloc.GAUCHE];
                }
                else
                {
                    mailleHaut = iMaille.tMaille[eloc.HAUT];
                    mailleDroite = iMaille.tMaille[eloc.DROITE];
                    mailleBas = iMaille.tMaille[eloc.BAS];
                    mailleGauche = iMaille.tMaille[eloc.GAUCHE];
                }

                // Phases run from strictest to loosest for this cell, each later one skipped once
                // isEntreeBas reports an entry.
                CadreEntreeBasPhase1(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase2(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase3(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase4(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase5(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase6(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase7(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                if (!iMaille.isEntreeBas)
                    CadreEntreeBasPhase8(iMaille, mailleHaut, mailleBas, mailleGauche, mailleDroite);

                // Runs once per cell inside the loop, whether or not a side was found.
                iMaille.addCadreEntree();
            }
        }

        /// <summary>
        /// Méthode permettant de connaître les entrées de haut
        /// 6P : les entrées de haut sont calculées pour la première maille terminale
        /// et pour sa voisine terminale
        /// </summary>
        public void setCadreEntreeHaut()
        {
            // Seconde maille : voisine de droite si elle est TEC, sinon voisine du bas
            InfoMaille iMaille = this.listIMaille[0];
            InfoMaille iMaille0 = null;
            // The second cell is the right neighbour of listIMaille[0] when that neighbour exists
            // and is TEC; in every other case the bottom neighbour is used.
            if (iMaille.tMaille[eloc.DROITE] != null && iMaille.tMaille[eloc.DROITE].isTec)
                iMaille0 = iMaille.tMaille[eloc.DROITE];
            else
                iMaille0 = iMaille.tMaille[eloc.BAS];

            // Both cells go through the console pass and then the liaison pass used in Tour4P, and
            // each liaison pass reads that cell's own EntreeBas flags, so those flags should have
            // been set by setCadreEntreeBas beforehand.
            if (iMaille.tMaille != null)
            {
                // Direct neighbours of the first cell; as in Tour4P, the structure type plays no
                // part here.
                InfoMaille mailleHaut = iMaille.tMaille[eloc.HAUT];
                InfoMaille mailleDroite = iMaille.tMaille[eloc.DROITE];
                InfoMaille mailleBas = iMaille.tMaille[eloc.BAS];
                InfoMaille mailleGauche = iMaille.tMaille[eloc.GAUCHE];

                // Direct neighbours of the second cell, looked up the same way and fed to the same
                // two passes.
                InfoMaille mailleHaut0 = iMaille0.tMaille[eloc.HAUT];
                InfoMaille mailleDroite0 = iMaille0.tMaille[eloc.DROITE];
                InfoMaille mailleBas0 = iMaille0.tMaille[eloc.BAS];
                InfoMaille mailleGauche0 = iMaille0.tMaille[eloc.GAUCHE];

                /////////////// Maille 1 ///////////////
                if (mailleHaut != null
                    && mailleHaut.isConsole
                    && mailleHaut.isPlancherPossible()
                    )
                    iMaille.IsEntreeHautTop = true;
                if (mailleDroite != null
                    && mailleDroite.isConsole
                    && mailleDroite.isPlancherPossible()
                    )
                    iMaille.IsEntreeHautRight = true;
                if (mailleBas != null
                    && mailleBas.isConsole
                    && mailleBas.isPlancherPossible()
                    )
                    iMaille.IsEntreeHautBottom = true;
                if (mailleGauche != null
                    && mailleGauche.isConsole
                    && mailleGauche.isPlancherPossible()
                    )
                    iMaille.IsEntreeHautLeft = true;

                /////////////// Maille 2 ///////////////
                if (mailleHaut0 != null
                    && mailleHaut0.isConsole
                    && mailleHaut0.isPlancherPossible()
                    )
                    iMaille0.IsEntreeHautTop = true;
                // The second cell's console pass mirrors the first one: independent tests, so any
                // number of its sides can be set.
                if (mailleDroite0 != null
                    && mailleDroite0.isConsole
                    && mailleDroite0.isPlancherPossible()
                    )
                    iMaille0.IsEntreeHautRight = true;
                if (mailleBas0 != null
                    && mailleBas0.isConsole
                    && mailleBas0.isPlancherPossible()
                    )
                    iMaille0.IsEntreeHautBottom = true;
                if (mailleGauche0 != null
                    && mailleGauche0.isConsole
                    && mailleGauche0.isPlancherPossible()
                    )
                    iMaille0.IsEntreeHautLeft = true;


                /////////////// Maille 1 ///////////////             
                if (mailleHaut != null && mailleHaut.isLiaison && mailleHaut.isPlancher && iMaille.IsEntreeBasTop)
                    iMaille.IsEntreeHautTop = true;
                else if (mailleDroite != null && mailleDroite.isLiaison && mailleDroite.isPlancher && iMaille.IsEntreeBasRight)
                    iMaille.IsEntreeHautRight = true;
                else if (mailleBas != null && mailleBas.isLiaison && mailleBas.isPlancher && iMaille.IsEntreeBasBottom)
                    iMaille.IsEntreeHautBottom = true;
                else if (mailleGauche != null && mailleGauche.isLiaison && mailleGauche.isPlancher && iMaille.IsEntreeBasLeft)
                    iMaille.IsEntreeHautLeft = true;
                else if (mailleHaut != null && mailleHaut.isLiaison && mailleHaut.isPlancher)
                    iMaille.IsEntreeHautTop = true;
                else if (mailleDroite != null && mailleDroite.isLiaison && mailleDroite.isPlancher)
                    iMaille.IsEntreeHautRight = true;
                else if (mailleBas != null && mailleBas.isLiaison && mailleBas.isPlancher)
                    iMaille.IsEntreeHautBottom = true;
                else if (mailleGauche != null && mailleGauche.isLiaison && mailleGauche.isPlancher)
                    iMaille.IsEntreeHautLeft = true;

                /////////////// Maille 2 ///////////////
                if (mailleHaut0 != null && mailleHaut0.isLiaison && mailleHaut0.isPlancher && iMaille0.IsEntreeBasTop)
                    iMaille0.IsEntreeHautTop = true;
                else if (mailleDroite0 != null && mailleDroite0.isLiaison && mailleDroite0.isPlancher && iMaille0.IsEntreeBasRight)
                    iMaille0.IsEntreeHautRight = true;
                else if (mailleBas0 != null && mailleBas0.isLiaison && mailleBas0.isPlancher && iMaille0.IsEntreeBasBottom)
                    iMaille0.IsEntreeHautBottom = true;
                else if (mailleGauche0 != null && mailleGauche0.isLiaison && mailleGauche0.isPlancher && iMaille0.IsEntreeBasLeft)
                    iMaille0.IsEntreeHautLeft = true;
                else if (mailleHaut0 != null && mailleHaut0.isLiaison && mailleHaut0.isPlancher)
                    iMaille0.IsEntreeHautTop = true;
                else if (mailleDroite0 != null && mailleDroite0.isLiaison && mailleDroite0.isPlancher)
                    iMaille0.IsEntreeHautRight = true;
                else if (mailleBas0 != null && mailleBas0.isLiaison && mailleBas0.isPlancher)
                    iMaille0.IsEntreeHautBottom = true;
                else if (mailleGauche0 != null && mailleGauche0.isLiaison && mailleGauche0.isPlancher)
                    iMaille0.IsEntreeHautLeft = true;
            }
        }
    }
}
