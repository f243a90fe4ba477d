/*
 * Models a scaffold as three rows (StructureRow) of bays (MailleVolume), each a stack of levels
 * (INiveau), plus one end bay on each side, and writes it out as a DXF plan. Initialisation builds
 * a default layout. The maj* methods derive posts, tie-ins, diagonals and passage parts from the
 * levels, and actualiserStructure reruns them whenever CreerDocumentDxf writes a plan. That method
 * then loads block files, traces the structure, adds extra parts to the piece counters, and draws
 * walls, title frames, three viewports and dimension chains. Most rules follow the middle row,
 * rows[1], and read rows 0 and 2 beside it.
 */
using Noemi.DXF;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Noemi.Metier
{
    /// <summary>
    /// Public fields without XmlIgnore are what XML serialization saves. The serializer creates the
    /// object through the parameterless constructor, so Initialisation first builds the default
    /// layout, a new ConfigurationPoteau and a new om_CalculVent. Saved public members then
    /// overwrite that layout. XmlIgnore members keep what Initialisation gave them or stay at their
    /// default values.
    /// </summary>
    public class om_AlsazoV2 : om_Structure
    {
        [System.Xml.Serialization.XmlIgnore]
        public Controleur.AlsazoControleur controleur;

        /// <summary>
        /// Shared by getColor and ForeColor, so both report the same colour.
        /// </summary>
        public static readonly Color color = Color.FromArgb(102, 8, 60);

        public override System.Drawing.Color getColor => color;

        /// <summary>
        /// Root of the bay grid: every maj*, contain* and Dessiner* method reads its rows and its
        /// two end bays.
        /// </summary>
        public Noemi.Metier.Volume.Structure structure;

        /// <summary>
        /// calcul de vent associe a la structure
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public om_CalculVent calculVent;

        public const float ConstXSol = 1f;

        protected const float DistanceMur = 0.2f;

        /// <summary>
        /// Overall height as HauteurPlancher + 1, so 6.3 gives 7.3. Initialisation passes it to
        /// calculSR_Apres_select. HauteurTout below returns the same value and is the one written
        /// into the title block.
        /// </summary>
        public float hauteurTout => HauteurPlancher + 1f;

        /// <summary>
        /// Top height including the optional top protection: idProtecCouvreur 0, 1 or 2 adds 1, 1.5
        /// or 2, so 6.3 gives 7.3, 7.8 or 8.3. Any other id falls outside the three-item array and
        /// throws IndexOutOfRangeException. Used for the final page orientation, the view scale and
        /// the overall height dimension.
        /// </summary>
        public float hauteurCouvreur => HauteurPlancher + new[] { 1f, 1.5f, 2f }[idProtecCouvreur];

        public float HauteurTout => HauteurPlancher + 1f;

        /// <summary>
        /// Default stair type of the structure; each bay carries its own typEscalier, and that is
        /// what initBlocsMaille compares with the constants below.
        /// </summary>
        public string typEscalier = "4pVoleeAlu";

        /// <summary>
        /// escalier10pAcier is the one stair type for which initBlocsMaille skips the entry/exit
        /// guard-rail and high/low flight blocks. escalier4pAlu copies five extra block files, and
        /// escalier4pAcierMI switches most getBlocVolee* names to size-dependent variants.
        /// </summary>
        public const string escalier10pAcier = "10pVoleeAcier";

        public const string escalier4pAlu = "'4pVoleeAlu";

        public const string escalier4pAcierMI = "'4pVoleeAcierMI";

        public const string escalier4pAcierEE = "'4pVoleeAcierEE";

        public bool isSortieEscaluCote = true;

        public bool isSImplifie = true;

        /// <summary>
        /// Chooses the diagonal pattern in majDiag: whole bays braced at the paleEcartMaille
        /// spacing when true, a zigzag across levels and bays when false.
        /// </summary>
        public bool isPalee = true;

        /// <summary>
        /// Spacing used when isPalee is true: bays whose index modulo this value is 1 are braced,
        /// so 3 braces bays 1, 4, 7 and a value of 1 braces every bay.
        /// </summary>
        public int paleEcartMaille = 3;

        /// <summary>
        /// Zigzag width when isPalee is false: the per-bay counter in majDiag rises from 0 to this
        /// value minus 1, then falls back to 0. With 3 the counters run 0, 1, 2, 2, 1, 0, 0, 1 over
        /// successive bays.
        /// </summary>
        public int demiLongueurMailleContreventement = 3;

        /// <summary>
        /// Vertical spacing of that zigzag: a level is braced when its index modulo this value
        /// equals the bay counter modulo it, so with 3 and a counter of 0 the levels 0, 3 and 6 are
        /// braced.
        /// </summary>
        public int ecartHauteurContreventement = 3;

        /// <summary>
        /// Z offset of the connector inserts and markers in the tie-in blocks built by
        /// LireFichierAmarrage.
        /// </summary>
        protected const float Z_Decalage_am = -0.2f;

        protected float[] ListeHauteursPoteaux;

        private Cale caleMulti = new Cale();

        public bool isPlancherAuto;

        public bool isPlancherDamier;

        /// <summary>
        /// Chooses the access-floor block naming in getBlocAcces: 0, 1, or any other value for
        /// plain floor names.
        /// </summary>
        public int idTrappeAcces;

        /// <summary>
        /// When false, ChargementCalquesBlocks also loads the upper access blocks through
        /// LireFichierAccesPlancherHaut; Initialisation sets it to true.
        /// </summary>
        public bool isPlancherTousNiv;

        public bool isPlancherBasPartout;

        public int idMontDepInt;

        public int idMontDepExt;

        public int idFinitionInt;

        public int idFinitionExt;

        public int idTypeDepart;

        /// <summary>
        /// Base type index read by LireFichierTypeBase, which handles 0 to 7; Initialisation sets
        /// 2.
        /// </summary>
        public int idTypeBase;

        public bool isSortieEscaluAvant;

        [System.Xml.Serialization.XmlIgnore]
        public PoidsDetails poidsPoteau;

        [System.Xml.Serialization.XmlIgnore]
        public PoidsDetails poidsPoutrePlusCharge;

        [System.Xml.Serialization.XmlIgnore]
        public PoidsDetails poidsMoise;

        [System.Xml.Serialization.XmlIgnore]
        public PoidsDetails poidsConsole;

        [System.Xml.Serialization.XmlIgnore]
        public float surfaceInfluence;

        [System.Xml.Serialization.XmlIgnore]
        public float pressionDynamique;

        [System.Xml.Serialization.XmlIgnore]
        public float effortAncrage;

        [System.Xml.Serialization.XmlIgnore]
        public int indiceFlan;

        /// <summary>
        /// Only the three-argument constructor sets this, before Initialisation hands it to
        /// structure.catalogue; with the parameterless constructor the structure receives null.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        private CollectionPiece catalogue;

        /// <summary>
        /// One instance is shared by every bay and both end bays; majPoteau and majExtremite assign
        /// it to them again on each rebuild.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public ConfigurationPoteau configurationPoteau;

        /// <summary>
        /// When false, majDiag returns without touching any diagonal and actualiserStructure does
        /// not call it.
        /// </summary>
        public bool isDiagoAuto = true;

        /// <summary>
        /// 0, 1 or 2. It gives an extra top-level height of 0, 0.5 or 1 through
        /// getHauteurNivCouvreur and indexes the three-item array in hauteurCouvreur.
        /// </summary>
        public int idProtecCouvreur;

        public int idTypeAmarrage;

        public int idTypeRaccordAmarrage;

        public int nbAmarrage;

        /// <summary>
        /// When set, ajouterPieceSupplementaire adds lifting collars and four lifting rings.
        /// </summary>
        public bool isLevage;

        public bool isConfigCorrecte;

        public Contreventement contreventementLarg;

        public Contreventement contreventementLong;

        /// <summary>
        /// Last surface written into the title block by InitCartouche.
        /// </summary>
        private float surface;

        #region CONSTRUCTEURS

        /// <summary>
        /// Used by XML deserialization and by copier; catalogue stays null, so the default
        /// structure gets no catalogue.
        /// </summary>
        public om_AlsazoV2()
        {
            Initialisation();
        }

        /// <summary>
        /// The catalogue is stored before Initialisation runs because Initialisation passes it to
        /// the new Structure.
        /// </summary>
        public om_AlsazoV2(Int32 index, CollectionPiece catalogue, CollectionPiece uneCollection)
          : base(index, catalogue, uneCollection)
        {
            this.catalogue = catalogue;
            Initialisation();
        }

        #endregion CONSTRUCTEURS

        #region PROPRIETES

        [System.Xml.Serialization.XmlIgnore]
        public override Color ForeColor => color;

        public override bool AfficherHauteur => true;

        public override bool AfficherLongueurLargeur => true;

        public override bool AUnPlanDXF => true;

        public override bool AUnPlanSKP => true;

        public override bool AUnPlanRVT => true;

        #endregion PROPRIETES;

        #region ECRIRE PLAN
        /// <summary>
        /// Writes a full plan in a fixed order: rebuild the derived parts, let the base class start
        /// the document, load blocks, trace, add extra parts, draw walls, then the title frames and
        /// the views. clearDXF resets what a run leaves in the counters and the document.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            // First orientation guess, before tracing. LargeurStructure cancels out, so the page
            // is portrait when LongueurStructure < HauteurPlancher + 2. Example: length 12.5 and
            // floor 6.3 give 12.5 < 8.3, which is false, so the page is landscape.
            if (LongueurStructure + LargeurStructure < (HauteurPlancher + 2f + LargeurStructure))
            {
                ecrireDxf.portrait = true;
            }
            else
            {
                ecrireDxf.portrait = false;
            }
            // Elements are resynchronised and posts, tie-ins and diagonals rebuilt before anything
            // is traced, so the plan and the piece counts reflect the current options.
            structure.reSynchroElements();
            actualiserStructure();
            base.CreerDocumentDxf();
            ChargementCalquesBlocks();
            structure.tracer(mesPlans);
            // Extra parts come after tracing because ajouterPieceSupplementaire sums the
            // nombreAuto values held in mesCompteursPiece.
            ajouterPieceSupplementaire();
            // Length and width are read back from the structure after tracing; the walls, the
            // title block and the views use these values.
            LargeurStructure = structure.getLargeurStructure();
            LongueurStructure = structure.getLongueurStructure();
            // Walls are drawn only with the top-wall option. The console and clearance walls are
            // extra segments of that same wall.
            if (structure.isMurTop)
            {
                DessinerMurTop();
                if (containConsole())
                {
                    DessinerMurConsole();
                }
                if (containDegagementPietonMur())
                {
                    DessinerMurDegagement();
                }
            }
            // Final orientation: portrait only when both length and width are below
            // hauteurCouvreur, landscape otherwise. This replaces the first guess and must be set
            // before Cartouches and Vues, which both read ecrireDxf.portrait.
            if (LongueurStructure < hauteurCouvreur && LargeurStructure < hauteurCouvreur)
            {
                ecrireDxf.portrait = true;
            }
            else
            {
                ecrireDxf.portrait = false;
            }
            Cartouches();

            Vues();
            ecrireDxf.GelerCalqueGabarit("MELVARIO");
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Resets what a previous plan left so CreerDocumentDxf can run again: plan documents,
        /// automatic counts, per-piece counter lists and nested-block records, then a new DXF
        /// document.
        /// </summary>
        public void clearDXF()
        {
            this.mesPlans.ClearDocuments();

            // Automatic counts go back to 0 and each piece's own counter list is emptied, so the
            // next tracing counts every piece again.
            foreach (Noemi.Metier.om_Structure.CompteurPiece unCompteur in this.mesCompteursPiece)
            {
                unCompteur.nombreAuto = 0;
                unCompteur.piece.mesCompteurs.Clear();
            }
            ecrireDxf.blocksImb.mesPiecesImbriquees.Clear();
            // The new document replaces the old one; DefinirCodeCinq runs on it before
            // CreationDxf.
            ecrireDxf.documentDxf = new Noemi.DXF.Document();
            ecrireDxf.DefinirCodeCinq();
            ecrireDxf.CreationDxf();
        }

        #endregion ECRIRE PLAN

        #region Actualiser POTEAU

        /// <summary>
        /// Rebuild sequence used before each drawing: posts cleared then rebuilt, tie-ins, passage
        /// floors when the passage option is on, then diagonals when they are automatic.
        /// </summary>
        private void actualiserStructure()
        {
            // Clearing first keeps majPoteau from adding to posts left by an earlier run.
            clearPoteau();
            majPoteau();
            majAmarrage();
            if (structure.isPassagePieton)
            {
                majPlancherPP();
            }
            if (isDiagoAuto)
            {
                majDiag();
            }
        }

        /// <summary>
        /// Rebuilds the floors of every upper pedestrian-passage level in all rows by removing and
        /// then re-adding them, so repeated calls do not stack floors.
        /// </summary>
        private void majPlancherPP()
        {
            foreach (StructureRow unStructureRow in structure.rows)
            {
                foreach (MailleVolume unElement in unStructureRow.mailles)
                {
                    foreach (INiveau unNiveau in unElement.niveaux)
                    {
                        if (unNiveau is NiveauPassagePietonSuperieur)
                        {
                            NiveauPassagePietonSuperieur niveauPP = (NiveauPassagePietonSuperieur)unNiveau;
                            niveauPP.rmPlancher();
                            niveauPP.addPlancherPassagePieton();
                        }
                    }
                }
            }
        }

        #endregion Actualiser POTEAU

        /// <summary>
        /// The embase block and its nested-block list are created here and passed to both
        /// LireFichierTypeCalage and LireFichierTypeBase. Only LireFichierTypeBase adds them to the
        /// document and to blocksImb, so it has to run after the calage step.
        /// </summary>
        protected void ChargementCalquesBlocks()
        {
            Block unBlock = new Block("SC_Embase");
            Liste_Imbrik unBlockImb = new Liste_Imbrik("SC_Embase", 0);
            ecrireDxf.LireFichierSolMur();
            mesPlans.cale.LireFichierTypeCalage(typeCalage, unBlock, unBlockImb, ecrireDxf);
            LireFichierTypeBase(idTypeBase, unBlock, unBlockImb);
            if (!isPlancherTousNiv)
            {
                LireFichierAccesPlancherHaut();
            }
            LireFichierAmarrage();
            LireFichierDegagement();
        }

        /// <summary>
        /// Builds the default layout: a floor height of 6.3, three rows 0.7 wide, a middle row of
        /// five 2.5 bays with four levels each, empty outer rows and two empty end bays 0.7 long.
        /// It then sets guard rails, runs the diagonal, post and tie-in rebuilds and creates the
        /// wind calculation. Both constructors call it.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = "ALSAZO";
            HauteurPlancher = 6.3f;
            idGoupilles = 0;
            idTypeBase = 2;
            structure = new Noemi.Metier.Volume.Structure();

            structure.createExtremite();
            idMontDepExt = 3;
            idMontDepInt = 2;
            configurationPoteau = new ConfigurationPoteau();
            // Both montant ids are set just above because initConfig reads them; typeCalage and
            // the other ids keep their current values.
            configurationPoteau.initConfig(typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt, idFinitionExt, idFinitionInt);
            // Takes hauteurTout, so it depends on the HauteurPlancher set above.
            configurationPoteau.calculSR_Apres_select(hauteurTout);
            structure.configPoteau = configurationPoteau;

            isPlancherTousNiv = true;
            structure.optionAmarrage = new Amarrage();
            structure.optionAmarrage.initBacheAlsazoV2();

            // Defaults are picked by position in the lists filled by initBacheAlsazoV2, so
            // those lists must hold at least two connector types and two tarp types.
            structure.optionAmarrage.typeRaccord = structure.optionAmarrage.listeTypeRaccord[1];
            structure.optionAmarrage.typeBache = structure.optionAmarrage.listeTypeBache[1];

            structure.optionAmarrage.typeAmarrage = structure.optionAmarrage.listeTypeAmarrage[0];
            // Null here when the parameterless constructor is used.
            structure.catalogue = catalogue;
            isConfigCorrecte = true;
            // idTypeGC 3 must be set before any initBlocsRow or initBlocsMaille call: it selects
            // BlocGcMds in getBlocGardeCorps and a guard-rail offset of 1 in initDecalageGc.
            structure.idTypeGC = 3;
            structure.isGCInt = false;
            // Makes CreerDocumentDxf draw the top wall.
            structure.isMurTop = true;

            // Three rows are stacked along Y at Y1 = 0, 0.7 and 1.4. Only row 1 gets real levels.
            // Rows 0 and 2 get the same five-bay, four-level grid of NiveauVide, so code that
            // reads rows[0] or rows[2] at a row-1 bay and level index finds a matching entry.
            float xXCurrentRow = 0;
            for (int i = 0; i < 3; i++)
            {
                StructureRow unStructureRow = new StructureRow();
                structure.rows.Add(unStructureRow);
                if (i == 1)
                {
                    // idLargeurMaille 3 becomes index 2 in initBlocsRow, which runs before any bay
                    // is added.
                    unStructureRow.largeur = 0.7f;
                    unStructureRow.Y1 = xXCurrentRow;
                    unStructureRow.idLargeurMaille = 3;
                    initBlocsRow(unStructureRow);
                    float xXCurrentMaille = 0;
                    // Five bays at X1 = 0, 2.5, 5, 7.5 and 10, so the row spans 12.5.
                    // idLongeurMaille 8 is what getIdLongueurMaille returns for 250.
                    for (int k = 0; k < 5; k++)
                    {
                        MailleVolume uneMaille = new MailleVolume();
                        uneMaille.configurationPoteau = configurationPoteau;
                        unStructureRow.mailles.Add(uneMaille);
                        uneMaille.longueur = 2.5f;
                        uneMaille.X1 = xXCurrentMaille;
                        uneMaille.idLongeurMaille = 8;
                        initBlocsMaille(uneMaille);
                        uneMaille.isPlancher = true;
                        // Levels start at the post configuration's bottom floor height; heights of
                        // 2, 2, 2 and 1 put the top of each bay 7 above it.
                        float XZ1 = configurationPoteau.hauteurPlancherBas;
                        for (int a = 0; a < 4; a++)
                        {
                            NiveauCrab niv;
                            // Level 0 is the start level, level 3 the top level and the two
                            // between are plain levels.
                            if (a == 0)
                                niv = new NiveauDepartCrab();
                            else if (a == 3)
                                niv = new NiveauCrabHaut();
                            else
                                niv = new NiveauCrab();
                            if (a == 3)
                                niv.hauteur = 1f;
                            else
                                niv.hauteur = 2f;
                            niv.myMaille = uneMaille;
                            niv.Z1 = XZ1;
                            uneMaille.niveaux.Add(niv);
                            // Levels 1 to 3 get a floor. In bay 1, the second bay, it is an access
                            // floor and the bay is marked isAcces. Level 0 gets a plain floor only
                            // in bay 1.
                            if (a != 0)
                            {
                                if (k == 1)
                                {
                                    niv.addPlancher(true, false);
                                    uneMaille.isAcces = true;
                                }
                                else
                                    niv.addPlancher(false, false);
                            }
                            else
                            {
                                if (k == 1)
                                    niv.addPlancher(false, false);
                            }

                            // While bay 0 and bay 4 are built, one NiveauVide per level is added
                            // to the left and right end bays with the same height and Z1, so each
                            // end bay ends with four levels that match row 1. Left X1 is 0 - 0.7 =
                            // -0.7 and right X1 is 10 + 2.5 = 12.5.
                            if (k == 0)
                            {
                                structure.extremiteGauche.configurationPoteau = configurationPoteau;
                                structure.extremiteGauche.longueur = 0.7f;
                                structure.extremiteGauche.X1 = xXCurrentMaille - structure.extremiteGauche.longueur;
                                structure.extremiteGauche.idLongeurMaille = 3;
                                structure.extremiteGauche.isPlancher = false;
                                structure.extremiteGauche.isVide = true;
                                // myFile is set here because initBlocsMaille later reads
                                // myFile.largeur for the end bays.
                                structure.extremiteGauche.myFile = unStructureRow;
                                NiveauVide befNiv = new NiveauVide();
                                if (a == 3)
                                    befNiv.hauteur = 1f;
                                else
                                    befNiv.hauteur = 2f;
                                befNiv.myMaille = uneMaille;
                                befNiv.Z1 = XZ1;
                                befNiv.myMaille = structure.extremiteGauche;
                                structure.extremiteGauche.niveaux.Add(befNiv);
                            }
                            if (k == 4)
                            {
                                structure.extremiteDroite.configurationPoteau = configurationPoteau;
                                structure.extremiteDroite.longueur = 0.7f;
                                structure.extremiteDroite.X1 = xXCurrentMaille + uneMaille.longueur;
                                structure.extremiteDroite.idLongeurMaille = 3;
                                structure.extremiteDroite.isPlancher = false;
                                structure.extremiteDroite.isVide = true;
                                structure.extremiteDroite.myFile = unStructureRow;
                                NiveauVide afterNiv = new NiveauVide();
                                if (a == 3)
                                    afterNiv.hauteur = 1f;
                                else
                                    afterNiv.hauteur = 2f;
                                afterNiv.myMaille = uneMaille;
                                afterNiv.Z1 = XZ1;
                                afterNiv.myMaille = structure.extremiteDroite;
                                structure.extremiteDroite.niveaux.Add(afterNiv);
                            }
                            // The next level starts at the top of this one: with a bottom height h
                            // the levels start at h, h+2, h+4 and h+6.
                            XZ1 += niv.hauteur;
                        }
                        xXCurrentMaille += uneMaille.longueur;
                    }
                }
                else
                {
                    // Outer rows have the same geometry as row 1, but every level is empty and no
                    // bay has a floor.
                    unStructureRow.largeur = 0.7f;
                    unStructureRow.Y1 = xXCurrentRow;
                    unStructureRow.idLargeurMaille = 3;
                    initBlocsRow(unStructureRow);
                    float xXCurrentMaille = 0;
                    for (int k = 0; k < 5; k++)
                    {
                        MailleVolume uneMaille = new MailleVolume();
                        uneMaille.configurationPoteau = configurationPoteau;
                        unStructureRow.mailles.Add(uneMaille);
                        uneMaille.longueur = 2.5f;
                        uneMaille.X1 = xXCurrentMaille;
                        uneMaille.idLongeurMaille = 8;
                        uneMaille.isPlancher = false;
                        initBlocsMaille(uneMaille);
                        float XZ1 = configurationPoteau.hauteurPlancherBas;
                        for (int a = 0; a < 4; a++)
                        {
                            NiveauVide niv = new NiveauVide();
                            if (a == 3)
                                niv.hauteur = 1f;
                            else
                                niv.hauteur = 2f;
                            niv.myMaille = uneMaille;
                            niv.Z1 = XZ1;
                            uneMaille.niveaux.Add(niv);
                            XZ1 += niv.hauteur;
                        }
                        xXCurrentMaille += uneMaille.longueur;
                    }
                }
                // The next row starts where this one ends.
                xXCurrentRow += unStructureRow.largeur;
            }

            // End bays get their block names only here, after their myFile link and lengths were
            // set in the loop.
            initBlocsMaille(structure.extremiteDroite);
            initBlocsMaille(structure.extremiteGauche);
            StructureRow uneRow = structure.rows[1];

            // Guard rails go on every level of row 1 except each bay's bottom one, and majGCNiv
            // receives false each time.
            foreach (MailleVolume uneM in uneRow.mailles)
            {
                foreach (IMultidirectionnel niv in uneM.niveaux)
                {
                    bool isAmarr = false;
                    if (niv.myMaille.niveaux.IndexOf(niv) != 0)
                        niv.majGCNiv(isAmarr);
                }
            }
            // Diagonals, posts and tie-ins are derived from the finished grid. calculVent comes
            // last because om_CalculVent receives this object.
            majDiag();
            clearPoteau();
            majPoteau();

            majAmarrage();
            calculVent = new om_CalculVent(this);
        }

        /// <summary>
        /// Fills the title block after the base class does: material name, guard-rail type, surface
        /// and the three dimensions. It then passes a header list and a plan-info list to
        /// mesPlans.construireCartouche.
        /// </summary>
        public override void InitCartouche(String nomPlan, String date, String nomClient, String nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = getNomMateriel();
            // Shows both sides when isGCInt is set; otherwise it shows the localized Exterieurs
            // text read from maRM.
            ecrireDxf.cartouche.ch_TypeGC = structure.isGCInt ? "Ext. / Int." : maRM.GetString("Exterieurs");
            // Surface is length times HauteurTout, rounded to two decimals: 12.5 × 7.3 gives
            // 91.25.
            this.surface = (float)Math.Round(LongueurStructure * HauteurTout, 2);
            ecrireDxf.cartouche.ch_Surface = this.surface + " m²";
            ecrireDxf.cartouche.ch_Longueur = LongueurStructure + " m";
            ecrireDxf.cartouche.ch_Largeur = LargeurStructure + " m";
            ecrireDxf.cartouche.ch_Hauteur = HauteurTout + " m";
            // The agency line is the value getParamReg returns for the key Agence.
            S_WinReg registre = S_WinReg.Instance;
            List<Tuple<string, string>> entete = new List<Tuple<string, string>>
            {
                new Tuple<string, string>("longueurStructure", (LongueurStructure + " m")),
                new Tuple<string, string>("largeurStructure", (LargeurStructure + " m")),
                new Tuple<string, string>("hauteurStructure", (HauteurTout + " m")),
                new Tuple<string, string>("gardeCorpsStructure", structure.isGCInt ? "GC Ext./Int." : "GC Ext."),
                new Tuple<string, string>("diagoStructure", ""),
                new Tuple<string, string>("isBacheStructure","test")
            };
            List<Tuple<string, string>> infoPlan = new List<Tuple<string, string>>
            {
                new Tuple<string, string>("clientChantier", nomClient),
                new Tuple<string, string>("nomChantier", nomChantier),
                new Tuple<string, string>("noPlanChantier", nomPlan),
                new Tuple<string, string>("dateChantier", date),
                new Tuple<string, string>("typeMaterielChantier", getNomMateriel()),
                new Tuple<string, string>("adresseAgence", registre.getParamReg("Agence"))
            };
            mesPlans.construireCartouche(entete, infoPlan);
        }

        /// <summary>
        /// Material name written to the title block; virtual so derived types can change it.
        /// </summary>
        protected virtual string getNomMateriel()
        {
            return "Alsazo";
        }

        /// <summary>
        /// Maps a bay length in whole centimetres to its id: 0→0, 35→1, 50→2, 70→3, 100→4, 150→5,
        /// 180→6, 200→7, 250→8, 300→9. Any other length also gives 8, the same as 250.
        /// initBlocsMaille subtracts 1 from the id to index the block tables.
        /// </summary>
        internal int getIdLongueurMaille(int longueurMaille)
        {
            int IdLongueurMaille = 8;
            if (longueurMaille == 0)
            {
                IdLongueurMaille = 0;
            }
            else if (longueurMaille == 35)
            {
                IdLongueurMaille = 1;
            }
            else if (longueurMaille == 50)
            {
                IdLongueurMaille = 2;
            }
            else if (longueurMaille == 70)
            {
                IdLongueurMaille = 3;
            }
            else if (longueurMaille == 100)
            {
                IdLongueurMaille = 4;
            }
            else if (longueurMaille == 150)
            {
                IdLongueurMaille = 5;
            }
            else if (longueurMaille == 180)
            {
                IdLongueurMaille = 6;
            }
            else if (longueurMaille == 200)
            {
                IdLongueurMaille = 7;
            }
            else if (longueurMaille == 250)
            {
                IdLongueurMaille = 8;
            }
            else if (longueurMaille == 300)
            {
                IdLongueurMaille = 9;
            }
            return IdLongueurMaille;
        }

        /// <summary>
        /// Rebuilds posts after clearPoteau. The top protection height is applied first so posts
        /// see the final level heights. Each bay then offsets its posts with decalagePoteauMulti,
        /// and each level receives a countdown that starts at getNbNiveau. The end bays get the
        /// same treatment after all rows.
        /// </summary>
        public void majPoteau()
        {
            if (idProtecCouvreur != 0)
            {
                setProtectionCouvreur();
            }
            int nbNiveau;
            foreach (StructureRow uneFile in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneFile.mailles)
                {
                    // Countdown per bay: with getNbNiveau 4 and four levels, the levels from
                    // bottom to top receive 4, 3, 2 and 1. The count is recomputed for every bay,
                    // so one bay's countdown does not carry into the next.
                    nbNiveau = getNbNiveau();
                    uneMaille.decalagePoteauMulti(structure.isGCInt, nbNiveau);
                    uneMaille.configurationPoteau = configurationPoteau;
                    foreach (Noemi.Metier.Volume.INiveau unNiveau in uneMaille.niveaux)
                    {
                        unNiveau.majPoteau(nbNiveau);
                        nbNiveau -= 1;
                    }
                }
            }
            // End bays restart the countdown from getNbNiveau; majExtremite runs this same part on
            // its own.
            nbNiveau = getNbNiveau();

            structure.extremiteGauche.decalagePoteauMulti(structure.isGCInt, nbNiveau);
            structure.extremiteGauche.configurationPoteau = configurationPoteau;
            foreach (Noemi.Metier.Volume.INiveau unNiveau in structure.extremiteGauche.niveaux)
            {
                unNiveau.majPoteau(nbNiveau);
                nbNiveau -= 1;
            }
            nbNiveau = getNbNiveau();
            structure.extremiteDroite.decalagePoteauMulti(structure.isGCInt, nbNiveau);
            structure.extremiteDroite.configurationPoteau = configurationPoteau;
            foreach (Noemi.Metier.Volume.INiveau unNiveau in structure.extremiteDroite.niveaux)
            {
                unNiveau.majPoteau(nbNiveau);
                nbNiveau -= 1;
            }
        }

        /// <summary>
        /// Sets the top level of every bay in all rows and of both end bays to 1 plus the
        /// protection height, so id 1 gives 1.5 and id 2 gives 2. Last() needs each bay to hold at
        /// least one level. majPoteau calls this only when idProtecCouvreur is not 0, so with 0 the
        /// top heights are left as they were.
        /// </summary>
        public void setProtectionCouvreur()
        {
            //on modifie la hauteur
            foreach (StructureRow uneFile in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneFile.mailles)
                {
                    Noemi.Metier.Volume.INiveau lastNiv = uneMaille.niveaux.Last();
                    lastNiv.hauteur = 1f + getHauteurNivCouvreur(idProtecCouvreur);

                    // A top console also stores the extra height on its own in hauteurCouvreur.
                    if (lastNiv is NiveauConsole)
                    {
                        ((NiveauConsole)lastNiv).hauteurCouvreur = getHauteurNivCouvreur(idProtecCouvreur);
                    }
                }
            }
            Noemi.Metier.Volume.INiveau lastNivGH = structure.extremiteGauche.niveaux.Last();

            lastNivGH.hauteur = 1f + getHauteurNivCouvreur(idProtecCouvreur);

            if (lastNivGH is NiveauConsole)
            {
                ((NiveauConsole)lastNivGH).hauteurCouvreur = getHauteurNivCouvreur(idProtecCouvreur);
            }

            Noemi.Metier.Volume.INiveau lastNivDh = structure.extremiteDroite.niveaux.Last();

            lastNivDh.hauteur = 1f + getHauteurNivCouvreur(idProtecCouvreur);

            if (lastNivDh is NiveauConsole)
            {
                ((NiveauConsole)lastNivDh).hauteurCouvreur = getHauteurNivCouvreur(idProtecCouvreur);
            }
        }

        /// <summary>
        /// Resets the per-level post tracing state on the row bays only; the end bays are not
        /// visited.
        /// </summary>
        public void reinitTracerPoteauPoteau()
        {
            foreach (StructureRow unStructureRow in structure.rows)
            {
                foreach (MailleVolume unElement in unStructureRow.mailles)
                {
                    foreach (Noemi.Metier.Volume.INiveau unNiveau in unElement.niveaux)
                    {
                        unNiveau.reinitTracerPoteauPoteau();
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds tie-ins on row 1 after removing left and right tie-ins everywhere. Unless row
        /// 2's first bay is a stabiliser or the tarp idp is aucun, each row-1 bay is walked from
        /// its top level down, skipping level 0, and also level 1 when a pedestrian passage is
        /// present. A free edge, with no neighbouring bay or an empty neighbour level at the same
        /// index, gets a tie-in on every other level. A face shared with the next bay gets one
        /// every fourth or every second level, depending on maxAmarrage.
        /// </summary>
        public void majAmarrage()
        {
            StructureRow firstRow = structure.rows[1];
            // maxAmarrage is 8 by default and 4 when the tarp idp is exactly bache or contains
            // filet. It sets how often shared faces are tied: every 8 / 2 = 4 levels or every 4 /
            // 2 = 2 levels.
            int maxAmarrage = 8;
            if (structure.optionAmarrage.typeBache.idp == "bache" || structure.optionAmarrage.typeBache.idp.Contains("filet"))
                maxAmarrage = 4;
            int maxAmarrageRatio = maxAmarrage;

            foreach (StructureRow uneFile in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneFile.mailles)
                {
                    foreach (Noemi.Metier.Volume.INiveau unNiveau in uneMaille.niveaux)
                    {
                        unNiveau.rmAmarrageD();
                        unNiveau.rmAmarrageG();
                    }
                }
            }

            // rows[2].mailles.First() needs row 2 to hold at least one bay, and
            // optionAmarrage.typeBache must be set, as Initialisation does.
            if (!(structure.rows[2].mailles.First().isStabilisateur) && structure.optionAmarrage.typeBache.idp != "aucun")
            {
                for (int i = 0; i < firstRow.mailles.Count; i++)
                {
                    int moduloMail;
                    // nfalG and nfalD restart at 4 for every bay, so the top level on a free edge
                    // is always tied.
                    int nfalG = 4;
                    int nfalD = 4;
                    int begin = 0;
                    if (this.containDegagementPieton())
                    {
                        begin = 1;
                    }
                    // Even bays start their shared-face counter at maxAmarrage and odd bays at
                    // half of it, which staggers tie-ins between neighbours. With 8, even bays tie
                    // the top level, then top-4, top-8 and so on; odd bays start at 4 and first
                    // tie at top-2.
                    if (i % 2 == 0)
                        moduloMail = maxAmarrageRatio;
                    else
                        moduloMail = maxAmarrageRatio / 2;
                    // ii runs from the top level down to begin + 1, so level 0 is never tied and
                    // level 1 is skipped when begin is 1.
                    for (int ii = (firstRow.mailles[i].niveaux.Count - 1); ii > begin; ii--)
                    {
                        // The level at the same index in rows[0] is tested for a console, so row
                        // 0's matching bay needs at least as many levels. A console on the top
                        // level forces a tie-in there, and a console at any level makes the flag
                        // passed to addAmarrage* true.
                        bool isLast = this.structure.rows[0].mailles[i].niveaux[ii] is NiveauConsole;
                        // isPlus forces a tie-in on the top level of every bay whenever the top
                        // protection id is 1 or 2.
                        bool isPlus = (idProtecCouvreur >= 1 && ii == (firstRow.mailles[i].niveaux.Count - 1));
                        // The left edge is free for the first bay or when the previous bay's level
                        // at this index is NiveauVide. There, tie-ins alternate through nfalG:
                        // tie, skip, tie. A left side shared with a non-empty neighbour gets no
                        // tie-in.
                        if (i == 0 || (i > 0 && firstRow.mailles[i - 1].niveaux[ii] is NiveauVide))
                        {
                            if (nfalG >= 4 || (isLast && ii == firstRow.mailles[i].niveaux.Count - 1) || isPlus)
                            {
                                firstRow.mailles[i].niveaux[ii].addAmarrageG(i == 0 || isLast);
                                nfalG = 2;
                            }
                            else
                            {
                                firstRow.mailles[i].niveaux[ii].rmAmarrageG();
                                nfalG += 2;
                            }
                        }
                        else
                        {
                            firstRow.mailles[i].niveaux[ii].rmAmarrageG();
                        }
                        // Right side: a free edge (last bay, or the next bay's level empty) uses
                        // nfalD the same way. A side shared with the next bay uses the moduloMail
                        // cycle instead.
                        if (i == (firstRow.mailles.Count - 1) || (i < (firstRow.mailles.Count - 1) && firstRow.mailles[i + 1].niveaux[ii] is NiveauVide))
                        {
                            if (nfalD >= 4 || (isLast && ii == firstRow.mailles[i].niveaux.Count - 1) || isPlus)
                            {
                                firstRow.mailles[i].niveaux[ii].addAmarrageD(i == (firstRow.mailles.Count - 1) || isLast);
                                nfalD = 2;
                            }
                            else
                            {
                                firstRow.mailles[i].niveaux[ii].rmAmarrageD();
                                nfalD += 2;
                            }
                        }
                        else if (moduloMail >= maxAmarrage || (isLast && ii == firstRow.mailles[i].niveaux.Count - 1) || isPlus)
                        {
                            firstRow.mailles[i].niveaux[ii].addAmarrageD(i == (firstRow.mailles.Count - 1) || isLast);
                        }
                        else
                        {
                            firstRow.mailles[i].niveaux[ii].rmAmarrageD();
                        }
                        // moduloMail cycles 2, 4, …, maxAmarrage and back to 2, advancing once per
                        // level, so with 8 a shared face is tied on one level out of four.
                        if (moduloMail == maxAmarrage)
                        {
                            moduloMail = 2;
                        }
                        else
                        {
                            moduloMail += 2;
                        }
                    }
                }
            }
            else
            {
                // With a stabiliser or no tarp, row 1 keeps no tie-ins at all.
                foreach (MailleVolume uneMaille in firstRow.mailles)
                {
                    foreach (Noemi.Metier.Volume.INiveau unNiveau in uneMaille.niveaux)
                    {
                        unNiveau.rmAmarrageD();
                        unNiveau.rmAmarrageG();
                    }
                }
            }
        }

        /// <summary>
        /// Only the first bay of row 1 is searched. Any NiveauPassagePieton there sets the result,
        /// which majAmarrage uses for the whole row.
        /// </summary>
        public bool containDegagementPieton()
        {
            bool trouve = false;
            foreach (INiveau niv in structure.rows[1].mailles.First().niveaux)
            {
                if (niv is NiveauPassagePieton)
                {
                    trouve = true;
                    break;
                }
            }
            return trouve;
        }

        /// <summary>
        /// Places diagonals along row 1 when isDiagoAuto is set. Left end diagonals go on the first
        /// bay and right ones on the last, wherever no non-empty neighbour level is found. Then
        /// either isPalee braces whole bays at the paleEcartMaille spacing, or a zigzag braces a
        /// moving set of levels in each bay. Clearance and pedestrian-passage levels are never
        /// changed. Ext diagonals are added unless getAfterNiveau finds a non-empty level; Int ones
        /// are added only with structure.isDiagInt, and only when getBeforeNiveau finds none.
        /// </summary>
        public void majDiag()
        {
            if (isDiagoAuto == true)
            {
                StructureRow firstRow = structure.rows[1];
                // mailleCompt is the bay index in row 1. cmptDiagMail and croissant carry the
                // zigzag state from bay to bay, and diagPasIncrementeNIV stays true once a skipped
                // passage or clearance level has been met.
                int mailleCompt = 0;
                int compVide = 0;
                int ratioDiag = ecartHauteurContreventement;
                int kratioDiag = demiLongueurMailleContreventement;
                int cmptDiagMail = compVide;
                bool croissant = true;
                bool diagPasIncrementeNIV = false;
                foreach (MailleVolume uneMaille in firstRow.mailles)
                {
                    int niveauCompt = 0;
                    // A single-bay row only takes this first branch, so it gets left end diagonals
                    // but no right ones.
                    if (mailleCompt == 0)
                    {
                        foreach (IMultidirectionnel niv in uneMaille.niveaux)
                        {
                            if (!(niv is NiveauDegagementMoiseDiagCrab) && !(niv is NiveauPassagePieton) && !(niv is NiveauPassagePietonSuperieur))
                            {
                                // When getPrevNiveau returns null or an empty level, the left end
                                // is open and gets a left diagonal. A non-empty level there means
                                // the diagonal is removed.
                                if (niv.myMaille.getPrevNiveau(niv) != null && !(niv.myMaille.getPrevNiveau(niv) is NiveauVide))
                                {
                                    niv.rmDiagoG();
                                }
                                else
                                {
                                    niv.addDiagoG(false);
                                }
                            }
                        }
                    }
                    else if (mailleCompt == firstRow.mailles.Count() - 1)
                    {
                        foreach (IMultidirectionnel niv in uneMaille.niveaux)
                        {
                            if (!(niv is NiveauDegagementMoiseDiagCrab) && !(niv is NiveauPassagePieton) && !(niv is NiveauPassagePietonSuperieur))
                            {
                                if (niv.myMaille.getNextNiveau(niv) != null && !(niv.myMaille.getNextNiveau(niv) is NiveauVide))
                                {
                                    niv.rmDiagoD();
                                }
                                else
                                {
                                    niv.addDiagoD(false);
                                }
                            }
                        }
                    }
                    if (isPalee)//Palee
                    {
                        foreach (IMultidirectionnel niv in uneMaille.niveaux)
                        {
                            if (!(niv is NiveauDegagementMoiseDiagCrab) && !(niv is NiveauPassagePieton) && !(niv is NiveauPassagePietonSuperieur))
                            {
                                // A bay is braced when its index modulo paleEcartMaille equals 1,
                                // when the spacing is 1, or when the row has a single bay. With 5
                                // bays and spacing 3, bays 1 and 4 are braced, and bays 0, 2 and 3
                                // lose their Ext and Int diagonals.
                                if (mailleCompt % paleEcartMaille == 1 || paleEcartMaille == 1 || structure.rows[1].mailles.Count == 1)
                                {
                                    // Bays past the middle, with an index greater than count / 2,
                                    // lean the other way. With 5 bays count / 2 is 2, so bay 1
                                    // gets false and bay 4 gets true.
                                    bool orientationDiagTriplaat = mailleCompt > (firstRow.mailles.Count / 2);

                                    // After a skipped passage or clearance level has been seen,
                                    // the orientation instead follows whichever neighbour bay
                                    // contains an empty level, checking the bay from getNextNiveau
                                    // first and then the one from getPrevNiveau.
                                    if (diagPasIncrementeNIV)
                                    {
                                        if (niv.myMaille.getNextNiveau(niv).myMaille.contientNivVide())
                                        {
                                            orientationDiagTriplaat = true;
                                        }
                                        else if (niv.myMaille.getPrevNiveau(niv).myMaille.contientNivVide())
                                        {
                                            orientationDiagTriplaat = false;
                                        }
                                    }

                                    if (niv.myMaille.getAfterNiveau(niv) != null && !(niv.myMaille.getAfterNiveau(niv) is NiveauVide))
                                    {
                                        niv.rmDiagoExt();
                                    }
                                    else
                                    {
                                        niv.addDiagoExt(orientationDiagTriplaat);
                                    }
                                    // Int diagonals are removed whenever structure.isDiagInt is
                                    // off, even on braced bays.
                                    if (structure.isDiagInt)
                                    {
                                        if (niv.myMaille.getBeforeNiveau(niv) != null && !(niv.myMaille.getBeforeNiveau(niv) is NiveauVide))
                                        {
                                            niv.rmDiagoInt();
                                        }
                                        else
                                        {
                                            niv.addDiagoInt(orientationDiagTriplaat);
                                        }
                                    }
                                    else
                                    {
                                        niv.rmDiagoInt();
                                    }
                                }
                                else
                                {
                                    niv.rmDiagoExt();
                                    niv.rmDiagoInt();
                                }
                            }
                            else
                            {
                                diagPasIncrementeNIV = true;
                            }

                            niveauCompt++;
                        }
                    }
                    else//Plus espace
                    {
                        foreach (IMultidirectionnel niv in uneMaille.niveaux)
                        {
                            if (!(niv is NiveauDegagementMoiseDiagCrab) && !(niv is NiveauPassagePieton) && !(niv is NiveauPassagePietonSuperieur))
                            {
                                // Zigzag: with ecartHauteurContreventement 3 and a bay counter of
                                // 1, levels 1, 4 and 7 are braced. The direction passed is
                                // !croissant, so it flips when the counter turns back.
                                if (niveauCompt % ratioDiag == cmptDiagMail % ratioDiag)
                                {
                                    if (niv.myMaille.getAfterNiveau(niv) != null && !(niv.myMaille.getAfterNiveau(niv) is NiveauVide))
                                    {
                                        niv.rmDiagoExt();
                                    }
                                    else
                                    {
                                        niv.addDiagoExt(!croissant);
                                    }
                                    if (structure.isDiagInt)
                                    {
                                        if (niv.myMaille.getBeforeNiveau(niv) != null && !(niv.myMaille.getBeforeNiveau(niv) is NiveauVide))
                                        {
                                            niv.rmDiagoInt();
                                        }
                                        else
                                        {
                                            niv.addDiagoInt(!croissant);
                                        }
                                    }
                                }
                                else
                                {
                                    niv.rmDiagoExt();
                                    niv.rmDiagoInt();
                                }
                            }
                            niveauCompt++;
                        }
                        // Counter update after each bay. It rises by 1 until
                        // demiLongueurMailleContreventement - 1, stays there for one more bay
                        // while croissant flips to false, then falls to 0 and stays one bay while
                        // croissant flips back. With 3 the counters run 0, 1, 2, 2, 1, 0, 0, 1.
                        if (croissant == false && cmptDiagMail != 0)
                        {
                            cmptDiagMail -= 1;
                        }
                        else if (croissant == true && cmptDiagMail != (kratioDiag - 1))
                        {
                            cmptDiagMail += 1;
                        }
                        else if (croissant == false && cmptDiagMail == 0)
                        {
                            croissant = true;
                        }
                        else if (croissant == true && cmptDiagMail == (kratioDiag - 1))
                        {
                            croissant = false;
                        }
                        niveauCompt++;
                    }
                    mailleCompt++;
                }
            }
        }

        /// <summary>
        /// For each start level in row 1: a level 2 high under an access level gets a floor through
        /// addPlancher(false, true). A start level 1.5 high that is itself an access level is left
        /// as it is. Any other start level loses its floor.
        /// </summary>
        public void majPlancherBas()
        {
            foreach (MailleVolume uneMaille in structure.rows[1].mailles)
            {
                foreach (INiveau unNiveau in uneMaille.niveaux)
                {
                    if (unNiveau is NiveauDepartCrab)
                    {
                        if (unNiveau.hauteur == 2 && unNiveau.myMaille.getUpperNiveau(unNiveau) != null && unNiveau.myMaille.getUpperNiveau(unNiveau).isAcces)
                        {
                            ((NiveauDepartCrab)unNiveau).addPlancher(false, true);
                        }
                        else if (unNiveau.hauteur == 1.5f && unNiveau.isAcces)
                        { }
                        else
                        {
                            ((NiveauDepartCrab)unNiveau).rmPlancher();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// When the passage option is on, sets diagonals, guard rails and tie-ins on the two
        /// passage levels of every row-1 bay. Level 0 is cast to NiveauPassagePieton and level 1 to
        /// NiveauPassagePietonSuperieur, so createNiveauPassagePieton must have put those types
        /// there; any other type throws InvalidCastException.
        /// </summary>
        public void majOptionPassagePieton()
        {
            int nbMaille = 0;
            if (this.structure.isPassagePieton)
            {
                foreach (MailleVolume uneMaille in structure.rows[1].mailles)
                {
                    NiveauPassagePieton niv = (NiveauPassagePieton)uneMaille.niveaux[0];
                    INiveau nivUp = uneMaille.getNextNiveau(uneMaille.niveaux[0]);

                    if (nivUp != null)
                    {
                        // An open passage found through getNextNiveau restarts the counter at 0,
                        // so the alternation begins again after each opening.
                        if (nivUp is NiveauPassagePieton && ((NiveauPassagePieton)nivUp).isOuverture)
                        {
                            nbMaille = 0;
                        }
                    }
                    // A closed passage gets diagonals (Ext with false, Int with true) when the
                    // counter is even, when no neighbour level is found, next to an empty level or
                    // a wall, or when emplacementDiagPP is Toutes. Otherwise both diagonals are
                    // removed. Open passages never keep them and get no guard rails here.
                    if ((nbMaille % 2 == 0 || nivUp == null || nivUp is NiveauVide || nivUp is NiveauMur || structure.emplacementDiagPP == "Toutes") && !niv.isOuverture)
                    {
                        niv.addDiagoExt(false);
                        niv.addDiagoInt(true);
                    }
                    else
                    {
                        niv.rmDiagoExt();
                        niv.rmDiagoInt();
                    }
                    if (!niv.isOuverture)
                    {
                        niv.addGardeCorpsExt(0, false);
                        niv.addGardeCorpsInt(0, false);
                    }

                    // Level 1 is read by index, so each bay needs at least two levels. All its
                    // diagonals are removed. With counter 0 it gets a left tie-in with true and a
                    // right one with false; the last bay gets a right tie-in with true; other bays
                    // get a right tie-in with false.
                    if (uneMaille.niveaux[1] != null)
                    {
                        NiveauPassagePietonSuperieur unNiv = (NiveauPassagePietonSuperieur)uneMaille.niveaux[1];
                        unNiv.rmDiagoD();
                        unNiv.rmDiagoG();
                        unNiv.rmDiagoInt();
                        unNiv.rmDiagoExt();
                        if (nbMaille == 0)
                        {
                            unNiv.addAmarrageG(true);
                            unNiv.addAmarrageD(false);
                        }
                        else if (nbMaille == uneMaille.myFile.mailles.Count - 1)
                        {
                            unNiv.addAmarrageD(true);
                        }
                        else
                        {
                            unNiv.addAmarrageD(false);
                        }
                    }
                    nbMaille++;
                }
            }
        }

        /// <summary>
        /// Refreshes only the two end bays: block names, post offsets and the per-level post
        /// countdown from getNbNiveau, as in the end-bay part of majPoteau.
        /// </summary>
        public void majExtremite()
        {
            initBlocsMaille(structure.extremiteDroite);
            initBlocsMaille(structure.extremiteGauche);
            int nbNiveau = getNbNiveau();
            structure.extremiteGauche.decalagePoteauMulti(structure.isGCInt, nbNiveau);
            structure.extremiteGauche.configurationPoteau = configurationPoteau;
            foreach (INiveau unNiveau in structure.extremiteGauche.niveaux)
            {
                unNiveau.majPoteau(nbNiveau);
                nbNiveau -= 1;
            }
            nbNiveau = getNbNiveau();
            structure.extremiteDroite.decalagePoteauMulti(structure.isGCInt, nbNiveau);
            structure.extremiteDroite.configurationPoteau = configurationPoteau;
            foreach (INiveau unNiveau in structure.extremiteDroite.niveaux)
            {
                unNiveau.majPoteau(nbNiveau);
                nbNiveau -= 1;
            }
        }

        /// <summary>
        /// Clears posts on every level of all rows and of both end bays, so majPoteau can rebuild
        /// them all.
        /// </summary>
        public void clearPoteau()
        {
            foreach (StructureRow uneFile in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneFile.mailles)
                {
                    foreach (INiveau unNiveau in uneMaille.niveaux)
                    {
                        unNiveau.clearPoteau();
                    }
                }
            }
            foreach (INiveau unNiveau in structure.extremiteDroite.niveaux)
            {
                unNiveau.clearPoteau();
            }
            foreach (INiveau unNiveau in structure.extremiteGauche.niveaux)
            {
                unNiveau.clearPoteau();
            }
        }

        /// <summary>
        /// Counts levels above the post configuration's bottom floor: 2 per level, one level of 3
        /// first when the passage option is on, and a remainder above 0.5 adds one more. Example
        /// with a bottom height of 0.3 and HauteurPlancher 6.3: 6.0 → 4.0 → 2.0 → 0.0 gives 3. With
        /// a passage, 6.0 - 3 = 3.0 counts 1, then 1.0 and -1.0 give 3 in all.
        /// </summary>
        public int getNbNiveau()
        {
            int nbNiveau = 0;
            float hauteurRestante = HauteurPlancher - configurationPoteau.hauteurPlancherBas;
            // A remaining height of 0.5 or less, zero or negative included, still yields one
            // level, and the loop below then adds none.
            if (hauteurRestante <= 0.5f)
            {
                nbNiveau++;
            }
            if (structure.isPassagePieton)
            {
                hauteurRestante -= 3f;
                nbNiveau++;
            }
            while (hauteurRestante > 0.5f)
            {
                hauteurRestante -= 2f;
                nbNiveau++;
            }
            return nbNiveau;
        }

        /// <summary>
        /// Height of the first level above the passage, which is 3 high. The remaining height is
        /// rounded to one decimal, reduced by 3, then reduced by 2 while it is above 2. A remaining
        /// height of 6.0 gives 3.0 then 1.0; 7.0 gives 4.0 then 2.0, which is kept because 2 is not
        /// above 2.
        /// </summary>
        public float getHauteurPremierPlancherNivPP()
        {
            float hauteur = (float)Math.Round(HauteurPlancher - configurationPoteau.hauteurPlancherBas, 1);
            hauteur -= 3f;
            while (hauteur > 2f)
            {
                hauteur -= 2f;
            }
            return hauteur;
        }

        /// <summary>
        /// 1 → 0.5, 2 → 1, any other id → 0.
        /// </summary>
        public float getHauteurNivCouvreur(int idProtectCouvreur)
        {
            if (idProtectCouvreur == 1)
            {
                return 0.5f;
            }
            if (idProtectCouvreur == 2)
            {
                return 1f;
            }
            return 0f;
        }

        /// <summary>
        /// The level with the largest floor area is passed along with the index below it; when that
        /// level is 0, the previous index is -1.
        /// </summary>
        public void calculerDescentePlanchers(int chargeExploitation)
        {
            int indexGrandeSurface = findIndexGrandeSurfaceStructure();
            int indexPrecedent = indexGrandeSurface - 1;
            foreach (StructureRow uneFile in structure.rows)
            {
                uneFile.calculerDescentePlanchers(mesPlans, indexGrandeSurface, indexPrecedent, chargeExploitation);
            }
        }

        /// <summary>
        /// Returns the level index with the largest floor area across both end bays and row 1. The
        /// array is sized by the first row-1 bay's level count, and every level's index in its own
        /// bay must fit in it. Row-1 levels count their own area, with or without a floor, plus
        /// their floored neighbours. End-bay levels count only when they have a floor.
        /// </summary>
        public int findIndexGrandeSurfaceStructure()
        {
            float[] surfaces = new float[structure.rows[1].mailles[0].niveaux.Count];
            foreach (INiveau unNiveau in structure.extremiteGauche.niveaux)
            {
                int indexNiveau = unNiveau.myMaille.niveaux.IndexOf(unNiveau);
                float surfaceNiveau = 0f;
                if (unNiveau.isPlancher)
                {
                    surfaceNiveau = unNiveau.longueurNiv * unNiveau.largeurNiv;
                }
                surfaces[indexNiveau] = surfaceNiveau;
            }
            foreach (MailleVolume uneMaille in structure.rows[1].mailles)
            {
                foreach (INiveau unNiveau in uneMaille.niveaux)
                {
                    int indexNiveau = unNiveau.myMaille.niveaux.IndexOf(unNiveau);
                    float surfaceNiveau = calculSurfaceNiv(unNiveau);
                    surfaces[indexNiveau] += surfaceNiveau;
                }
            }
            foreach (INiveau unNiveau in structure.extremiteDroite.niveaux)
            {
                int indexNiveau = unNiveau.myMaille.niveaux.IndexOf(unNiveau);
                float surfaceNiveau = 0f;
                if (unNiveau.isPlancher)
                {
                    surfaceNiveau = unNiveau.longueurNiv * unNiveau.largeurNiv;
                }
                surfaces[indexNiveau] += surfaceNiveau;
            }
            // The search starts from the last level and replaces only on a strictly larger value.
            // So [4, 6, 6, 3] gives 1, and [6, 2, 6] gives 2 because a tie with the last level
            // keeps the last.
            int indexMax = surfaces.Length - 1;
            float surfaceMax = surfaces.Last();
            int index = 0;
            foreach (float uneSurface in surfaces)
            {
                if (uneSurface > surfaceMax)
                {
                    indexMax = index;
                    surfaceMax = uneSurface;
                }
                index++;
            }
            return indexMax;
        }

        /// <summary>
        /// Area of the level itself plus the areas of the levels from getBeforeNiveau and
        /// getAfterNiveau when they exist and have a floor, each as longueurNiv × largeurNiv.
        /// </summary>
        public float calculSurfaceNiv(INiveau niv)
        {
            float surfaceNiv = niv.longueurNiv * niv.largeurNiv;
            INiveau nivAvant = niv.myMaille.getBeforeNiveau(niv);
            INiveau nivApres = niv.myMaille.getAfterNiveau(niv);
            float surfaceAvant = 0f;
            float surfaceApres = 0f;
            if (nivAvant != null && nivAvant.isPlancher)
            {
                surfaceAvant = nivAvant.longueurNiv * nivAvant.largeurNiv;
            }
            if (nivApres != null && nivApres.isPlancher)
            {
                surfaceApres = nivApres.longueurNiv * nivApres.largeurNiv;
            }
            return surfaceNiv + surfaceApres + surfaceAvant;
        }

        /// <summary>
        /// Each calculer* method here only forwards to every row, in the order of structure.rows;
        /// the load figures themselves are computed in StructureRow.
        /// </summary>
        public void calculerDescenteMoise()
        {
            foreach (StructureRow uneFile in structure.rows)
            {
                uneFile.calculerDescenteMoise();
            }
        }

        public void calculerDescentePoteaux()
        {
            foreach (StructureRow uneFile in structure.rows)
            {
                uneFile.calculerDescentePoteaux(mesPlans);
            }
        }

        public void calculerSecondPassage()
        {
            foreach (StructureRow uneFile in structure.rows)
            {
                uneFile.calculerSecondPassage(mesPlans);
            }
        }

        /// <summary>
        /// Searches the first row-1 bay for a pedestrian passage level with a non-zero
        /// decalageOptionIntExt. The first such level ends the search with true; passages with a
        /// zero offset leave the result false.
        /// </summary>
        public bool containDegagementPietonMur()
        {
            bool trouve = false;
            foreach (INiveau niv in structure.rows[1].mailles.First().niveaux)
            {
                if (niv is NiveauPassagePieton)
                {
                    if (((NiveauPassagePieton)niv).decalageOptionIntExt == 0f)
                    {
                        trouve = false;
                    }
                    else
                    {
                        trouve = true;
                        break;
                    }
                }
            }
            return trouve;
        }

        /// <summary>
        /// Looks only at the first bay of row 2. containConsoleIntExt also checks row 0, and
        /// containConsoleAll also checks both end bays.
        /// </summary>
        public bool containConsole()
        {
            bool trouve = false;
            foreach (INiveau niv in structure.rows[2].mailles.First().niveaux)
            {
                if (niv is NiveauConsole)
                {
                    trouve = true;
                    break;
                }
            }
            return trouve;
        }

        public bool containConsoleIntExt()
        {
            bool trouve = false;
            foreach (INiveau niv in structure.rows[2].mailles.First().niveaux)
            {
                if (niv is NiveauConsole)
                {
                    trouve = true;
                    break;
                }
            }
            foreach (INiveau niv in structure.rows[0].mailles.First().niveaux)
            {
                if (niv is NiveauConsole)
                {
                    trouve = true;
                    break;
                }
            }
            return trouve;
        }

        /// <summary>
        /// The end bays are checked only when they are not null, unlike rows 0 and 2, whose first
        /// bay must exist.
        /// </summary>
        public bool containConsoleAll()
        {
            bool trouve = false;
            foreach (INiveau niv in structure.rows[2].mailles.First().niveaux)
            {
                if (niv is NiveauConsole)
                {
                    return true;
                }
            }
            foreach (INiveau niv in structure.rows[0].mailles.First().niveaux)
            {
                if (niv is NiveauConsole)
                {
                    return true;
                }
            }
            if (structure.extremiteDroite != null)
            {
                foreach (INiveau niv in structure.extremiteDroite.niveaux)
                {
                    if (niv is NiveauConsole)
                    {
                        return true;
                    }
                }
            }
            if (structure.extremiteGauche != null)
            {
                foreach (INiveau niv in structure.extremiteGauche.niveaux)
                {
                    if (niv is NiveauConsole)
                    {
                        return true;
                    }
                }
            }
            return trouve;
        }

        /// <summary>
        /// Returns true as soon as any row-1 level is an empty level, a beam level or a clearance
        /// level.
        /// </summary>
        public bool containFranchissement()
        {
            bool trouve = false;
            foreach (MailleVolume uneMaille in structure.rows[1].mailles)
            {
                foreach (INiveau niv in uneMaille.niveaux)
                {
                    if (niv is NiveauVide || niv is NiveauPoutreCrab || niv is NiveauDegagementMoiseDiagCrab)
                    {
                        return true;
                    }
                }
            }
            return trouve;
        }

        /// <summary>
        /// True when either end bay's bottom level is a NiveauStabilisateurBas or any bay of rows 0
        /// or 2 is flagged isStabilisateur. Both end bays need at least one level.
        /// </summary>
        public bool containStab()
        {
            if (structure.extremiteGauche.niveaux[0] is NiveauStabilisateurBas || structure.extremiteDroite.niveaux[0] is NiveauStabilisateurBas)
            {
                return true;
            }
            foreach (MailleVolume uneMaille in structure.rows[0].mailles)
            {
                if (uneMaille.isStabilisateur)
                {
                    return true;
                }
            }
            foreach (MailleVolume uneMaille in structure.rows[2].mailles)
            {
                if (uneMaille.isStabilisateur)
                {
                    return true;
                }
            }
            return false;
        }

        public float LargeurTotale()
        {
            return LargeurStructure;
        }

        public float LongueurTotale()
        {
            return LongueurStructure;
        }

        /// <summary>
        /// Widest non-wall level of row 1 divided by 100, the same result as largeurRow(1). It
        /// falls back to the row's largeur divided by 100 when no level has a positive width.
        /// </summary>
        public float largeurFirstRowDessin()
        {
            float largeur = 0f;
            foreach (MailleVolume uneMaille in structure.rows[1].mailles)
            {
                foreach (INiveau niv in uneMaille.niveaux)
                {
                    if (niv.largeurNiv / 100f > largeur && !(niv is NiveauMur))
                    {
                        largeur = niv.largeurNiv / 100f;
                    }
                }
            }
            if (largeur == 0f)
            {
                largeur = structure.rows[1].largeur / 100f;
            }
            return largeur;
        }

        /// <summary>
        /// Widest non-wall level of the given row divided by 100, with the same fallback as
        /// largeurFirstRowDessin.
        /// </summary>
        public float largeurRow(int indexRow)
        {
            float largeur = 0f;
            foreach (MailleVolume uneMaille in structure.rows[indexRow].mailles)
            {
                foreach (INiveau niv in uneMaille.niveaux)
                {
                    if (niv.largeurNiv / 100f > largeur && !(niv is NiveauMur))
                    {
                        largeur = niv.largeurNiv / 100f;
                    }
                }
            }
            if (largeur == 0f)
            {
                largeur = structure.rows[indexRow].largeur / 100f;
            }
            return largeur;
        }

        /// <summary>
        /// Like largeurRow, but empty levels are ignored too and there is no fallback, so a row
        /// with only empty or wall levels gives 0.
        /// </summary>
        public float largeurRowVide(int indexRow)
        {
            float largeur = 0f;
            foreach (MailleVolume uneMaille in structure.rows[indexRow].mailles)
            {
                foreach (INiveau niv in uneMaille.niveaux)
                {
                    if (niv.largeurNiv / 100f > largeur && !(niv is NiveauMur) && !(niv is NiveauVide))
                    {
                        largeur = niv.largeurNiv / 100f;
                    }
                }
            }
            return largeur;
        }

        /// <summary>
        /// The ground block starts at x = -1 and is 2 longer and 2 wider than the structure, so it
        /// extends 1 past each end; it is 0.2 thick.
        /// </summary>
        protected void DessinerSol()
        {
            float xSol = -1f;
            float ySol = LargeurStructure + 1f;
            float exSol = LongueurTotale() + 2f;
            float eySol = LargeurTotale() + 2f;
            ecrireDxf.AddEntity(new Insert("BlockSol", xSol, ySol, 0f, exSol, eySol, 0.2f));
        }

        /// <summary>
        /// Top wall along the whole length, extending 1 past each end, 0.2 thick and
        /// HauteurPlancher + 2 high. Its y is the summed width of the three rows plus a 0.15 gap
        /// and the 0.2 thickness. When row 1 starts with a pedestrian passage, row 2's width is
        /// replaced by the passage's decalageOptionIntExt.
        /// </summary>
        protected void DessinerMurTop()
        {
            float xMur = -1f;
            float largeurRow0 = largeurRow(0);
            float largeurRow1 = largeurRow(1);
            float largeurRow2 = largeurRowVide(2);
            float largeurTotale = largeurRow0 + largeurRow1 + largeurRow2;
            INiveau premierNiveau = structure.rows[1].mailles.First().niveaux.First();
            if (premierNiveau is NiveauPassagePieton)
            {
                largeurTotale = largeurRow0 + largeurRow1 + ((NiveauPassagePieton)premierNiveau).decalageOptionIntExt;
            }
            float yMur = largeurTotale + 0.15f + 0.2f;
            float exMur = LongueurTotale() + 2f;
            float eyMur = 0.2f;
            float ezMur = HauteurPlancher + 2f;
            DessinerMur(xMur, yMur, 0f, exMur, eyMur, ezMur);
        }

        /// <summary>
        /// Drawn only when the first row-1 bay has more than three levels. The wall starts at the
        /// Z1 of level 2 and reaches HauteurPlancher + 2. Its thickness grows by the passage offset
        /// when the first level is a pedestrian passage, and its y is LargeurStructure plus the
        /// row-1 width plus 0.15 plus that thickness.
        /// </summary>
        public void DessinerMurDegagement()
        {
            MailleVolume premiereMaille = structure.rows[1].mailles.First();
            if (premiereMaille.niveaux.Count > 3)
            {
                float xMur = -1f;
                float largeurFirstRow = largeurFirstRowDessin();
                float largeur = LargeurStructure;
                float decalage = 0f;
                if (premiereMaille.niveaux.First() is NiveauPassagePieton)
                {
                    decalage = ((NiveauPassagePieton)premiereMaille.niveaux.First()).decalageOptionIntExt;
                }
                float eyMur = 0.2f + decalage;
                float yMur = largeur + largeurFirstRow + 0.15f + eyMur;
                float zMur = premiereMaille.niveaux[2].Z1;
                float exMur = LongueurTotale() + 2f;
                float ezMur = HauteurPlancher + 2f - zMur;
                DessinerMur(xMur, yMur, zMur, exMur, eyMur, ezMur);
            }
        }

        /// <summary>
        /// Fills, level by level in the first bay of row 2, the gap between each console and the
        /// wall line. Empty levels and levels narrower than row 2's widest non-empty level get a
        /// segment whose depth is that width minus the console width, so a full-width console gets
        /// none. Passage levels are skipped.
        /// </summary>
        public void DessinerMurConsole()
        {
            int indexNiveau = 0;
            foreach (INiveau unNiveau in structure.rows[2].mailles.First().niveaux)
            {
                float largeurRow0 = largeurRow(0);
                float largeurRow1 = largeurRow(1);
                float largeurRow2 = largeurRowVide(2);
                if (unNiveau is NiveauVide || unNiveau.largeurNiv / 100f < largeurRow2)
                {
                    if (!(unNiveau is NiveauPassagePieton) && !(unNiveau is NiveauPassagePietonSuperieur))
                    {
                        float largeurConsole = 0f;
                        if (unNiveau is NiveauConsole)
                        {
                            largeurConsole = unNiveau.largeurNiv / 100f;
                        }
                        float xMur = -1f;
                        float eyMur = 0.2f + largeurRow2 - largeurConsole;
                        float yMur = 0.2f + largeurRow2 + largeurRow0 + largeurRow1 + 0.15f;
                        float zMur = unNiveau.Z1;
                        // The first level starts at the ground. A console narrower than row 2
                        // starts lower by its own width (largeurNiv / 100) when the level below is
                        // not a console or is narrower.
                        if (indexNiveau == 0)
                        {
                            zMur = 0f;
                        }
                        else if (unNiveau is NiveauConsole && largeurRow2 - largeurConsole > 0f)
                        {
                            INiveau nivDessous = unNiveau.myMaille.getLowerNiveau(unNiveau);
                            if (!(nivDessous is NiveauConsole) || nivDessous.largeurNiv < unNiveau.largeurNiv)
                            {
                                zMur = unNiveau.Z1 - unNiveau.largeurNiv / 100f;
                            }
                        }
                        float exMur = LongueurTotale() + 2f;
                        float largeurConsoleDessus = 0f;
                        // The segment's top stops below a console above it by that console's
                        // width, unless the current console is wider. The last level always runs
                        // up to HauteurPlancher + 2.
                        if (unNiveau.myMaille.getUpperNiveau(unNiveau) != null && unNiveau.myMaille.getUpperNiveau(unNiveau) is NiveauConsole)
                        {
                            NiveauConsole consoleDessus = (NiveauConsole)unNiveau.myMaille.getUpperNiveau(unNiveau);
                            if (unNiveau is NiveauConsole && consoleDessus.largeurNiv < unNiveau.largeurNiv)
                            {
                                largeurConsoleDessus = 0f;
                            }
                            else
                            {
                                largeurConsoleDessus = consoleDessus.largeurNiv / 100f;
                            }
                        }
                        float ezMur = unNiveau.Z2 - zMur - largeurConsoleDessus;
                        if (indexNiveau == structure.rows[2].mailles.First().niveaux.Count - 1)
                        {
                            ezMur = HauteurPlancher + 2f - zMur;
                        }
                        DessinerMur(xMur, yMur, zMur, exMur, eyMur, ezMur);
                    }
                }
                indexNiveau++;
            }
        }

        /// <summary>
        /// Bottom, left and right walls use the same 0.2 thickness and HauteurPlancher + 2 height
        /// as the top wall.
        /// </summary>
        protected void DessinerMurBottom()
        {
            float xMur = -1f;
            float yMur = -0.15f;
            float exMur = LongueurTotale() + 2f;
            float eyMur = 0.2f;
            float ezMur = HauteurPlancher + 2f;
            DessinerMur(xMur, yMur, 0f, exMur, eyMur, ezMur);
        }

        protected void DessinerMurLeft()
        {
            float xMur = -0.35000002f;
            float yMur = LargeurStructure + 1f;
            float exMur = 0.2f;
            float eyMur = LargeurTotale() + 2f;
            float ezMur = HauteurPlancher + 2f;
            DessinerMur(xMur, yMur, 0f, exMur, eyMur, ezMur);
        }

        protected void DessinerMurRight()
        {
            float xMur = LongueurStructure + 0.15f;
            float yMur = LargeurStructure + 1f;
            float exMur = 0.2f;
            float eyMur = LargeurTotale() + 2f;
            float ezMur = HauteurPlancher + 2f;
            DessinerMur(xMur, yMur, 0f, exMur, eyMur, ezMur);
        }

        /// <summary>
        /// Every wall is added twice with the same box, once as BlockMur and once as BlockMurEO.
        /// </summary>
        private void DessinerMur(float XMur, float YMur, float ZMur, float EXMur, float EYMur, float EZMur)
        {
            mesPlans.AddMur("BlockMur", XMur, YMur, ZMur, EXMur, EYMur, EZMur);
            mesPlans.AddMur("BlockMurEO", XMur, YMur, ZMur, EXMur, EYMur, EZMur);
        }

        /// <summary>
        /// Turns the two lowest levels of every row-1 bay into passage levels built from the
        /// existing ones, keeping any opening flag already set. The angle is 70 for rows 0.7 wide
        /// and 30 otherwise. The upper passage level's height is HauteurPlancher rounded down to a
        /// multiple of 0.5, minus the passage height, then reduced by 2 while above 2. Its Z1 is 3
        /// above the passage's.
        /// </summary>
        public void createNiveauPassagePieton()
        {
            int currentMaille = 0;

            foreach (MailleVolume uneMaille in structure.rows[1].mailles)
            {
                // Height of level 0 before it is replaced; a value of 1 or less removes level 2
                // further down.
                float oldHauteur = uneMaille.niveaux[0].hauteur;
                bool oldisOuv = false;
                if (uneMaille.niveaux[0] is NiveauPassagePieton)
                {
                    oldisOuv = ((NiveauPassagePieton)uneMaille.niveaux[0]).isOuverture;
                }

                NiveauPassagePieton niv = new NiveauPassagePieton((IMultidirectionnel)uneMaille.niveaux[0]);
                niv.isOuverture = oldisOuv;
                if (niv.plancher != null)
                {
                    niv.plancher.isAcces = false;
                }
                int anglePP = 30;
                if (uneMaille.myFile.largeur == .7f)
                {
                    anglePP = 70;
                }
                niv.paramPassagePieton(anglePP);
                niv.deplacerPassageIntExt(structure.emplacementPassagePieton);

                uneMaille.niveaux[0] = niv;
                niv.myMaille = uneMaille;

                if (uneMaille.niveaux[1] != null)
                {
                    NiveauPassagePietonSuperieur niv2 = new NiveauPassagePietonSuperieur((IMultidirectionnel)uneMaille.niveaux[1]);
                    // Example: HauteurPlancher 6.3 gives 6.0; with a passage height of 3 that
                    // leaves 3.0, which is reduced once to 1.0.
                    float hNiv2 = HauteurPlancher - (HauteurPlancher % 0.5f) - niv.hauteur;
                    while (hNiv2 > 2)
                    {
                        hNiv2 -= 2;
                    }
                    niv2.hauteur = hNiv2;
                    niv2.Z1 = (niv.Z1 + 3);
                    if (niv2.plancher != null)
                    {
                        niv2.plancher.isAcces = false;
                    }

                    niv2.paramPassagePieton(anglePP);
                    niv2.deplacerPassageIntExt(structure.emplacementPassagePieton);

                    niv2.rmDiagoD();
                    niv2.rmDiagoG();
                    niv2.rmDiagoInt();
                    niv2.rmDiagoExt();
                    niv2.redefineBloc();
                    uneMaille.niveaux[1] = niv2;
                    niv2.myMaille = uneMaille;
                }
                // RemoveAt(2) shifts the remaining levels down, so the test below sees what was
                // level 3. Bays need enough levels for both index reads.
                if (oldHauteur <= 1)
                {
                    uneMaille.niveaux.RemoveAt(2);
                }
                // The level above the passage levels, at index 2, also loses access status on its
                // floor.
                if (uneMaille.niveaux[2] != null && uneMaille.niveaux[2].plancher != null)
                {
                    uneMaille.niveaux[2].plancher.isAcces = false;
                }
                currentMaille++;
            }
        }


        #region DXF



        /// <summary>
        /// Adds three paper-space viewports that fill the frame at one common scale, then the
        /// dimension chains. The first is longueurR wide and hauteurR high at the top left. The
        /// second fills the remaining width to its right. The third sits below the first and fills
        /// the remaining height.
        /// </summary>
        private void Vues()
        {
            // View centre along the length: half the facade length, reduced by the left end bay's
            // longest length when that end bay holds any non-empty level.
            float xVuePlan = structure.getLongueurStructureFacade() / 2;
            if (structure.extremiteGauche != null && isElementOnMaille(structure.extremiteGauche))
            {
                xVuePlan = structure.getLongueurStructureFacade() / 2 - structure.extremiteGauche.getLongueurMax();
            }
            float yVuePlan = structure.getLargeurStructure() / 2;
            // When row 0 holds only empty levels, the centre is increased by row 0's widest width
            // divided by 100.
            if (!isElementOnRow(structure.rows[0]))
            {
                yVuePlan = structure.getLargeurStructure() / 2 + structure.rows[0].getLargeurMaxRow() / 100f;
            }
            float zVuePlan = (HauteurPlancher + 1f) / 2;
            float CcadreXVue;
            float CcadreYVue;
            // Frame space available for views: 18 wide and 20.2 high in portrait, swapped in
            // landscape.
            if (ecrireDxf.portrait)
            {
                CcadreXVue = 18;
                CcadreYVue = 20.2f;
            }
            else
            {
                CcadreXVue = 20.2f;
                CcadreYVue = 18;
            }

            // Side-view offset from xVuePlan: taken from the right edge X2 of the first access bay
            // found, or else from the left edge X1 of the first bay that is neither a wall nor
            // empty, each with a 0.07 margin.
            float xVueFonte = xVuePlan - 0.07f;
            bool front = false;
            foreach (StructureRow uneRow in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneRow.mailles)
                {
                    if (uneMaille.isAcces)
                    {
                        xVueFonte = xVuePlan - uneMaille.X2 + 0.07f;
                        front = true;
                        break;
                    }

                }
                if (front)
                {
                    break;
                }
            }

            if (!front)
            {
                bool abcd = false;
                foreach (StructureRow uneRow in structure.rows)
                {
                    foreach (MailleVolume uneMaille in uneRow.mailles)
                    {
                        if (!(uneMaille.isMur) && !(uneMaille.isVide))
                        {
                            xVueFonte = xVuePlan - uneMaille.X1 - 0.07f;
                            abcd = true;
                            break;
                        }

                    }
                    if (abcd)
                    {
                        break;
                    }
                }
            }

            //Coeficient réduction échelle vue
            float longueurTH = structure.getLongueurStructureFacade() + 3f;
            float largeurTH = structure.getLargeurStructure() + 3f;
            float hauteurTH = hauteurCouvreur + 3f;
            // One scale must fit length plus width across the frame and height plus width down it,
            // each dimension padded by 3. Example, landscape, facade 13, width 2.1,
            // hauteurCouvreur 7.3: 20.2 / 21.1 ≈ 0.957 and 18 / 15.4 ≈ 1.169, so the scale is
            // 0.957. The first view is then about 15.3 by 9.9, leaving about 4.9 of width and 8.1
            // of height for the other two.
            float coefX = CcadreXVue / (longueurTH + largeurTH);
            float coefY = CcadreYVue / (hauteurTH + largeurTH);
            float coeficient = Math.Min(coefX, coefY);
            float longueurR = longueurTH * coeficient;
            float longueurV = CcadreXVue - longueurR;
            float hauteurR = hauteurTH * coeficient;
            float hauteurV = CcadreYVue - hauteurR;
            float xCubexVP;
            float yCubeyVP;
            // Centre of the first viewport: half its size in from a 0.5 margin, measured down from
            // 27.7 in portrait and from 19 in landscape.
            if (ecrireDxf.portrait)
            {
                xCubexVP = (longueurR / 2) + .5f;
                yCubeyVP = 27.7f - hauteurR / 2 - .5f;
            }
            else
            {
                xCubexVP = longueurR / 2 + .5f;
                yCubeyVP = 19 - hauteurR / 2 - .5f;
            }


            //Nom des calques pour le gel
            List<string> calqueXG = new List<string>();
            string XGMelvaRio = null;
            // Records of tables.elements[0] are matched on group 2, the DXF name, and their group
            // 5 handle is kept. YTexteMR and YFlecheplanDiagCrab go into calqueXG and MelvaRio
            // into XGMelvaRio, so those layers can be frozen in the viewports.
            foreach (Noemi.DXF.Element unElement in ecrireDxf.documentDxf.tables.elements[0].elements)
            {
                if ((string)unElement.GetDataFor(2).value == "YTexteMR")
                {
                    calqueXG.Add((string)unElement.GetDataFor(5).value);
                }
                if ((string)unElement.GetDataFor(2).value == "YFlecheplanDiagCrab")
                {
                    calqueXG.Add((string)unElement.GetDataFor(5).value);
                }
                if ((string)unElement.GetDataFor(2).value == "MelvaRio")
                {
                    XGMelvaRio = (string)unElement.GetDataFor(5).value;
                }
            }


            //VIEWPORT 1
            Viewport viewport = new Viewport(xVuePlan, yVuePlan, zVuePlan, 26);
            // Group codes 10/20 place the viewport centre on paper, 40/41 give its width and
            // height, 45 the model height shown, and each 331 adds one frozen layer.
            viewport.AddReplace(10, xCubexVP);
            viewport.AddReplace(20, yCubeyVP);
            viewport.AddReplace(40, longueurR);
            viewport.AddReplace(41, hauteurR);
            viewport.AddReplace(44, (yVuePlan - LargeurStructure - .1f));
            viewport.AddReplace(45, hauteurTH);
            viewport.AddReplace(331, ecrireDxf.CalqueGele[1]);
            viewport.AddData(331, ecrireDxf.CalqueGele[2]);
            if (XGMelvaRio != null)
            {
                viewport.AddData(331, XGMelvaRio);
            }
            foreach (string unNomXG in calqueXG)
            {
                viewport.AddData(331, unNomXG);
            }
            ecrireDxf.documentDxf.entities.AddEntity(viewport);
            Viewport viewportM = new Viewport(xVuePlan, yVuePlan, zVuePlan, 16);
            viewportM.AddReplace(10, xCubexVP + longueurR / 2 + longueurV / 2);
            viewportM.AddReplace(20, yCubeyVP);
            viewportM.AddReplace(40, longueurV);
            viewportM.AddReplace(41, hauteurR);
            viewportM.AddReplace(44, xVueFonte);
            viewportM.AddReplace(45, hauteurTH);
            viewportM.AddReplace(331, ecrireDxf.CalqueGele[0]);
            if (XGMelvaRio != null)
            {
                viewportM.AddData(331, XGMelvaRio);
            }
            foreach (string unNomXG in calqueXG)
            {
                viewportM.AddData(331, unNomXG);
            }
            ecrireDxf.documentDxf.entities.AddEntity(viewportM);
            Viewport viewportP = new Viewport(xVuePlan, yVuePlan, zVuePlan, 36);
            viewportP.AddReplace(10, xCubexVP);
            viewportP.AddReplace(20, yCubeyVP - hauteurR / 2 - hauteurV / 2);
            viewportP.AddReplace(40, longueurR);
            viewportP.AddReplace(41, hauteurV);
            // The third viewport shows a model height of hauteurTH × hauteurV / hauteurR, which
            // keeps the same scale as the other two even though its paper height is hauteurV.
            viewportP.AddReplace(45, (hauteurTH * hauteurV) / (hauteurR));
            viewportP.AddReplace(36, 1);
            viewportP.AddReplace(331, ecrireDxf.CalqueGele[0]);
            viewportP.AddData(331, ecrireDxf.CalqueGele[3]);
            if (XGMelvaRio != null)
            {
                viewportP.AddData(331, XGMelvaRio);
            }
            viewportP.AddReplace(90, 835616);

            ecrireDxf.documentDxf.entities.AddEntity(viewportP);

            // The dimension chains are drawn in paper space at the same scale: the plan chains are
            // centred on the third viewport and the height chain on the second.
            DimensionCoupeDessus(coeficient, xCubexVP, yCubeyVP - (hauteurR / 2) - (hauteurV / 2), ecrireDxf.portrait);
            DimensionCoupeFlan(coeficient, xCubexVP + longueurR / 2 + longueurV / 2, yCubeyVP, ecrireDxf.portrait);
        }


        /// <summary>
        /// Draws chained dimensions around the plan view, scaled by Coef. Along the length: one per
        /// bay of row 0 plus each end bay holding a non-empty level, at 0.45 below, then the
        /// overall facade length at 0.85 when row 0 has more than one bay. Across: one per row
        /// holding a non-empty level at 0.45 to the side, then LargeurStructure at 0.85 when more
        /// than one row was dimensioned.
        /// </summary>
        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            // Numbers the *DD dimension blocks. It also advances for rows that get no dimension,
            // so names stay unique but can skip numbers.
            int i = 0;

            float centralLongueurSP = xVue - ((structure.getLongueurStructureFacade() / 2) * Coef);
            float centralHauteurSP = yVue - ((structure.getLargeurStructure() * Coef) / 2);


            //Base
            float xCoteGaucheSP = 0;
            float xCoteDroiteSP = 0;
            float yCoteSP = 0;
            float yCoteSPB = 0;
            // Both ends of the chain start at the view's left edge, facade length × Coef / 2 left
            // of its centre. Each segment moves the right end by its scaled length; for example, a
            // 2.5 bay at Coef 0.5 adds 1.25.
            xCoteDroiteSP = xCoteGaucheSP = centralLongueurSP;
            yCoteSP = centralHauteurSP;
            yCoteSPB = yCoteSP - 0.45f;
            if (structure.extremiteGauche != null && isElementOnMaille(structure.extremiteGauche))
            {
                float coteSPlongueur = structure.extremiteGauche.getLongueurMax();
                float longueurTronconSP = coteSPlongueur * Coef;
                xCoteDroiteSP = xCoteDroiteSP + longueurTronconSP;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, ("*DD" + i.ToString()), coteSPlongueur, xCoteGaucheSP, yCoteSP, xCoteDroiteSP, yCoteSPB);
                i += 1;
                xCoteGaucheSP += longueurTronconSP;
            }
            foreach (MailleVolume uneMaille in structure.rows[0].mailles)
            {
                float coteSPlongueur = uneMaille.longueur;
                float longueurTronconSP = coteSPlongueur * Coef;
                xCoteDroiteSP = xCoteDroiteSP + longueurTronconSP;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, ("*DD" + i.ToString()), coteSPlongueur, xCoteGaucheSP, yCoteSP, xCoteDroiteSP, yCoteSPB);
                i += 1;
                xCoteGaucheSP += longueurTronconSP;
            }
            if (structure.extremiteDroite != null && isElementOnMaille(structure.extremiteDroite))
            {
                float coteSPlongueur = structure.extremiteDroite.getLongueurMax();
                float longueurTronconSP = coteSPlongueur * Coef;
                xCoteDroiteSP = xCoteDroiteSP + longueurTronconSP;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, ("*DD" + i.ToString()), coteSPlongueur, xCoteGaucheSP, yCoteSP, xCoteDroiteSP, yCoteSPB);
                i += 1;
                xCoteGaucheSP += longueurTronconSP;
            }
            if (structure.rows[0].mailles.Count > 1)
            {
                xCoteGaucheSP = centralLongueurSP;
                yCoteSP = centralHauteurSP;
                yCoteSPB = yCoteSP - 0.85f;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, ("*DD" + i.ToString()), structure.getLongueurStructureFacade(), xCoteGaucheSP, yCoteSP, xCoteDroiteSP, yCoteSPB);
                i += 1;
            }


            //Gauche
            float xCoteHGaucheSP = xCoteDroiteSP;
            float xCoteHDroiteSP = xCoteHGaucheSP + 0.45f;
            float yCoteHSP = centralHauteurSP;
            float yCoteHSPB = centralHauteurSP;
            int nbRow = 0;
            foreach (StructureRow unRow in structure.rows)
            {
                float coteSPlongueur = unRow.getLargeurMaxRow() / 100f;
                float hauteurTronconSP = coteSPlongueur * Coef;
                yCoteHSPB = yCoteHSPB + hauteurTronconSP;
                if (isElementOnRow(unRow))
                {
                    AjouterBlockCotationGauche(ecrireDxf.documentDxf, ("*DD" + i.ToString()), coteSPlongueur, xCoteHGaucheSP, yCoteHSP, xCoteHDroiteSP, yCoteHSPB);
                    nbRow += 1;
                }
                i += 1;
                yCoteHSP = yCoteHSP + hauteurTronconSP;
            }
            if (nbRow > 1)
            {
                yCoteHSP = centralHauteurSP;
                xCoteHDroiteSP = xCoteHGaucheSP + 0.85f;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, ("*DD" + i.ToString()), LargeurStructure, xCoteHGaucheSP, yCoteHSP, xCoteHDroiteSP, yCoteHSPB);
                i += 1;
            }
        }

        /// <summary>
        /// True as soon as any level of any bay in the row is not NiveauVide.
        /// </summary>
        private bool isElementOnRow(StructureRow row)
        {
            bool isOnRow = false;
            foreach (MailleVolume unMail in row.mailles)
            {
                foreach (INiveau unNiveau in unMail.niveaux)
                {
                    if (!(unNiveau is NiveauVide))
                    {
                        isOnRow = true;
                        break;
                    }
                }
                if (isOnRow)
                {
                    break;
                }
            }
            return isOnRow;
        }

        /// <summary>
        /// Same test for a single bay.
        /// </summary>
        private bool isElementOnMaille(MailleVolume maille)
        {
            bool isOnRow = false;
            foreach (INiveau unNiveau in maille.niveaux)
            {
                if (!(unNiveau is NiveauVide))
                {
                    isOnRow = true;
                    break;
                }
            }
            return isOnRow;
        }

        /// <summary>
        /// Draws the vertical chain beside the side view: one dimension per level of the first bay
        /// of row 0, starting at the Z1 of the first row-1 level, then an overall value of
        /// hauteurCouvreur at 0.85. The view is centred on HauteurPlancher + 1 and
        /// LargeurStructure, scaled by Coef. Block names use *DF, which keeps them apart from the
        /// *DD names of the plan chains.
        /// </summary>
        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            float depart = structure.rows[1].mailles[0].niveaux[0].Z1;
            int i = 0;

            float hauteurStructure = HauteurPlancher + 1;

            float centralHauteurSF = 0;
            float centralLongueurSF = 0;
            float yCoteSF = 0;
            float yCoteSFB = 0;
            float xCoteSF = 0;
            float xCoteSFB = 0;


            centralLongueurSF = xVue - ((LargeurStructure * Coef) / 2);
            centralHauteurSF = yVue - ((hauteurStructure * Coef) / 2);
            yCoteSFB = yCoteSF = centralHauteurSF + ((depart) * Coef);
            xCoteSF = centralLongueurSF + LargeurStructure * Coef;
            xCoteSFB = xCoteSF + 0.45f;


            foreach (var unNiv in structure.rows[0].mailles[0].niveaux)
            {
                float coteSFlongueur = unNiv.hauteur;
                float hauteurTronconSF = coteSFlongueur * Coef;
                yCoteSFB = yCoteSFB + hauteurTronconSF;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, ("*DF" + i.ToString()), coteSFlongueur, xCoteSF, yCoteSF, xCoteSFB, yCoteSFB);
                i += 1;
                yCoteSF = yCoteSF + hauteurTronconSF;
            }
            yCoteSF = centralHauteurSF;
            xCoteSFB = xCoteSF + 0.85f;
            AjouterBlockCotationGauche(ecrireDxf.documentDxf, ("*DF" + i.ToString()), hauteurCouvreur, xCoteSF, yCoteSF, xCoteSFB, yCoteSFB);
            i += 1;

        }

        /// <summary>
        /// Builds one horizontal dimension as its own block: two extension lines, the dimension
        /// line at Y2, two arrow triangles 0.15 long and 0.08 wide, and the length in centimetres,
        /// rounded to a whole number, as text 0.15 above; 2.5 prints 250. Lengths of 0.5 or less
        /// get a text height of 0.12. A Dimension entity in the document then refers to the block
        /// by its name.
        /// </summary>
        private void AjouterBlockCotationBas(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Noemi.DXF.Block block = new Noemi.DXF.Block(blockName);
            block.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.1f));
            block.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.1f));
            block.AddElement(new Noemi.DXF.Line("1Cotation", X1, Y2, X2, Y2));
            block.AddElement(new Noemi.DXF.Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
            block.AddElement(new Noemi.DXF.Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));
            float positionCenterText = X1 + ((X2 - X1) / 2);
            Noemi.DXF.MText texteDimension = new Noemi.DXF.MText(Math.Round(100f * longueur, 0).ToString(), positionCenterText, Y2 + 0.15f, true);
            if (longueur <= 0.5f)
            {
                texteDimension.AddReplace(40, 0.12f);
            }
            block.AddElement(texteDimension);
            MonPlanDxf.blocks.addBlock(block);
            MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y2, positionCenterText, Y2 + 0.1f, X1, Y1));
        }

        /// <summary>
        /// Vertical counterpart: the extension lines run sideways, the dimension line is at X2, the
        /// text sits 0.15 left of it at mid-height, and the Dimension entity is given a rotation of
        /// 90.
        /// </summary>
        private void AjouterBlockCotationGauche(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Noemi.DXF.Block block = new Noemi.DXF.Block(blockName);
            block.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));
            block.AddElement(new Noemi.DXF.Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));
            block.AddElement(new Noemi.DXF.Line("1Cotation", X2, Y1, X2, Y2));
            block.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
            block.AddElement(new Noemi.DXF.Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));
            float positionCenterText = Y1 + ((Y2 - Y1) / 2);
            Noemi.DXF.MText texteDimension = new Noemi.DXF.MText(Math.Round(100f * longueur, 0).ToString(), X2 - 0.15f, positionCenterText, false);
            if (longueur <= 0.5f)
            {
                texteDimension.AddReplace(40, 0.12f);
            }
            block.AddElement(texteDimension);
            MonPlanDxf.blocks.addBlock(block);
            MonPlanDxf.entities.AddEntity(new Noemi.DXF.Dimension(blockName, X2, Y1, X2 - 0.1f, positionCenterText, X1, Y2, 90f));
        }

        /// <summary>
        /// Inserts the four title-block frames. In portrait they sit along the bottom at x 0, 6.5,
        /// 12.75 and 19. In landscape they are stacked at x 27.7, with the A4 frame rotated 90, at
        /// y 12.35, 6.1 and 0.
        /// </summary>
        private void Cartouches()
        {
            Insert CLienty;
            Insert CCHY;
            Insert CPlany;
            Insert CCarracteristiquey;
            var CarCY = 12.75f;
            var CarLigY = 6.5f;
            float CaractY = 19f;

            if (ecrireDxf.portrait)
            {
                CLienty = new Insert("cart_cadre_schema", CarLigY, 0f, 0f);
                CCHY = new Insert("cart_cadre_client", CarCY, 0f, 0f);
                CPlany = new Insert("cart_cadre_A4", 0f, 0f, 0f);
            }
            else
            {
                CaractY = 27.3f;
                CLienty = new Insert("cart_cadre_schema", CaractY + 0.4f, CarCY - 0.4f, 0f);
                CCHY = new Insert("cart_cadre_client", CaractY + 0.4f, CarLigY - 0.4f, 0f);
                CPlany = new Insert("cart_cadre_A4", CaractY + 0.4f, 0f, 0f, 90f);
            }

            if (ecrireDxf.portrait)
            {
                CCarracteristiquey = new Insert("cart_cadre_caracteristique", CaractY, 0f, 0f);
            }
            else
            {
                CCarracteristiquey = new Insert("cart_cadre_caracteristique", CaractY + 0.4f, 0f, 0f);
            }

            CLienty.InsertData(2, new Data(67, 1)); //espace papier
            CCHY.InsertData(2, new Data(67, 1)); //espace papier
            CCarracteristiquey.InsertData(2, new Data(67, 1)); //espace papier
            CPlany.InsertData(2, new Data(67, 1)); //espace papier

            ecrireDxf.documentDxf.entities.AddEntity(CLienty);
            ecrireDxf.documentDxf.entities.AddEntity(CCHY);
            ecrireDxf.documentDxf.entities.AddEntity(CCarracteristiquey);
            ecrireDxf.documentDxf.entities.AddEntity(CPlany);
        }
        #endregion DXF

        #region Copier/Coller

        /// <summary>
        /// Builds a separate structure. The parameterless constructor first creates a default
        /// layout and a fresh calculVent; the copied Structure then replaces that layout, posts and
        /// tie-ins are rebuilt on it, and the options are copied over. Piece counters are recreated
        /// for the new object with the same piece and both counts. Wind parameters are copied field
        /// by field into the new calculVent.
        /// </summary>
        public override om_Structure copier()
        {
            om_AlsazoV2 newStruct = new om_AlsazoV2();

            if (this.configurationPoteau != null)
            {
                newStruct.configurationPoteau = this.configurationPoteau.copier();
            }
            newStruct.isSImplifie = this.isSImplifie;
            newStruct.cataloguePiece = this.cataloguePiece;
            newStruct.collecPiece = this.collecPiece;
            newStruct.idProtecCouvreur = this.idProtecCouvreur;
            newStruct.isDiagoAuto = this.isDiagoAuto;
            newStruct.structure = this.structure.copier();
            // Posts and tie-ins are rebuilt on the copied Structure with idProtecCouvreur already
            // copied.
            newStruct.clearPoteau();
            newStruct.majPoteau();
            newStruct.majAmarrage();
            newStruct.NomMateriel = this.NomMateriel;
            newStruct.Commentaire = this.Commentaire;
            newStruct.FichierPlan3D = this.FichierPlan3D;
            newStruct.NomStructure = this.NomStructure;
            newStruct.NbStructures = this.NbStructures;
            newStruct.isLock = this.isLock;
            newStruct.loaded = this.loaded;
            newStruct.ListeVide = this.ListeVide;
            newStruct.LargeurStructure = this.LargeurStructure;
            newStruct.LongueurStructure = this.LongueurStructure;
            newStruct.HauteurPlancher = this.HauteurPlancher;
            newStruct.idGoupilles = this.idGoupilles;
            newStruct.typeCalage = this.typeCalage;
            newStruct.structure.isDiagInt = this.structure.isDiagInt;
            foreach (Noemi.Metier.om_Structure.CompteurPiece unCompteur in this.mesCompteursPiece)
            {
                Noemi.Metier.om_Structure.CompteurPiece newCpt = new CompteurPiece(newStruct, unCompteur.piece);
                newCpt.nombreAuto = unCompteur.nombreAuto;
                newCpt.nombreUser = unCompteur.nombreUser;
                newStruct.mesCompteursPiece.Add(newCpt);
            }


            newStruct.idTypeBase = this.idTypeBase;
            newStruct.typEscalier = this.typEscalier;
            newStruct.isPalee = this.isPalee;
            newStruct.paleEcartMaille = this.paleEcartMaille;
            newStruct.demiLongueurMailleContreventement = this.demiLongueurMailleContreventement;
            newStruct.ecartHauteurContreventement = this.ecartHauteurContreventement;
            newStruct.idTrappeAcces = this.idTrappeAcces;
            newStruct.isPlancherTousNiv = this.isPlancherTousNiv;
            newStruct.idMontDepInt = this.idMontDepInt;
            newStruct.idMontDepExt = this.idMontDepExt;
            newStruct.idFinitionInt = this.idFinitionInt;
            newStruct.idFinitionExt = this.idFinitionExt;
            newStruct.idTypeDepart = this.idTypeDepart;
            newStruct.idTypeAmarrage = this.idTypeAmarrage;
            newStruct.idTypeRaccordAmarrage = this.idTypeRaccordAmarrage;
            newStruct.nbAmarrage = this.nbAmarrage;
            newStruct.isLevage = this.isLevage;
            newStruct.isConfigCorrecte = this.isConfigCorrecte;
            newStruct.calculVent.paramDescente.couverture = this.calculVent.paramDescente.couverture;
            newStruct.calculVent.paramDescente.ouvrage = this.calculVent.paramDescente.ouvrage;
            newStruct.calculVent.paramDescente.regionVent = this.calculVent.paramDescente.regionVent;
            newStruct.calculVent.paramDescente.coefSaison = this.calculVent.paramDescente.coefSaison;
            newStruct.calculVent.paramDescente.dureeChantier = this.calculVent.paramDescente.dureeChantier;
            newStruct.calculVent.paramDescente.catTerrain = this.calculVent.paramDescente.catTerrain;
            newStruct.calculVent.paramDescente.chargeExploit = this.calculVent.paramDescente.chargeExploit;
            newStruct.typeCalage = this.typeCalage;
            newStruct.NomMateriel = this.NomMateriel;
            return newStruct;
        }

        #endregion Copier/Coller

        #region Chargement DXF

        /// <summary>
        /// Resolves block names again for every row and every row bay, for example after a
        /// structure has been loaded; the end bays are not included.
        /// </summary>
        public void lireFichierStructure()
        {
            foreach (StructureRow newStr in structure.rows)
            {
                initBlocsRow(newStr);
                foreach (MailleVolume uneMaille in newStr.mailles)
                {
                    initBlocsMaille(uneMaille);
                }
            }
        }

        /// <summary>
        /// idLargeurMaille is 1-based, so 3 reads index 2 of the Constante tables. The half moise
        /// blocks always use index 3.
        /// </summary>
        public void initBlocsRow(StructureRow row)
        {
            int index = row.idLargeurMaille - 1;
            row.BlocMoise_Y = getBlocMoise(index);
            row.BlocMoiseR_Y = getBlocMoiseR(index);
            row.BlocPlinthe_Y = getBlocPlinthe(index);
            row.BlocDiago_Y = getBlocDiago(index);
            row.BlocGardeCorps_Y = getBlocGardeCorps(index);
            row.BlocMoiseDemi_Y = getBlocMoise(3);
            row.BlocMoiseDemiR_Y = getBlocMoiseR(3);
        }

        /// <summary>
        /// Resolves every block name a bay needs from its length, its row's width and the option
        /// ids. maille.myFile must be set and idLongeurMaille must be at least 1. Floor and access
        /// names are built both ways round, and half floors use half the length or half the width.
        /// Stair bays also get their flight and guard-rail block names, and the matching files are
        /// copied into the DXF. The guard-rail offset is set last.
        /// </summary>
        public void initBlocsMaille(MailleVolume maille)
        {
            int index = maille.idLongeurMaille - 1;
            maille.BlocMoise_X = getBlocMoise(index);
            maille.BlocMoiseR_X = getBlocMoiseR(index);
            maille.BlocPlinthe_X = getBlocPlinthe(index);
            maille.BlocDiago_X = getBlocDiago(index);
            // Example: a 2.5 bay in a 0.7 row gives dpt70250 here and pl25070 for the floor.
            maille.BlocDiago_H = getBlocDiagoHorizontale(maille.longueur, maille.myFile.largeur);
            maille.BlocGardeCorps_X = getBlocGardeCorps(index);
            maille.BlocPlancher = getBlocPlancher(maille.longueur, maille.myFile.largeur);
            maille.BlocAcces = getBlocAcces(maille.longueur, maille.myFile.largeur);
            maille.BlocPlancherPortX = getBlocPlancher(maille.myFile.largeur, maille.longueur);
            maille.BlocAccesPortX = getBlocAcces(maille.myFile.largeur, maille.longueur);
            //demi
            maille.BlocMoiseDemi_X = getBlocMoise(3);
            maille.BlocMoiseDemiR_X = getBlocMoiseR(3);

            maille.BlocPlancherDemiPortX = getBlocPlancher(maille.myFile.largeur, maille.longueur / 2);
            maille.BlocPlancherDemi = getBlocPlancher(maille.longueur, maille.myFile.largeur / 2);

            //Escalier
            if (maille.isEscalier == true)
            {
                maille.BlocVoleeMarche = this.getBlocVoleeMarche(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                // escalier10pAcier bays only get the flight, lower-flight and limon guard-rail
                // blocks. Other types also get entry/exit guard rails and high/low flights.
                if (maille.typEscalier != escalier10pAcier)
                {
                    maille.BlocEscalierGCEntreeG = this.getBlocVoleeGCEntreeG(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCEntreeAV = this.getBlocVoleeGCEntreeAV(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieG = this.getBlocVoleeGCSortieG(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieAV = this.getBlocVoleeGCSortieAV(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieD = this.getBlocVoleeGCSortieD(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheHaut = this.getBlocVoleeMarcheHaute(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheHautSortieAvant = this.getBlocVoleeMarcheHauteSortieAvant(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheBas = this.getBlocVoleeMarcheBasse(maille.typEscalier, maille.longueur, maille.myFile.largeur);

                    ecrireDxf.CopierFichier(maille.BlocEscalierGCEntreeG, true);
                    ecrireDxf.CopierFichier(maille.BlocEscalierGCEntreeAV, true);
                    ecrireDxf.CopierFichier(maille.BlocEscalierGCSortieG, true);
                    ecrireDxf.CopierFichier(maille.BlocEscalierGCSortieAV, true);
                    ecrireDxf.CopierFichier(maille.BlocEscalierGCSortieD, true);
                    ecrireDxf.CopierFichier(maille.BlocVoleeMarcheHautSortieAvant, true);
                    ecrireDxf.CopierFichier(maille.BlocVoleeMarcheHaut, true);
                    ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas, true);

                }

                maille.BlocVoleeMarcheBas050 = this.getBlocVoleeMarcheBasse050(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.BlocVoleeMarcheBas100 = this.getBlocVoleeMarcheBasse100(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.BlocVoleeMarcheBas150 = this.getBlocVoleeMarcheBasse150(maille.typEscalier, maille.longueur, maille.myFile.largeur);

                maille.blocGCLimonCoteHaut = this.getBlocGCLimonSortieCH(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonCoteBas = this.getBlocGCLimonSortieCB(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonFaceHaut = this.getBlocGCLimonSortieFH(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonFaceBas = this.getBlocGCLimonSortieFB(maille.typEscalier, maille.longueur, maille.myFile.largeur);

                ecrireDxf.CopierFichier(maille.blocGCLimonCoteHaut, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonCoteBas, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonFaceHaut, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonFaceBas, true);

                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas050, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas100, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas150, true);

                ecrireDxf.CopierFichier(maille.BlocVoleeMarche, true);
                // escalier4pAlu also copies five extra block files.
                if (maille.typEscalier == escalier4pAlu)
                {
                    ecrireDxf.CopierFichier("25piqm", false);
                    ecrireDxf.CopierFichier("lc70", false);
                    ecrireDxf.CopierFichier("lc200", false);
                    ecrireDxf.CopierFichier("lc35", false);
                    ecrireDxf.CopierFichier("25m100", false);
                }
            }

            initDecalageGc(maille);
        }

        /// <summary>
        /// The guard-rail offset is 1 for idTypeGC 3 and 0 otherwise; virtual so subclasses can
        /// change it.
        /// </summary>
        protected virtual void initDecalageGc(MailleVolume maille)
        {
            if (structure.idTypeGC == 3)
            {
                maille.decalageGardeCorps = 1f;
            }
            else
            {
                maille.decalageGardeCorps = 0.000f;
            }
        }

        /// <summary>
        /// Block lookups use a zero-based index into the Constante tables; an index outside a table
        /// throws.
        /// </summary>
        protected virtual String getBlocMoise(int index)
        {
            return Constante.BlocMoise[index];
        }

        /// <summary>
        /// Returns the short or the long tie-in block name according to isAmCours; the option
        /// argument is not read.
        /// </summary>
        protected virtual String getBlocAmarrage(TypeAmarrage option, bool isAmCours)
        {
            if (isAmCours == true)
            {
                return "amcourt4b";
            }
            else
            {
                return "amlong4b70";
            }
        }

        protected virtual String getBlocMoiseR(int index)
        {
            return Constante.BlocMoiseR[index];
        }

        /// <summary>
        /// idTypeGC 2 and 3 use different tables. Any other value returns null, so the bay gets no
        /// guard-rail block name.
        /// </summary>
        protected virtual String getBlocGardeCorps(int index)
        {
            if (structure.idTypeGC == 2)
            {
                return Constante.BlocGcSecu[index];
            }
            else if (structure.idTypeGC == 3)
            {
                return Constante.BlocGcMds[index];
            }
            return null;
        }

        protected virtual String getBlocPlinthe(int index)
        {
            return Constante.BlocPlinthe[index];
        }

        protected virtual String getBlocMontant(int index)
        {
            return Constante.BlocMontant[index];
        }

        protected String getLongueurMoise(int index)
        {
            return Constante.longueurMoise[index];
        }

        protected virtual String getBlocDiago(int index)
        {
            return Constante.BlocDiago[index];
        }

        /// <summary>
        /// Floor block name from length L and width l given in metres, both multiplied by 100, so
        /// 2.5 by 0.7 gives pl25070. Lengths of 50 or less, and 180 with a width of 35, 50 or 180,
        /// return null, which means no floor block.
        /// </summary>
        protected virtual String getBlocPlancher(float L, float l)
        {
            L *= 100;
            l *= 100;
            if (L <= 50 || (L == 180 && (l == 35 || l == 50 || l == 180)))
                return null;
            return "pl" + L + l;
        }

        /// <summary>
        /// Both overloads use a fixed width of 0.7.
        /// </summary>
        protected virtual string getBlocPlancherBas(float longueurPlancher)
        {
            return getBlocPlancher(longueurPlancher, .7f);
        }

        protected virtual string getBlocPlancherBas(float longueurPlancher, float largeurPlancher)
        {
            return getBlocPlancher(longueurPlancher, .7f);
        }

        private String getBlocAccesStructure(float longueurAcces)
        {
            return getBlocAcces(longueurAcces, .7f);
        }

        /// <summary>
        /// Flight block for each stair type. escalier4pAcierMI picks one of two names depending on
        /// whether the bay length or the row width equals 2, and unknown types keep the default
        /// name.
        /// </summary>
        private string getBlocVoleeMarche(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "escalu650vol-courant";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                nomBlock = "ESCALU650-1BD-1HD";
            }
            else if (typeEscalier.Equals(escalier10pAcier))
            {
                nomBlock = "escc10m100";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nvol200";
                }
                else
                {
                    nomBlock = "esc150nvol200";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// These guard-rail names exist only for escalier4pAcierMI and are chosen by whether the
        /// length or the width equals 2; other types get an empty name.
        /// </summary>
        private string getBlocVoleeGCEntreeG(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nGC-eg";
                }
                else
                {
                    nomBlock = "esc150nGC-eg";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Same rule as getBlocVoleeGCEntreeG, for the left exit.
        /// </summary>
        private string getBlocVoleeGCSortieG(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nGC-sg";
                }
                else
                {
                    nomBlock = "esc150nGC-sg";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Same rule as getBlocVoleeGCEntreeG, for the front entry.
        /// </summary>
        private string getBlocVoleeGCEntreeAV(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nGC-eav";
                }
                else
                {
                    nomBlock = "esc150nGC-eav";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Same rule as getBlocVoleeGCEntreeG, for the right exit.
        /// </summary>
        private string getBlocVoleeGCSortieD(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nGC-sd";
                }
                else
                {
                    nomBlock = "esc150nGC-sd";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Same rule as getBlocVoleeGCEntreeG, for the front exit.
        /// </summary>
        private string getBlocVoleeGCSortieAV(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nGC-sav";
                }
                else
                {
                    nomBlock = "esc150nGC-sav";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Upper flight: escalier4pAlu has its own name, escalier4pAcierMI chooses by a length or
        /// width equal to 2, and other types keep the default.
        /// </summary>
        private string getBlocVoleeMarcheHaute(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "escalu650vol-haut";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                nomBlock = "ESCALU650-1BD-1HG";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200volee200-haut";
                }
                else
                {
                    nomBlock = "esc150volee200-haut";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Upper flight for a front exit: only escalier4pAcierMI differs from the default.
        /// </summary>
        private string getBlocVoleeMarcheHauteSortieAvant(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "ESCALU650-1BD-2H";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200volee200-haut-av";
                }
                else
                {
                    nomBlock = "esc150volee200-haut-av";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Lower flight: escalier10pAcier shares the flight block name, and escalier4pAcierMI
        /// chooses by size as above.
        /// </summary>
        private string getBlocVoleeMarcheBasse(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "ESCALU650-2B-1HD";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                nomBlock = "ESCALU650-2B-1HD";
            }
            else if (typeEscalier.Equals(escalier10pAcier))
            {
                nomBlock = "escc10m100";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200volee200-bas";
                }
                else
                {
                    nomBlock = "esc150volee200-bas";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// The same name is returned for every stair type, here and in getBlocGCLimonSortieCB.
        /// </summary>
        private string getBlocGCLimonSortieCH(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "gcpmar";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                nomBlock = "gcpmar";
            }
            return nomBlock;
        }

        private string getBlocGCLimonSortieCB(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "gcpmdp";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                nomBlock = "gcpmdp";
            }
            return nomBlock;
        }

        /// <summary>
        /// Only escalier4pAcierMI with a length or width equal to 2 changes the name, here and in
        /// getBlocGCLimonSortieFB.
        /// </summary>
        private string getBlocGCLimonSortieFH(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "gcgm150ar";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "gcgm200ar";
                }
                else
                {
                    nomBlock = "gcgm150ar";
                }
            }
            return nomBlock;
        }

        private string getBlocGCLimonSortieFB(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "gcgm150dp";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "gcgm200dp";
                }
                else
                {
                    nomBlock = "gcgm150dp";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// The three lower-flight variants follow the same size rule; other stair types keep the
        /// default name.
        /// </summary>
        private string getBlocVoleeMarcheBasse050(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "esc150nvol050";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nvol050";
                }
                else
                {
                    nomBlock = "esc150nvol050";
                }
            }
            return nomBlock;
        }

        private string getBlocVoleeMarcheBasse100(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "esc150nvol100";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nvol100";
                }
                else
                {
                    nomBlock = "esc150nvol100";
                }
            }
            return nomBlock;
        }

        private string getBlocVoleeMarcheBasse150(string typeEscalier, float longueur, float largeur)
        {
            string nomBlock = "esc150nvol150";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    nomBlock = "esc200nvol150";
                }
                else
                {
                    nomBlock = "esc150nvol150";
                }
            }
            return nomBlock;
        }

        /// <summary>
        /// Access-floor name from length L and width l, both multiplied by 100. With idTrappeAcces
        /// 0, widths under 100 use panta when L is exactly 100, or pantb, followed by L and 60e;
        /// wider floors use pl + L + l with t when L is 100 and a otherwise. With idTrappeAcces 1:
        /// panta for L 100 and a width under 100, else the t name. Other ids give the plain floor
        /// name. Example: 2.5 by 0.7 with id 0 gives pantb25060e.
        /// </summary>
        protected virtual String getBlocAcces(float L, float l)
        {
            L *= 100;
            l *= 100;
            if (idTrappeAcces == 0)
            {
                if (l < 100)
                {
                    if (L == 100)
                        return "panta" + L + "60e";
                    else
                        return "pantb" + L + "60e";
                }
                else
                {
                    if (L == 100)
                        return "pl" + L + l + "t";
                    else
                        return "pl" + L + l + "a";
                }
            }
            else if (idTrappeAcces == 1)
            {
                if (L == 100 && l < 100)
                    return "panta" + L + "60e";
                else
                    return "pl" + L + l + "t";
            }
            else
                return "pl" + L + l;
        }

        /// <summary>
        /// The smaller dimension comes first, so 2.5 by 0.7 and 0.7 by 2.5 both give dpt70250.
        /// </summary>
        protected virtual String getBlocDiagoHorizontale(float L, float l)
        {
            L *= 100;
            l *= 100;
            return "dpt" + Math.Min(L, l).ToString() + Math.Max(L, l).ToString();
        }

        /// <summary>
        /// Loads the base blocks for typeBase 0 to 7 into the shared embase block and records them
        /// in mesPlans and the nested-block list. Types 3, 4, 6 and 7 increase ecrireDxf.Z_VP
        /// rather than set it, and the inserts below use the raised value. Types 0 to 4 add a
        /// maneton at configurationPoteau.HauteurEcrou, which also becomes mesPlans.h_Embase. Types
        /// 3 and 4 add a second block 0.038 above Z_VP; type 5 uses a single block.
        /// </summary>
        protected virtual void LireFichierTypeBase(int typeBase, Noemi.DXF.Block block, Liste_Imbrik unBlockImb)
        {
            string typeString1 = String.Empty;
            string typeString2 = String.Empty;

            switch (typeBase)
            {
                case 0:
                    {
                        typeString1 = "25srvis";
                        mesPlans.Bloc_Embase = "25sr";
                        break;
                    }
                case 1:
                    {
                        typeString1 = "25srcoupv";
                        mesPlans.Bloc_Embase = "25srcp";
                        break;
                    }
                case 2:
                    {
                        typeString1 = "25srfvis";
                        mesPlans.Bloc_Embase = "25srf";
                        break;
                    }
                case 3:
                    {
                        typeString1 = "25srip";
                        typeString2 = "25sriv";
                        mesPlans.Bloc_Embase = "25sri";
                        ecrireDxf.Z_VP += 0.038f;
                        break;
                    }
                case 4:
                    {
                        typeString1 = "25sricp";
                        typeString2 = "25srivcoup";
                        mesPlans.Bloc_Embase = "25sric";
                        ecrireDxf.Z_VP += 0.038f;
                        break;
                    }
                case 5:
                    {
                        typeString1 = "semelle4049";
                        mesPlans.Bloc_Embase = "semelle4049";
                        break;
                    }
                case 6:
                    {
                        typeString1 = "roue700kr";
                        typeString2 = "r700coul60";
                        mesPlans.Bloc_Embase = "roue700k";
                        ecrireDxf.Z_VP += 0.28f;
                        break;
                    }
                case 7:
                    {
                        typeString1 = "r2tr";
                        typeString2 = "r2ttr";
                        mesPlans.Bloc_Embase = "r2t";
                        ecrireDxf.Z_VP += 0.293f;
                        break;
                    }
            }

            ecrireDxf.CopierFichier(typeString1, false);

            block.AddEntity(new Noemi.DXF.Insert(typeString1, 0f, 0f, ecrireDxf.Z_VP));
            if (typeBase < 5)
            {
                ecrireDxf.CopierFichier("maneton49", false);
                if (configurationPoteau != null)
                {
                    block.AddEntity(new Noemi.DXF.Insert("maneton49", 0f, 0f, configurationPoteau.HauteurEcrou));
                    mesPlans.h_Embase = configurationPoteau.HauteurEcrou;
                }
                if (typeBase > 2)
                {
                    ecrireDxf.CopierFichier(typeString2, false);
                    block.AddEntity(new Noemi.DXF.Insert(typeString2, 0f, 0f, ecrireDxf.Z_VP + 0.038f));
                }
            }
            else if (typeBase > 5 && typeBase < 8)
            {
                ecrireDxf.CopierFichier(typeString2, false);
                // typeBase - 6 picks 0.008 for type 6 and 0 for type 7.
                block.AddEntity(new Noemi.DXF.Insert(typeString2, 0f, 0f, ecrireDxf.Z_VP - (new float[] { 0.008f, 0f })[typeBase - 6]));
            }

            ecrireDxf.documentDxf.blocks.addBlock(block);
            unBlockImb.Add(new Liste_Imbrik(typeString1, 1));
            if (typeString2 != String.Empty)
            {
                unBlockImb.Add(new Liste_Imbrik(typeString2, 1));
            }
            ecrireDxf.blocksImb.Add(unBlockImb);
        }

        /// <summary>
        /// Only types 0 and 1 copy a block file; any other type copies nothing.
        /// </summary>
        protected virtual void LireFichierDepartFacadeMontant(int typeDepart)
        {
            switch (typeDepart)
            {
                case 0: //poteau classique
                    {
                        ecrireDxf.CopierFichier("25df", false);
                        break;
                    }
                case 1: //bois
                    {
                        ecrireDxf.CopierFichier("25m50", false);
                        break;
                    }
            }
        }

        protected virtual void LireFichierBlockMontant()
        {
            foreach (string unFichier in Constante.BlocMontant)
            {
                ecrireDxf.CopierFichier(unFichier, false);
            }
            ecrireDxf.CopierFichier("25e27", false);
        }

        /// <summary>
        /// Called from ChargementCalquesBlocks only when isPlancherTousNiv is false.
        /// </summary>
        protected virtual void LireFichierAccesPlancherHaut()
        {
            ecrireDxf.CopierFichier("25pot", false);
            ecrireDxf.CopierFichier("lc70", false);
            ecrireDxf.CopierFichier("pl70", false);
            ecrireDxf.CopierFichier("25df", false);
        }

        /// <summary>
        /// Builds the long and short tie-in blocks for row 1. Connector type raccord2 uses TORT4049
        /// and sets isCrab to false; any other type uses TORT2B4049. The long block has connectors
        /// at 0 and at minus the row width, plus a hook when row 1's moise block is lc300, or a
        /// ring and the row's top moise block otherwise. The short block has a ring, one connector
        /// and a half moise. Both get a marker and are recorded in blocksImb with their child
        /// counts.
        /// </summary>
        private void LireFichierAmarrage()
        {
            string typeofAmarrage = "";
            bool isCrab = true;

            float testnl = .2f;

            if (structure.optionAmarrage.typeRaccord.idp == "raccord2")
            {
                ecrireDxf.CopierFichier("TORT4049", false); //raccord simple
                typeofAmarrage = "TORT4049";
                isCrab = false;
            }
            else
            {
                ecrireDxf.CopierFichier("TORT2B4049", false); //raccord double
                typeofAmarrage = "TORT2B4049";
            }

            ecrireDxf.CopierFichier("demi-moise50", false);
            ecrireDxf.CopierFichier("AnneauAncCrab", false);
            string blockDessus = structure.rows[1].BlocMoiseTailleDessus;

            string crochetMoise = "TP360";

            Block bloca = new Block(structure.rows[1].BlocAmarrageLong_Y);
            bloca.AddEntity(new Insert(typeofAmarrage, 0f, 0f, Z_Decalage_am, 90));
            bloca.AddEntity(new Insert(typeofAmarrage, 0f, -structure.rows[1].largeur, Z_Decalage_am, 90));



            if (structure.rows[1].BlocMoise_Y == "lc300")
            {
                ecrireDxf.CopierFichier(crochetMoise, false);
                bloca.AddEntity(new Insert(crochetMoise, 0.053f, testnl + 0.02975f - 0.05f, -0.186f, 0f));
            }
            else
            {
                ecrireDxf.CopierFichier(blockDessus, false);

                bloca.AddEntity(new Insert("AnneauAncCrab", 0.053f, testnl - 0.05f, -0.186f, 90));
                bloca.AddEntity(new Insert(blockDessus, 0.053f, testnl + 0.02975f - 0.05f, -0.186f, -90));
            }

            Block blocc = new Block(structure.rows[1].BlocAmarrageCourt_Y);
            blocc.AddEntity(new Insert("AnneauAncCrab", 0.053f, testnl - 0.05f, -0.186f, 90));
            blocc.AddEntity(new Insert(typeofAmarrage, 0f, 0f, Z_Decalage_am, 90));
            blocc.AddEntity(new Insert("demi-moise50", 0.053f, testnl + 0.02975f - 0.05f, -0.186f, -90));

            // mesPlans receives the isCrab choice and the same testnl offset used for the inserts
            // here.
            mesPlans.setAmarrageLongFacadier(isCrab);
            mesPlans.setAmarageCourt(isCrab, blockDessus, testnl);

            bloca.AddEntity(new Insert("repamlong", 0f, -structure.rows[1].largeur, Z_Decalage_am - 0f, 41, -1f));
            blocc.AddEntity(new Insert("repamcourt", 0f, -structure.rows[1].largeur, Z_Decalage_am - 0f, 41, -1f));

            ecrireDxf.documentDxf.blocks.addBlock(bloca);
            ecrireDxf.documentDxf.blocks.addBlock(blocc);

            Liste_Imbrik unBlockImb = new Liste_Imbrik(structure.rows[1].BlocAmarrageLong_Y, 0);

            unBlockImb.Add(new Liste_Imbrik(typeofAmarrage, 2));
            if (structure.rows[1].BlocMoise_Y == "lc300")
            {
                unBlockImb.Add(new Liste_Imbrik(crochetMoise, 1));
            }
            else
            {
                unBlockImb.Add(new Liste_Imbrik(blockDessus, 1));
                unBlockImb.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            }

            ecrireDxf.blocksImb.Add(unBlockImb);

            Liste_Imbrik unBlockImbb = new Liste_Imbrik(structure.rows[1].BlocAmarrageCourt_Y, 0);
            unBlockImbb.Add(new Liste_Imbrik("demi-moise50", 1));
            unBlockImbb.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            unBlockImbb.Add(new Liste_Imbrik(typeofAmarrage, 1));

            ecrireDxf.blocksImb.Add(unBlockImbb);
        }

        /// <summary>
        /// Builds one tie-in block named blocName: always one connector, a ring and a moise. A
        /// length above 0.5 adds a second connector at -longueur and uses the long marker instead
        /// of the short one. nb counts the connectors, so blocksImb records 1 or 2.
        /// </summary>
        protected void CreerBlockAmarrage(string blocName, float longueur, String blocMoise, string blocRaccord)
        {
            float testnl = -.1f;
            int nb = 1;


            ecrireDxf.CopierFichier(blocMoise, false);
            ecrireDxf.CopierFichier(blocRaccord, false);
            ecrireDxf.CopierFichier("AnneauAncCrab", false);

            Block blocb = new Block(blocName);
            blocb.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, testnl + 0.014f, 90));
            blocb.AddEntity(new Insert(blocRaccord, 0f, 0f, testnl, 90));
            if (longueur > 0.5f)
            {
                blocb.AddEntity(new Insert(blocRaccord, 0f, -longueur, testnl, 90)); //raccord simple
                nb += 1;
            }

            blocb.AddEntity(new Insert(blocMoise, 0.053f, 0.17975001f, testnl + 0.014f, -90));

            if (longueur > 0.5f)
                blocb.AddEntity(new Insert("repamlong", 0f, -longueur, testnl, 41, -1f));
            else
                blocb.AddEntity(new Insert("repamcourt", 0f, -longueur, testnl, 41, -1f));
            ecrireDxf.documentDxf.blocks.addBlock(blocb);

            Liste_Imbrik unBlockImb = new Liste_Imbrik(blocName, 0);

            unBlockImb.Add(new Liste_Imbrik(blocRaccord, nb));
            unBlockImb.Add(new Liste_Imbrik(blocMoise, 1));
            unBlockImb.Add(new Liste_Imbrik("AnneauAncCrab", 1));

            ecrireDxf.blocksImb.Add(unBlockImb);
        }

        /// <summary>
        /// Copies four block files when any bay of any row is flagged isDegagement; the loops stop
        /// at the first flagged bay.
        /// </summary>
        protected virtual void LireFichierDegagement()
        {
            bool contientDegagement = false;
            foreach (StructureRow uneFile in structure.rows)
            {
                foreach (MailleVolume uneMaille in uneFile.mailles)
                {
                    if (uneMaille.isDegagement)
                    {
                        contientDegagement = true;
                        break;
                    }
                }
                if (contientDegagement)
                {
                    break;
                }
            }

            if (contientDegagement)
            {
                ecrireDxf.CopierFichier("25pnp", false);
                ecrireDxf.CopierFichier("25p400", false);
                ecrireDxf.CopierFichier("25p500", false);
                ecrireDxf.CopierFichier("25p600", false);
            }
        }

        #endregion Chargement DXF

        /// <summary>
        /// Methode pour ajotuer toutes les pieces supplementaires qui ne sont pas dans les bom module
        /// </summary>
        public virtual void ajouterPieceSupplementaire()
        {
            // Counts from the tracing feed the extra parts. The summed nombreAuto of four listed
            // references gives the pin count, and the guard-rail reference gives the S.60 pin
            // count. Both stay 0 when idGoupilles is 0.
            int nbAnneaux = 0;
            int cptRefGC = 0;
            if (idGoupilles > 0)
            {
                foreach (Noemi.Metier.om_Structure.CompteurPiece unCompteur in mesCompteursPiece)
                {
                    if (unCompteur.piece.Reference == "250101-3" || unCompteur.piece.Reference == "250102-1" || unCompteur.piece.Reference == "250103-9" || unCompteur.piece.Reference == "253027-7")
                    {
                        nbAnneaux += unCompteur.nombreAuto;
                    }
                    if (unCompteur.piece.Reference == "240000-0")
                    {
                        cptRefGC += unCompteur.nombreAuto;
                    }
                }
            }
            // idGoupilles 1 adds GOUPILLE S under Code_GoupilleS and 2 adds bolts instead. The
            // S.60 line is added in every case, with 0 when nothing was counted.
            if (idGoupilles == 1)
            {
                addPieceCompteurs(Code_GoupilleS, "GOUPILLE S", nbAnneaux, 0);
            }
            else if (idGoupilles == 2)
            {
                addPieceCompteurs("NS2070-1", "Boulons 10x70", nbAnneaux, 0);
            }
            addPieceCompteurs("270009-4", "GOUPILLE S.60", cptRefGC, 0);
            // For idTypeGC 0, assembly guard rails are worked out from the dimensions: long pieces
            // cover 1.33 each and the remainder is covered by 0.9 pieces. Example: a length of
            // 12.5 gives 9 long ones (12.5 / 1.33 ≈ 9.4) and a remainder of 0.53, which is under
            // 0.9, so no short ones.
            if (structure.idTypeGC == 0)
            {
                float longueur = float.Parse(LongueurStructure.ToString());
                float largeur = float.Parse(LargeurStructure.ToString());
                int longueurDemiGC = int.Parse(Math.Truncate(longueur / 1.33).ToString());
                int longueurGC = int.Parse((Math.Truncate(longueur % 1.33 / 0.9)).ToString());
                int largeurDemiGC = 0;
                int largeurGC = 0;
                // A width of 0.7 adds two pieces of reference 241007-4 and no width rails, and a
                // width of 2 counts 4 short rails. Other widths count both sides, so 1.4 gives 2
                // long rails and 0 short ones.
                if (largeur == .7f)
                {
                    addPieceCompteurs("241007-4", "GC SECU RET 0.70 MONTAGE/EXPLO", 2, 0);
                }
                else if (largeur == 2f)
                {
                    largeurGC = 4;
                }
                else
                {
                    largeurDemiGC = int.Parse((Math.Truncate(largeur / 1.33) * 2).ToString());
                    largeurGC = int.Parse((Math.Truncate(largeur % 1.33 / .9) * 2).ToString());
                }

                addPieceCompteurs("023699-2", "GC de montage de 1.30 m", longueurDemiGC + largeurDemiGC, 0);
                addPieceCompteurs("023705-7", "GC de montage de 0.90 m", longueurGC + largeurGC, 0);
            }
            // With lifting, the collar count equals the summed counts of four listed references,
            // and four lifting rings are always added.
            if (this.isLevage)
            {
                int cmp = 0;
                foreach (CompteurPiece unCompteur in this.mesCompteursPiece)
                {
                    if (unCompteur.piece.Reference == "198849-2" || unCompteur.piece.Reference == "195549-1" || unCompteur.piece.Reference == "199949-9" || unCompteur.piece.Reference == "191449-8")
                    {
                        cmp += unCompteur.nombreAuto;
                    }
                }
                addPieceCompteurs("198949-0", "Collier pour socle réglable", cmp, 0);
                addPieceCompteurs("023641-4", "Anneau de levage pour tube 49", 4, 0);
            }
        }
    }
}
