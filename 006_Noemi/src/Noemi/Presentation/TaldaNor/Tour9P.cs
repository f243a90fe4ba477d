/*
 * Works out which of a tower's four faces get low entry frames and which sides of the first face's
 * cells get high entry flags, and draws text labels in a picture box. Tour9P keeps the faces
 * passed to its constructor. setCadreEntreeBas reads four side cells per face, runs the inherited
 * phase methods over the faces in a fixed order while fewer than two low entries are counted, then
 * adds a frame to each marked face. setCadreEntreeHaut reads the first face and three of its
 * children, and uses the IsEntreeBas side flags already on them to rank internal high entries.
 * GText draws a string near a rectangle's centre and hit-tests clicks against it.
 */
using Noemi.Metier;
using System.Drawing;

namespace Noemi.Presentation.TaldaNor
{
    //************************************************************************
    /// <summary>
    /// Tour à 9 points
    /// </summary>
    //************************************************************************
    public class Tour9P : Tour
    {
        //------------------------------------------------------------------------------
        /// <summary>
        ///     Cette variable donne les indices de la première case 
        ///     de chaque face
        /// </summary>
        //------------------------------------------------------------------------------
        public InfoMaille[] listIMaille;

        //------------------------------------------------------------------------------
        /// <summary>
        /// Constructeur.
        /// </summary>
        //------------------------------------------------------------------------------
        public Tour9P (InfoMaille[] _listIMaille, om_Structure _typeStructure)
        {
            // The array reference is kept, not copied. setCadreEntreeBas needs entries 0 to 3 in
            // the order imGauche, imBouchon1, imDroite, imBouchon2, and setCadreEntreeHaut reads
            // only entry 0.
            listIMaille = _listIMaille;
            // typeStructure decides in setCadreEntreeBas whether each side cell is read one level
            // or two levels down the tMaille tree.
            typeStructure = _typeStructure;
        }

