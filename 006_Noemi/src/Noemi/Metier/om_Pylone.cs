/*
 * Works out the list of parts for a pylon from its height and base type, fills a title block, and
 * builds a PDF plan from an image. Both constructors set the defaults through Initialisation:
 * height 1.90, type "S" and configuration "S 0+1". CreerDocumentDxf zeroes every automatic piece
 * count and then calls ajouterPiecePylone. That method rounds hauteur × 100 to a whole number and
 * adds one fixed list of parts for the band it falls in. InitCartouche writes
 * configurationComplete and the height limits into the inherited ecrireDxf.cartouche.
 * EcrireFichierPDF later passes that cartouche to PlanPDF with a .jpg chosen by matching file
 * names. copier builds a new instance and carries over the settings and each counter's automatic
 * and user counts.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Controls;
using System.Drawing;

namespace Noemi.Metier
{
    /// <summary>
    /// Structure Pylone : extends om_Structure with height-based pylon configurations.
    /// </summary>
    public class om_Pylone : om_Structure
    {
        /// <summary>
        /// Material name that Initialisation copies into NomMateriel, so every instance built
        /// through either constructor starts with it.
        /// </summary>
        public const string NomMat = "PYLONE";

        /// <summary>
        /// Height read by ajouterPiecePylone, which multiplies it by 100 and rounds it before
        /// comparing it against whole-number bands. The constructors set 1.90, which gives 190.
        /// Nothing in this class clamps it to HauteurMin or HauteurMax, so a value outside every
        /// band adds no parts at all.
        /// </summary>
        public float hauteur;

        /// <summary>Charge admissible.</summary>
        public float chargeAdmissible;

        /// <summary>"S" = platine de pied, "SG" = base sans goujon. Default = "S".</summary>
        public string typePylone;

        /// <summary>Configuration (ex: "0+1").</summary>
        public string configuration;
        /// <summary>
        /// Label used three ways: as the cartouche's ch_Materiel text, as the suffix searched for
        /// in image file names, and as the last argument to the PDF plan. Initialisation and copier
        /// assign it directly; it is not rebuilt from typePylone and configuration. Changing
        /// typePylone alone therefore leaves this text, the title block and the first image lookup
        /// unchanged.
        /// </summary>
        public string configurationComplete;

        /// <summary>
        /// Static, so every pylon shares the one RGB value (0, 175, 211). getColor returns this
        /// field rather than a colour stored per instance.
        /// </summary>
        public static readonly Color color = Color.FromArgb(0, 175, 211);

        public override Color getColor
        {
            get
            {
                return color;
            }
        }

        // ── Constructors ────────────────────────────────────────────────────

        public override bool AUnPlanPDF
        {
            // Always true for pylons; this class overrides EcrireFichierPDF to produce the plan
            // from an image.
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Parameterless constructor that copier uses. It runs Initialisation, so a new copy starts
        /// from the default height and type before copier overwrites them with the source's values.
        /// </summary>
        public om_Pylone() : base()
        {
            Initialisation();
        }

        /// <summary>
        /// Sets the pylon defaults. Both constructors call it after the base constructor has run,
        /// so these values replace anything the base gave NomMateriel, HauteurMin or HauteurMax.
        /// The default height 1.90 lies between the 1.65 and 2.25 limits and falls in the S band of
        /// 171–220.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = NomMat;
            hauteur = 1.90f;
            HauteurMin = 1.65f;
            HauteurMax = 2.25f;
            typePylone = "S";
            configuration = "0+1";
            // Matches the type and configuration set just above, joined by a space.
            // EcrireFichierPDF looks for this exact text at the end of image file names.
            configurationComplete = "S 0+1";
        }

        /// <summary>
        /// Constructeur d'objet
        /// </summary>
        public om_Pylone(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            // Gives the same defaults as the parameterless path. The index, catalogue and
            // collection arguments are only passed through to the base constructor.
            Initialisation();
        }

        /// <summary>
        /// Height is the only dimension that ajouterPiecePylone reads (with typePylone), so it is
        /// the one dimension reported as shown.
        /// </summary>
        public override bool AfficherHauteur
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Returns false: LargeurStructure and LongueurStructure play no part in choosing pylon
        /// parts, although copier still carries them over.
        /// </summary>
        public override bool AfficherLongueurLargeur
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Recalcule les pièces du pylône.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            // Reset all auto counts
            foreach (om_Structure.CompteurPiece compteur in mesCompteursPiece)
                compteur.nombreAuto = 0;

            // Add all pieces related
            ajouterPiecePylone();
        }

        
        /// <summary>
        /// Adds the automatic parts for the current hauteur and typePylone through the inherited
        /// addPieceCompteurs, passing a reference, a label, a quantity and 0. Each band ends in
        /// return, so at most one list is added per call. CreerDocumentDxf zeroes every counter's
        /// nombreAuto before calling this. Parts that a previous height needed but the current one
        /// does not therefore fall back to zero instead of keeping old quantities.
        /// </summary>
        public void ajouterPiecePylone()
        {

            // Scaling by 100 and rounding turns the float height into a whole number. A float
            // error, such as 1.90f × 100 coming out just under 190, still compares as 190.
            // Math.Round rounds half to even by default, so an exact 170.5 would become 170 and
            // 171.5 would become 172.
            float hmm = (float)Math.Round(hauteur * 100);

            // Exact, case-sensitive test: only "S" takes this branch. Every other value, including
            // "SG", "s" and null, goes to the else branch.
            if (typePylone == "S")
            {

                // The S bands have no lower limit and are 50 wide above it: up to 170, then
                // 171–220, 221–270 and so on up to 1120, then a last band up to 1175. A height of
                // zero or below also lands in this first band.
                if (hmm <= 170)
                {
                    // Every S band starts with the same three parts: one PLATINE DE TETE, two
                    // VERIN and one PLATINE DE PIED. Only the poteaux, DIAG and moises change with
                    // height.
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    // The lowest band has no poteaux or DIAG, only 4 moises. Throughout the S
                    // branch the moise count is 4 × (levels + 1), where one level is a set of four
                    // poteaux of the same length.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 4, 0);
                    return;
                }
                else if (hmm <= 220)
                {
                    // 171–220 adds one level of four 0.50 poteaux with four H0.5 DIAG, so 4 × (1 +
                    // 1) = 8 moises. The default height 1.90 (190) lands here.
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 8, 0);
                    return;
                }
                else if (hmm <= 270)
                {
                    // 221–270 replaces the 0.50 level with a 1.00 level. It is still one level, so
                    // the count stays at 8 moises.
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 4, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 4, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 8, 0);
                    return;
                }
                else if (hmm <= 320)
                {
                    // From here the bands alternate. Bands whose upper bound ends in 20 add the
                    // single 0.50 level on top of the 1.00 levels. The others use only 1.00
                    // levels, and this includes the last band up to 1175.
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 4, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 4, 0);    // DIAG H100
                    // Worked example: hauteur 3.00 gives 300, which is above 270 and at most 320.
                    // That selects 4 poteaux and 4 DIAG of each length, making two levels, so 4 ×
                    // (2 + 1) = 12 moises. Each DIAG count always equals the count of poteaux of
                    // the same length.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 12, 0);
                    return;
                }
                else if (hmm <= 370)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    // 321–370 has two 1.00 levels: 8 poteaux, 8 H1.0 DIAG and 12 moises, the same
                    // number of moises as the band below because the level count is unchanged.
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 8, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 8, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 12, 0);
                    return;
                }
                else if (hmm <= 420)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    // The number of 1.00 poteaux is 4 × floor((upper bound − 170) / 100). For this
                    // band that is 4 × floor(250 / 100) = 8, and for the 1175 band it is 4 × 10 =
                    // 40.
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 8, 0);     // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 8, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 16, 0);
                    return;
                }
                else if (hmm <= 470)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 12, 0);    // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 12, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 16, 0);
                    return;
                }
                else if (hmm <= 520)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 12, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 12, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 20, 0);
                    return;
                }
                else if (hmm <= 570)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 16, 0);    // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 16, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 20, 0);
                    return;
                }
                else if (hmm <= 620)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                 // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);       // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 16, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 16, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 24, 0);
                    return;
                }
                else if (hmm <= 670)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 20, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 20, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 24, 0);
                    return;
                }
                else if (hmm <= 720)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 20, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 20, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 28, 0);
                    return;
                }
                else if (hmm <= 770)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 24, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 24, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 28, 0);
                    return;
                }
                else if (hmm <= 820)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 24, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 24, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 32, 0);
                    return;
                }
                else if (hmm <= 870)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 28, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 28, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 32, 0);
                    return;
                }
                else if (hmm <= 920)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 28, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 28, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 36, 0);
                    return;
                }
                else if (hmm <= 970)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 32, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 32, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 36, 0);
                    return;
                }
                else if (hmm <= 1020)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 32, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 32, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 40, 0);
                    return;
                }
                else if (hmm <= 1070)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 36, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 36, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 40, 0);
                    return;
                }
                else if (hmm <= 1120)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 36, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 36, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 44, 0);
                    return;
                }
                else if (hmm <= 1175)
                {
                    // The last S band is 55 wide (1121–1175) instead of 50. Above 1175 no band
                    // matches and the if chain ends without adding anything. The automatic counts
                    // then stay at the zero that CreerDocumentDxf set.
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 2, 0);                  // VERIN
                    addPieceCompteurs("011103-9", "PLATINE DE PIED PYLONE SYDALIA", 1, 0);        // PLATINE DE PIED
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 40, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 40, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 44, 0);
                    return;
                }
            }
            else // "SG"
            {
                // The SG bands are windows of 31 values (94–124, 144–174, up to 1094–1124), spaced
                // 50 apart with gaps between them. A height in a gap, below 94 or above 1124
                // matches nothing and adds no parts. For example, 1.30 gives 130, which lies
                // between 124 and 144.
                if (hmm >= 94 && hmm <= 124)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    // The SG bands use one VERIN where the S bands use two. They replace the
                    // single PLATINE DE PIED with four BASE SANS GOUJON.
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                 // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);        // BASE SANS GOUJON
                    // In the SG branch the moise count is 4 × (levels + 2). This window has no
                    // poteaux, so it gets 8.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 8, 0);
                    return;
                }
                else if (hmm >= 144 && hmm <= 174)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);       // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                 // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);        // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);    // POT 50CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    // One 0.50 level gives 4 × (1 + 2) = 12 moises.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 12, 0);
                    return;
                }
                else if (hmm >= 194 && hmm <= 224)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 4, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 4, 0);     // DIAG H100
                    // Worked example: hauteur 2.00 gives 200, which is inside 194–224. That
                    // selects four 1.00 poteaux, four H1.0 DIAG and 4 × (1 + 2) = 12 moises.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 12, 0);
                    return;
                }
                else if (hmm >= 244 && hmm <= 274)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    // SG alternates like S, but shifted. The 0.50 level appears in the windows
                    // starting at 144, 244, 344 and so on up to 1044, and never in those starting
                    // at 94, 194, 294 and so on.
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 4, 0);     // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 4, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 16, 0);
                    return;
                }
                else if (hmm >= 294 && hmm <= 324)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 8, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 8, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 16, 0);
                    return;
                }
                else if (hmm >= 344 && hmm <= 374)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 8, 0);     // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 8, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 20, 0);
                    return;
                }
                else if (hmm >= 394 && hmm <= 424)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    // The number of 1.00 poteaux is 4 × floor((lower bound − 94) / 100). For this
                    // window that is 4 × 3 = 12, and for 1044–1074 it is 4 × 9 = 36.
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 12, 0);    // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 12, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 20, 0);
                    return;
                }
                else if (hmm >= 444 && hmm <= 474)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 12, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 12, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 24, 0);
                    return;
                }
                else if (hmm >= 494 && hmm <= 524)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 16, 0);    // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 16, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 24, 0);
                    return;
                }
                else if (hmm >= 544 && hmm <= 574)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 16, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 16, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 28, 0);
                    return;
                }
                else if (hmm >= 594 && hmm <= 624)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 20, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 20, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 28, 0);
                    return;
                }
                else if (hmm >= 644 && hmm <= 674)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 20, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 20, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 32, 0);
                    return;
                }
                else if (hmm >= 694 && hmm <= 724)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 24, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 24, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 32, 0);
                    return;
                }
                else if (hmm >= 744 && hmm <= 774)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 24, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 24, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 36, 0);
                    return;
                }
                else if (hmm >= 794 && hmm <= 824)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 28, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 28, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 36, 0);
                    return;
                }
                else if (hmm >= 844 && hmm <= 874)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 28, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 28, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 40, 0);
                    return;
                }
                else if (hmm >= 894 && hmm <= 924)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 32, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 32, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 40, 0);
                    return;
                }
                else if (hmm >= 944 && hmm <= 974)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 32, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 32, 0);    // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 44, 0);
                    return;
                }
                else if (hmm >= 994 && hmm <= 1024)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 36, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 36, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 44, 0);
                    return;
                }
                else if (hmm >= 1044 && hmm <= 1074)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    addPieceCompteurs("011170-8", "POTEAU SIMPLE 0.50M TOURECHAF", 4, 0);     // POT 50CM
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 36, 0);    // POT 100CM
                    addPieceCompteurs("250503-0", "DIAG H0.5XL0.35 L=0.56", 4, 0);    // DIAG H50
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 36, 0);    // DIAG H100
                    // Ties with the last window for the highest moise count in the class. 36
                    // poteaux of 1.00 make nine levels, and the 0.50 set makes ten, so 4 × (10 +
                    // 2) = 48.
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 48, 0);
                    return;
                }
                else if (hmm >= 1094 && hmm <= 1124)
                {
                    addPieceCompteurs("011102-1", "PLATINE DE TETE PYLONE SYDALIA", 1, 0);        // PLATINE DE TÊTE
                    addPieceCompteurs("011105-4", "VERIN PYLONE SYDALIA", 1, 0);                  // VERIN
                    addPieceCompteurs("011192-2", "BASE SANS GOUJON TOURECHAF", 4, 0);         // BASE SANS GOUJON
                    // The top SG window has ten 1.00 levels, the same number of 1.00 poteaux (40)
                    // as the top S band, up to 1175.
                    addPieceCompteurs("011171-6", "POTEAU SIMPLE 1.00M TOURECHAF", 40, 0);     // POT 100CM
                    addPieceCompteurs("251003-0", "DIAG H1.0XL0.35 L=1.03", 40, 0);     // DIAG H100
                    addPieceCompteurs("250203-7", "MOISE 0.35 M", 48, 0);
                    return;
                }
            }
        }

        /// <summary>
        /// Calls the base first and then overwrites three cartouche fields, so the pylon values
        /// replace anything the base wrote to them. HauteurMin and HauteurMax are the fixed limits
        /// from Initialisation, not the current hauteur. ToString formats them with the current
        /// culture, so 1.65 may appear as "1,65 m".
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            // The label comes from configurationComplete, not typePylone; with the defaults it
            // reads "Pylône type S 0+1". The same "Pylône type " text starts the prefix that
            // EcrireFichierPDF uses in its fallback image search.
            ecrireDxf.cartouche.ch_Materiel = "Pylône type " + configurationComplete;
            ecrireDxf.cartouche.ch_hautmin = HauteurMin.ToString() + " m";
            ecrireDxf.cartouche.ch_hautmax = HauteurMax.ToString() + " m";
        }

        /// <summary>
        /// Searches Constante.CheminBase\Images PYLONE for a .jpg and passes it to PlanPDF with the
        /// cartouche and configurationComplete. It throws DirectoryNotFoundException if the folder
        /// is missing and FileNotFoundException if neither lookup finds an image. In both cases
        /// PlanPDF is never called.
        /// </summary>
        public override void EcrireFichierPDF(string fileName)
        {
            string imagesDir = Path.Combine(Constante.CheminBase, "Images PYLONE");
            if (!Directory.Exists(imagesDir))
            {
                throw new DirectoryNotFoundException(imagesDir);
            }

            // Only the folder itself is searched, not its subfolders. The first lookup compares
            // the trimmed configurationComplete with the end of each name without its extension:
            // "S 0+1" matches "Pylône type S 0+1.jpg". GetFiles promises no order, so when several
            // names match, which one FirstOrDefault returns is not fixed.
            string[] imagePaths = Directory.GetFiles(imagesDir, "*.jpg");

            // Exemple : "S 0+1"
            var wantedSuffix = configurationComplete.Trim();

            // Find the image whose FILE NAME ends with "S 0+1"
            string imagePath = imagePaths.FirstOrDefault(path =>
                Path.GetFileNameWithoutExtension(path)
                    .EndsWith(wantedSuffix, StringComparison.InvariantCultureIgnoreCase));

            // Second attempt when no name ends with the full configuration: take the first image
            // whose name starts with "Pylône type " followed by typePylone. For example,
            // configurationComplete "S 0+2" with no file ending "S 0+2" falls back to any file
            // beginning "Pylône type S".
            if (imagePath == null)
            {
                // on cherche le type de pylone au début du nom du fichier
                var typePrefix = "Pylône type " + typePylone; // Exemple : "Pylône type S" ou "Pylône type SG"

                // The comparison ignores case under the invariant culture, so a file named "pylône
                // type s …" also matches.
                imagePath = imagePaths.FirstOrDefault(path =>
                            Path.GetFileNameWithoutExtension(path)
                            .StartsWith(typePrefix, StringComparison.InvariantCultureIgnoreCase));

            }

            // Reached when the folder holds no suitable .jpg at all. The exception's FileName
            // holds imagesDir, the folder that was searched, rather than an image path.
            if (imagePath == null)
            {
                throw new FileNotFoundException(
                    "Aucune image trouvée pour le pylône type " + typePylone +
                    " (config : " + configurationComplete + ").",
                    imagesDir);
            }

            PlanPDF planPDF = new PlanPDF();
            // ecrireDxf.cartouche carries the pylon label and height limits only if InitCartouche
            // has already run on this instance. That call must come first for those values to
            // appear in the PDF.
            planPDF.CreationPlan3DRealistePylone(fileName, imagePath, ecrireDxf.cartouche, configurationComplete);
        }

        /// <summary>
        /// Copies the structure, its height and its piece counters.
        /// </summary>
        public override om_Structure copier()
        {
            // Built with the parameterless constructor, so Initialisation runs first. HauteurMin
            // and HauteurMax are not reassigned below and keep its 1.65 and 2.25.
            om_Pylone copie = new om_Pylone();
            copie.cataloguePiece = cataloguePiece;
            copie.collecPiece = collecPiece;

            copie.NomMateriel = NomMateriel;
            copie.Commentaire = Commentaire;
            copie.FichierPlan3D = FichierPlan3D;

            copie.NomStructure = NomStructure;
            copie.NbStructures = NbStructures;
            copie.isLock       = isLock;

            copie.loaded       = loaded;
            copie.ListeVide    = ListeVide;
            copie.LargeurStructure  = LargeurStructure;
            copie.LongueurStructure = LongueurStructure;
            copie.HauteurPlancher   = HauteurPlancher;
            copie.idGoupilles       = idGoupilles;
            copie.typeCalage        = typeCalage;
            // The pylon fields follow the inherited ones. With hauteur and typePylone copied,
            // CreerDocumentDxf on the copy chooses the same band as it does on the source.
            copie.hauteur            = hauteur;
            copie.typePylone            = typePylone;
            copie.configuration         = configuration;
            // Copying configurationComplete keeps the title-block label and the first image lookup
            // identical to the source's.
            copie.configurationComplete = configurationComplete;

            // Each counter is rebuilt with the copy as its owner and the same piece, and both
            // nombreAuto and nombreUser are carried over. The copy therefore shows the same
            // quantities without rerunning ajouterPiecePylone.
            foreach (om_Structure.CompteurPiece compteur in mesCompteursPiece)
            {
                om_Structure.CompteurPiece compteurCopie = new om_Structure.CompteurPiece(copie, compteur.piece);
                compteurCopie.nombreAuto = compteur.nombreAuto;
                compteurCopie.nombreUser = compteur.nombreUser;
                copie.mesCompteursPiece.Add(compteurCopie);
            }
            return copie;
        }
    }
}