        //------------------------------------------------------------------------------
        /// <summary>
        /// Cette méthode accueille la procédure de déclaration des cases
        /// pour les cadres des entrées basses
        /// </summary>
        //------------------------------------------------------------------------------
        public void setCadreEntreeBas()
        {
            // The inherited counter is reset so that every run starts from zero. Every phase call
            // after the first two is guarded by nbEntreesBas < 2, so no further phase is tried
            // once the count reaches 2.
            nbEntreesBas = 0;

            // Indices 0 to 3 must exist, and each face's tMaille must be non-null and reach index
            // 7, or the reads below throw.
            InfoMaille imGauche = listIMaille[0];
            InfoMaille imBouchon1 = listIMaille[1];
            InfoMaille imDroite = listIMaille[2];
            InfoMaille imBouchon2 = listIMaille[3];

            // Each face contributes the cells at tMaille indices 1, 3, 5 and 7, and both branches
            // below assign all sixteen variables.
            InfoMaille imGauche1 = null;
            InfoMaille imGauche2 = null;
            InfoMaille imGauche3 = null;
            InfoMaille imGauche4 = null;

            InfoMaille imBouchon1_1 = null;
            InfoMaille imBouchon1_2 = null;
            InfoMaille imBouchon1_3 = null;
            InfoMaille imBouchon1_4 = null;

            InfoMaille imDroite1 = null;
            InfoMaille imDroite2 = null;
            InfoMaille imDroite3 = null;
            InfoMaille imDroite4 = null;

            InfoMaille imBouchon2_1 = null;
            InfoMaille imBouchon2_2 = null;
            InfoMaille imBouchon2_3 = null;
            InfoMaille imBouchon2_4 = null;

            // For om_TaldaNorCalcul and om_TaldaNorPRE the side cell is taken at the same index
            // one level deeper, e.g. imGauche.tMaille[3].tMaille[3]. Those intermediate children
            // must therefore also have a non-null tMaille.
            if (typeStructure is om_TaldaNorCalcul || typeStructure is om_TaldaNorPRE)
            {
                imGauche1 = imGauche.tMaille[1].tMaille[1];
                imGauche2 = imGauche.tMaille[3].tMaille[3];
                imGauche3 = imGauche.tMaille[5].tMaille[5];
                imGauche4 = imGauche.tMaille[7].tMaille[7];

                imBouchon1_1 = imBouchon1.tMaille[1].tMaille[1];
                imBouchon1_2 = imBouchon1.tMaille[3].tMaille[3];
                imBouchon1_3 = imBouchon1.tMaille[5].tMaille[5];
                imBouchon1_4 = imBouchon1.tMaille[7].tMaille[7];

                imDroite1 = imDroite.tMaille[1].tMaille[1];
                imDroite2 = imDroite.tMaille[3].tMaille[3];
                imDroite3 = imDroite.tMaille[5].tMaille[5];
                imDroite4 = imDroite.tMaille[7].tMaille[7];

                imBouchon2_1 = imBouchon2.tMaille[1].tMaille[1];
                imBouchon2_2 = imBouchon2.tMaille[3].tMaille[3];
                imBouchon2_3 = imBouchon2.tMaille[5].tMaille[5];
                imBouchon2_4 = imBouchon2.tMaille[7].tMaille[7];
            }
            else
            {
                // Every other structure type uses the face's direct children at the same four
                // indices.
                imGauche1 = imGauche.tMaille[1];
                imGauche2 = imGauche.tMaille[3];
                imGauche3 = imGauche.tMaille[5];
                imGauche4 = imGauche.tMaille[7];

                imBouchon1_1 = imBouchon1.tMaille[1];
                imBouchon1_2 = imBouchon1.tMaille[3];
                imBouchon1_3 = imBouchon1.tMaille[5];
                imBouchon1_4 = imBouchon1.tMaille[7];


                imDroite1 = imDroite.tMaille[1];
                imDroite2 = imDroite.tMaille[3];
                imDroite3 = imDroite.tMaille[5];
                imDroite4 = imDroite.tMaille[7];

                imBouchon2_1 = imBouchon2.tMaille[1];
                imBouchon2_2 = imBouchon2.tMaille[3];
                imBouchon2_3 = imBouchon2.tMaille[5];
                imBouchon2_4 = imBouchon2.tMaille[7];
            }

            // Every phase call passes the cells in the order index 1, 5, 7, 3, not 1, 3, 5, 7, so
            // a phase parameter's position does not match the index order. Phase 1 runs on
            // imGauche and imBouchon1 without checking the count.
            CadreEntreeBasPhase1(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);

            CadreEntreeBasPhase1(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);

            // imDroite and imBouchon2 get phase 1 only if the count read after the previous calls
            // is still below 2.
            if (nbEntreesBas < 2)
            {
                CadreEntreeBasPhase1(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }
            if (nbEntreesBas < 2)
            {
                CadreEntreeBasPhase1(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }
            // Phases 2 to 8 each sweep the faces in the order imGauche, imBouchon1, imDroite,
            // imBouchon2, and skip faces already marked isEntreeBas. A lower phase on any face
            // therefore beats a higher phase on another face, and within one phase the earlier
            // face wins. Example: if phase 1 marked only imBouchon1, phase 2 is tried on imGauche,
            // imDroite and imBouchon2 in that order until the count reaches 2.
            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase2(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }
            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase2(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase2(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase2(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase3(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase3(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase3(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase3(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase4(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase4(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase4(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase4(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase5(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase5(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase5(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase5(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase6(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase6(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase6(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase6(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase7(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase7(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase7(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase7(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            // Phase 8 is the last attempt. If fewer than two entries are counted by then, the
            // method goes on with whatever faces were marked, possibly none.
            if (nbEntreesBas < 2 && !imGauche.isEntreeBas)
            {
                CadreEntreeBasPhase8(imGauche, imGauche1, imGauche3, imGauche4, imGauche2);
            }

            if (nbEntreesBas < 2 && !imBouchon1.isEntreeBas)
            {
                CadreEntreeBasPhase8(imBouchon1, imBouchon1_1, imBouchon1_3, imBouchon1_4, imBouchon1_2);
            }

            if (nbEntreesBas < 2 && !imDroite.isEntreeBas)
            {
                CadreEntreeBasPhase8(imDroite, imDroite1, imDroite3, imDroite4, imDroite2);
            }

            if (nbEntreesBas < 2 && !imBouchon2.isEntreeBas)
            {
                CadreEntreeBasPhase8(imBouchon2, imBouchon2_1, imBouchon2_3, imBouchon2_4, imBouchon2_2);
            }

            // Frames are added only after all phases have run, so each face marked isEntreeBas
            // gets exactly one addCadreEntree call per run, whichever phase marked it.
            if (imGauche.isEntreeBas)
            {
                imGauche.addCadreEntree();
            }

            if (imBouchon1.isEntreeBas)
            {
                imBouchon1.addCadreEntree();
            }

            if (imDroite.isEntreeBas)
            {
                imDroite.addCadreEntree();
            }

            if (imBouchon2.isEntreeBas)
            {
                imBouchon2.addCadreEntree();
            }
        }

        //------------------------------------------------------------------------------
        /// <summary>
        /// Cette méthode accueille la procédure de déclaration des cases
        /// pour les cadres des entrées hautes
        /// </summary>
        //------------------------------------------------------------------------------
        public void setCadreEntreeHaut()
        {
            // Only listIMaille[0] and its tMaille children at indices 3, 4 and 5 are examined, and
            // the other entries of listIMaille are not read here.
            InfoMaille imG = listIMaille[0];
            // When imG has no tMaille, all three children are null, the guarded block below is
            // skipped, and every flag is left unchanged.
            InfoMaille imBC = imG.tMaille != null ? imG.tMaille[3] : null;
            InfoMaille imBD = imG.tMaille != null ? imG.tMaille[4] : null;
            InfoMaille imD = imG.tMaille != null ? imG.tMaille[5] : null;

            // nbAdd counts only the internal high entries set below. Flags set by the external
            // checks are not counted and do not limit the internal ones.
            int nbAdd = 0;

            // In the external pass, each of the four cells checks two fixed neighbour indices (imG
            // 1 and 7, imBC 1 and 3, imBD 3 and 5, imD 5 and 7). It flags every side whose
            // neighbour is a console and isPlancherPossible(), with no limit on the count. imBC,
            // imBD and imD are dereferenced without a null check, so they and their tMaille must
            // be non-null here.
            if (imG.tMaille != null)
            {
                //Entrée haute externe
                if (imG.tMaille[1] != null && imG.tMaille[1].isConsole && imG.tMaille[1].isPlancherPossible())
                {
                    imG.IsEntreeHautTop = true;
                }

                if (imG.tMaille[7] != null && imG.tMaille[7].isConsole && imG.tMaille[7].isPlancherPossible())
                {
                    imG.IsEntreeHautLeft = true;
                }

                if (imBC.tMaille[1] != null && imBC.tMaille[1].isConsole && imBC.tMaille[1].isPlancherPossible())
                {
                    imBC.IsEntreeHautTop = true;
                }

                if (imBC.tMaille[3] != null && imBC.tMaille[3].isConsole && imBC.tMaille[3].isPlancherPossible())
                {
                    imBC.IsEntreeHautRight = true;
                }

                if (imBD.tMaille[3] != null && imBD.tMaille[3].isConsole && imBD.tMaille[3].isPlancherPossible())
                {
                    imBD.IsEntreeHautRight = true;
                }

                if (imBD.tMaille[5] != null && imBD.tMaille[5].isConsole && imBD.tMaille[5].isPlancherPossible())
                {
                    imBD.IsEntreeHautBottom = true;
                }

                if (imD.tMaille[5] != null && imD.tMaille[5].isConsole && imD.tMaille[5].isPlancherPossible())
                {
                    imD.IsEntreeHautBottom = true;
                }

                if (imD.tMaille[7] != null && imD.tMaille[7].isConsole && imD.tMaille[7].isPlancherPossible())
                {
                    imD.IsEntreeHautLeft = true;
                }

                //Entrée haute interne
                if (imG.tMaille[1] != null && imG.tMaille[1].isLiaison && imG.tMaille[1].isPlancher && imG.IsEntreeBasTop)
                {
                    // In the first round of the internal pass, a neighbour that is a liaison with
                    // isPlancher set is flagged only on a side that already carries the matching
                    // IsEntreeBas flag. The else-if allows at most one side per cell, with top
                    // tried before left for imG. imG and imBC are not limited by nbAdd because
                    // together they add at most 2, while imBD and imD also need nbAdd < 2.
                    imG.IsEntreeHautTop = true;
                    nbAdd++;
                }
                else if (imG.tMaille[7] != null && imG.tMaille[7].isLiaison && imG.tMaille[7].isPlancher && imG.IsEntreeBasLeft)
                {
                    imG.IsEntreeHautLeft = true;
                    nbAdd++;
                }

                if (imBC.tMaille[1] != null && imBC.tMaille[1].isLiaison && imBC.tMaille[1].isPlancher && imBC.IsEntreeBasTop)
                {
                    imBC.IsEntreeHautTop = true;
                    nbAdd++;
                }
                else if (imBC.tMaille[3] != null && imBC.tMaille[3].isLiaison && imBC.tMaille[3].isPlancher && imBC.IsEntreeBasRight)
                {
                    imBC.IsEntreeHautRight = true;
                    nbAdd++;
                }

                // If imG and imBC both added an entry, nbAdd is 2 and neither branch for imBD or
                // imD can run.
                if (imBD.tMaille[3] != null && imBD.tMaille[3].isLiaison && imBD.tMaille[3].isPlancher && imBD.IsEntreeBasRight && nbAdd < 2)
                {
                    imBD.IsEntreeHautRight = true;
                    nbAdd++;
                }
                else if (imBD.tMaille[5] != null && imBD.tMaille[5].isLiaison && imBD.tMaille[5].isPlancher && imBD.IsEntreeBasBottom && nbAdd < 2)
                {
                    imBD.IsEntreeHautBottom = true;
                    nbAdd++;
                }

                if (imD.tMaille[5] != null && imD.tMaille[5].isLiaison && imD.tMaille[5].isPlancher && imD.IsEntreeBasBottom && nbAdd < 2)
                {
                    imD.IsEntreeHautBottom = true;
                    nbAdd++;
                }
                else if (imD.tMaille[7] != null && imD.tMaille[7].isLiaison && imD.tMaille[7].isPlancher && imD.IsEntreeBasLeft && nbAdd < 2)
                {
                    imD.IsEntreeHautLeft = true;
                    nbAdd++;
                }

                // The second round fills up to two internal entries in total from liaison sides
                // with isPlancher set, regardless of the low-entry flags. It goes in cell order
                // imG, imBC, imBD, imD and skips sides already flagged, including sides flagged by
                // the external pass. Example: if the first round set only imBC's top, nbAdd is 1;
                // if imG's top neighbour is then an eligible liaison, it is flagged, nbAdd becomes
                // 2, and every remaining check fails.
                if (!imG.IsEntreeHautTop && imG.tMaille[1] != null && imG.tMaille[1].isLiaison && imG.tMaille[1].isPlancher && nbAdd < 2)
                {
                    imG.IsEntreeHautTop = true;
                    nbAdd++;
                }
                else if (!imG.IsEntreeHautLeft && imG.tMaille[7] != null && imG.tMaille[7].isLiaison && imG.tMaille[7].isPlancher && nbAdd < 2)
                {
                    imG.IsEntreeHautLeft = true;
                    nbAdd++;
                }

                if (!imBC.IsEntreeHautTop && imBC.tMaille[1] != null && imBC.tMaille[1].isLiaison && imBC.tMaille[1].isPlancher && nbAdd < 2)
                {
                    imBC.IsEntreeHautTop = true;
                    nbAdd++;
                }
                else if (!imBC.IsEntreeHautRight && imBC.tMaille[3] != null && imBC.tMaille[3].isLiaison && imBC.tMaille[3].isPlancher && nbAdd < 2)
                {
                    imBC.IsEntreeHautRight = true;
                    nbAdd++;
                }

                // An already-flagged or ineligible first side falls through to the cell's second
                // side, so a cell can end up with both sides flagged across the two rounds.
                if (!imBD.IsEntreeHautRight && imBD.tMaille[3] != null && imBD.tMaille[3].isLiaison && imBD.tMaille[3].isPlancher && nbAdd < 2)
                {
                    imBD.IsEntreeHautRight = true;
                    nbAdd++;
                }
                else if (!imBD.IsEntreeHautBottom && imBD.tMaille[5] != null && imBD.tMaille[5].isLiaison && imBD.tMaille[5].isPlancher && nbAdd < 2)
                {
                    imBD.IsEntreeHautBottom = true;
                    nbAdd++;
                }

                if (!imD.IsEntreeHautBottom && imD.tMaille[5] != null && imD.tMaille[5].isLiaison && imD.tMaille[5].isPlancher && nbAdd < 2)
                {
                    imD.IsEntreeHautBottom = true;
                    nbAdd++;
                }
                else if (!imD.IsEntreeHautLeft && imD.tMaille[7] != null && imD.tMaille[7].isLiaison && imD.tMaille[7].isPlancher && nbAdd < 2)
                {
                    imD.IsEntreeHautLeft = true;
                    nbAdd++;
                }
            }
        }
    }

    /// <summary>
    /// Classe permettant de dessiner du texte dans une picturebox
    /// </summary>
    class GText : IGraphControl
    {
        /// <summary>
        /// fonte du texte
        /// </summary>
        readonly Font font;

        /// <summary>
        /// valeur du texte
        /// </summary>
        readonly string val;

        /// <summary>
        /// pinceau
        /// </summary>
        System.Drawing.Brush _brush;

        /// <summary>
        /// Rectangle contenant le text
        /// </summary>
        Rectangle _rectangle;

        /// <summary>
        /// pinceau
        /// </summary>
        public Brush Brush
        {
            // The brush is read at every draw call, so setting a new one changes the colour of the
            // next drawing.
            set { _brush = value; }
            get { return _brush; }
        }

        /// <summary>
        /// Rectangle contenat le texte
        /// </summary>
        public Rectangle Rectangle
        {
            // Setting the rectangle moves both where draw places the text and the area that
            // isClick tests.
            set { _rectangle = value; }
            get { return _rectangle; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="rect">rectangle</param>
        public GText(Rectangle rect, Brush brush, string val, float emSize)
        {
            // The brush reference is stored, not copied, so the caller's Brush must stay usable
            // for as long as draw may be called.
            _brush = brush;
            _rectangle = rect;
            this.val = val;

            // Each instance creates its own Arial font of emSize points, and the size cannot be
            // changed after construction.
            font = new Font("Arial", emSize);
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public GText(int x, int y, int width, int height, Brush brush, string val, float emSize)
        {
            // This overload builds the same rectangle as the Rectangle overload, from x, y, width
            // and height.
            _brush = brush;
            _rectangle = new Rectangle(x, y, width, height);
            this.val = val;
            font = new Font("Arial", emSize);
        }

        /// <summary>
        /// Dessine le texte
        /// </summary>
        public void draw(System.Drawing.Graphics graph)
        {
            // The text's top-left corner is placed at the rectangle's centre, shifted up and left
            // by half of font.Size. The string's measured width is not used, so longer text
            // extends to the right of centre. Example: rectangle (10, 20, 40, 30) with emSize 8
            // gives x = 10 − 4 + 20 = 26 and y = 20 − 4 + 15 = 31. Width / 2 and Height / 2 are
            // integer divisions, so a width of 41 also adds 20.
            graph.DrawString(val, font, _brush, (_rectangle.X - font.Size / 2) + _rectangle.Width / 2, (_rectangle.Y - font.Size / 2) + _rectangle.Height / 2);
        }

        /// <summary>
        /// Détermine si le click appuyé à les mêmes coordonnées que le point de controle
        /// </summary>
        /// <param name="x">x de du pointeur</param>
        /// <param name="y">y du pointeur</param>
        public bool isClick(int x, int y)
        {
            // Rectangle.Contains includes the left and top edges but excludes the right and bottom
            // ones. For (10, 20, 40, 30), x = 10 is a hit and x = 50 is a miss.
            return _rectangle.Contains(x, y);
        }
    }
}
