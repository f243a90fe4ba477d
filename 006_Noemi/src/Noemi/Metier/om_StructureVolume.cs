/*
 * Builds a scaffold tower as rows of bays and stacks each bay with 2 m levels, from the working
 * floor down to a base level. It then writes the result as a DXF drawing with title frames, three
 * scaled views and dimension chains. CreerDocumentDxf drives a run: monterStructure rebuilds the
 * post configuration and posts, fills every bay's level list in a first pass, then sets
 * guardrails, per-bay and face bracing and post numbers in later passes that need neighbouring
 * bays already built. Each addNiveau* method inserts its level at index 0 while the walk goes
 * downward, so a bay's list runs from the base level up to the top one. Many settings are indexes
 * into small fixed tables, so values outside those tables throw.
 */
using Noemi.DXF;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /// <summary>
    /// Overrides om_Structure's colour, display flags and DXF output. This class decides which
    /// level object goes in which bay and in what order the passes run, and the level objects it
    /// creates do the per-level drawing work.
    /// </summary>
    public class om_StructureVolume : om_Structure
    {

        /// <summary>
        /// One static colour serves both getColor and ForeColor, so every instance draws in the
        /// same colour.
        /// </summary>
        public static readonly Color color = Color.FromArgb(102, 8, 60);

        public override Color getColor => color;

        /// <summary>
        /// ForeColor is left out of XML output. It always returns the static colour, so nothing is
        /// lost on reload.
        /// </summary>
        [XmlIgnore]
        public override Color ForeColor => color;

        /// <summary>
        /// These overrides are the same for every instance: height and length/width are shown, and
        /// DXF, SKP and RVT plans are offered.
        /// </summary>
        public override bool AfficherHauteur => true;

        public override bool AfficherLongueurLargeur => true;

        public override bool AUnPlanDXF => true;

        public override bool AUnPlanSKP => true;

        public override bool AUnPlanRVT => true;

        /// <summary>
        /// Shared signature of addDiagoInt, addDiagoExt, addDiagoG and addDiagoD. It lets
        /// ajoutContreventement walk a row or a column and apply whichever face the caller passes
        /// in.
        /// </summary>
        private delegate void dAddDiago(MailleVolume m, Contreventement contreventement, int decalage, bool isInverse);



        /// <summary>
        /// The five load results below are written only by trouverMoisePlusCharge and are not
        /// serialized. Before it runs they keep their default value.
        /// </summary>
        [XmlIgnore] public Noemi.Metier.Volume.PoidsDetails poidsPoteau;
        [XmlIgnore] public Noemi.Metier.Volume.PoidsDetails poidsMoise;
        [XmlIgnore] public Noemi.Metier.Volume.PoidsDetails poidsPlancher;
        [XmlIgnore] public Noemi.Metier.Volume.PoidsDetails poidsTrappe;
        [XmlIgnore] public Noemi.Metier.Volume.PoidsDetails poidsPoutre;
        /// <summary>
        /// The two catalogue constructors set this before any init method runs, because those
        /// methods copy it into structure.catalogue. The parameterless constructor leaves it
        /// unassigned.
        /// </summary>
        [XmlIgnore] private CollectionPiece catalogue;
        protected float[] ListeHauteursPoteaux;
        /// <summary>
        /// Holds the rows and their bays that every pass walks. The init methods and copier replace
        /// it as a whole instead of editing it.
        /// </summary>
        public Structure structure;
        public bool isPlancherAuto;
        public bool isPlancherDamier;
        /// <summary>
        /// Picks the access deck family in getBlocAcces. 0 and 1 each have their own naming rule,
        /// and any other value gives a plain deck name.
        /// </summary>
        public int idTrappeAcces;
        /// <summary>
        /// When set, every level of a decked bay gets a deck, horizontal diagonals are dropped, and
        /// addNiveauAccesStructure never picks the NiveauCrabH access level.
        /// </summary>
        public bool isPlancherTousNiv;
        /// <summary>
        /// When set, addNiveauDepart puts a deck sized to the whole bay on each base level instead
        /// of the 0.7 m-wide one.
        /// </summary>
        public bool isPlancherBasPartout;
        public int idMontDepInt;
        /// <summary>
        /// idMontDepInt and idMontDepExt index the four-entry upright table {0.5, 1, 2, 3} in the
        /// post builders. They also pick an upright block through getBlocMontant. A value outside
        /// 0..3 throws in the table lookup.
        /// </summary>
        public int idMontDepExt;
        /// <summary>
        /// idFinitionInt and idFinitionExt index the two-entry finish table: 0 gives 1 m and 1
        /// gives 0.5 m.
        /// </summary>
        public int idFinitionInt;
        public int idFinitionExt;
        /// <summary>
        /// idTypeDepart indexes the three-entry start tables. Only 0 and 1 also name a base block
        /// in initBlocEmbase and copy one in LireFichierDepartFacadeMontant.
        /// </summary>
        public int idTypeDepart;
        /// <summary>
        /// Selects the base fitting in LireFichierTypeBase, which handles the values 0 to 7. The
        /// init methods set it to 2.
        /// </summary>
        public int idTypeBase;


        /// <summary>
        /// Copied onto each 4-step MI stair level and its top level when they are built, so a
        /// change takes effect on the next monterStructure run.
        /// </summary>
        public bool isSortieEscaluAvant;
        public bool isSortieEscaluCote = true;




        /// <summary>
        /// Not serialized. monterStructure rebuilds it from the id fields at the start of each run,
        /// and the bays and structure.configPoteau receive copier() results of it.
        /// </summary>
        [XmlIgnore]
        public ConfigurationPoteau configurationPoteau;
        /// <summary>
        /// Indexes three tables, so it must be 0, 1 or 2: hauteurCouvreur, the top level height in
        /// addNiveauFin, and the cover offset in getPoteauExt.
        /// </summary>
        public int idProtecCouvreur;
        public int idTypeAmarrage;
        /// <summary>
        /// LireFichierAmarrage uses one coupler block when this is 1 and the other block for any
        /// other value.
        /// </summary>
        public int idTypeRaccordAmarrage;
        public int nbAmarrage;
        /// <summary>
        /// Turns on the offset top horizontal diagonal in addNiveauFin. It also adds the extra
        /// collars and four lifting rings in ajouterPieceSupplementaire.
        /// </summary>
        public bool isLevage;
        public bool isDiagoAuto;
        protected const float ConstXSol = 1f;
        /// <summary>
        /// This gap is added only to the top and left walls, on top of their 0.15 m offset.
        /// </summary>
        protected const float DistanceMur = 0.2f;
        /// <summary>
        /// Compared by value with both the structure-level and the bay-level typEscalier to choose
        /// the 10-step steel level classes and block names.
        /// </summary>
        public const string escalier10pAcier = "10pVoleeAcier";
        /// <summary>
        /// contreventementLarg braces columns of bays across the rows on their G and D sides.
        /// contreventementLong braces whole rows on their Int and Ext sides. Both index lists start
        /// empty, so no face is braced until indices are added.
        /// </summary>
        public Contreventement contreventementLarg;
        public Contreventement contreventementLong;
        /// <summary>
        /// Sum of bay length times row width over decked bays, rebuilt by each monterStructure run.
        /// The default 4 by 4 tower of 2.5 m bays gives 16 × 6.25 = 100 m².
        /// </summary>
        private float surface;
        /// <summary>
        /// Floor height plus 1 m, so 11.3 m with the default 10.3 m floor. It is passed to
        /// calculSR_Apres_select. HauteurTout returns the same value.
        /// </summary>
        public float hauteurTout => HauteurPlancher + 1F;
        /// <summary>
        /// monterStructure only compares this structure-level type with the empty string. Each
        /// bay's own typEscalier picks the stair level classes and blocks.
        /// </summary>
        public string typEscalier = "4pVoleeAlu";
        public const string escalier4pAlu = "'4pVoleeAlu";
        public const string escalier4pAcierMI = "'4pVoleeAcierMI";
        public const string escalier4pAcierEE = "'4pVoleeAcierEE";
        /// <summary>
        /// The value -1 means not read yet, and the getter then fills it from getOldGc.
        /// </summary>
        private int _idTypeGCExt = -1;
        /// <summary>
        /// While the field is -1 the getter falls back to structure.idTypeGC, so structure must be
        /// set before the first read.
        /// </summary>
        public int idTypeGCExt
        {
            get
            {
                // -1 means unset, so the value is taken from the structure's guardrail type.
                // Anything above 1 is capped at 1. The getter writes the result back into the
                // field.
                if (_idTypeGCExt == -1)
                {
                    _idTypeGCExt = getOldGc();
                }
                if (_idTypeGCExt > 1)
                {
                    _idTypeGCExt = 1;
                }
                return _idTypeGCExt;
            }
            set
            {
                _idTypeGCExt = value;
            }
        }

        /// <summary>
        /// Kept apart from the exterior field, so each side takes the structure's type on its own
        /// first read and can then be set separately.
        /// </summary>
        private int _idTypeGCInt = -1;

        public int idTypeGCInt
        {
            get
            {
                if (_idTypeGCInt == -1)
                {
                    _idTypeGCInt = getOldGc();
                }
                if (_idTypeGCInt > 1)
                {
                    _idTypeGCInt = 1;
                }
                return _idTypeGCInt;
            }
            set
            {
                _idTypeGCInt = value;
            }
        }

        /// <summary>
        /// idProtecCouvreur must be 0..2. It adds 1, 1.5 or 2 m above the working floor.
        /// </summary>
        public float hauteurCouvreur => HauteurPlancher + new float[] { 1F, 1.5F, 2F }[idProtecCouvreur];

        private Cale caleMulti = new Cale();

        /// <summary>
        /// Used for the height in the title block texts. It gives the same value as hauteurTout.
        /// </summary>
        public float HauteurTout => this.HauteurPlancher + 1F;

        /// <summary>
        /// Builds the default 4 by 4 tower. copier starts from this and then overwrites most
        /// fields.
        /// </summary>
        public om_StructureVolume()
        {
            Initialisation();
        }




        /// <summary>
        /// Only the two stair types are handled. Any other typeStructure runs neither init method,
        /// so structure, configurationPoteau and both bracing objects stay null.
        /// </summary>
        public om_StructureVolume(int index, CollectionPiece catalogue, CollectionPiece uneCollection, typeStructure typeStructure) : base(index, catalogue, uneCollection)
        {
            // Stored before the init call because the init methods copy it into
            // structure.catalogue.
            this.catalogue = catalogue;
            if (typeStructure == typeStructure.escalier_chantier10p)
            {
                initEscalier10pAcier();
            }
            else if (typeStructure == typeStructure.escalier_chantier4p_alu)
            {
                initEscalier4pAlu();
            }
        }

        /// <summary>
        /// Always builds the default 4 by 4 tower with the given catalogue.
        /// </summary>
        public om_StructureVolume(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            this.catalogue = catalogue;
            Initialisation();
        }

        /// <summary>
        /// Resets every setting and builds a new structure, so calling it on an instance that is
        /// already built discards the existing rows.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = "VOLUME";
            HauteurPlancher = 10.3f;
            isPlancherTousNiv = false;
            idGoupilles = 0;
            idMontDepInt = 2;
            idMontDepExt = 3;
            idFinitionInt = 1;
            idFinitionExt = 1;
            idTypeBase = 2;
            isDiagoAuto = true;
            isPlancherAuto = true;
            isPlancherDamier = true;
            structure = new Structure();
            configurationPoteau = new ConfigurationPoteau();
            // The id fields must be assigned before initConfig reads them. calculSR_Apres_select
            // then takes hauteurTout, which is 11.3 m for the 10.3 m floor set above.
            configurationPoteau.initConfig(typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt, idFinitionExt, idFinitionInt);
            configurationPoteau.calculSR_Apres_select(hauteurTout);
            // structure keeps this configured instance even though the field is replaced a few
            // lines below.
            structure.configPoteau = configurationPoteau;
            contreventementLarg = new Contreventement();
            contreventementLong = new Contreventement();
            // With empty lists, monterStructure adds no face bracing until indices are added.
            contreventementLarg.indexContrevDEnsemble = new List<int>();
            contreventementLong.indexContrevDEnsemble = new List<int>();

            // This sets the 10-step steel type for the default four-by-four tower.
            // configurationPoteau is replaced after initialisation, so the configured instance
            // stays only on structure.configPoteau.
            typEscalier = escalier10pAcier;
            configurationPoteau = new ConfigurationPoteau();
            // Copies the catalogue that the constructor stored. When the parameterless constructor
            // runs, this is the unassigned value.
            structure.catalogue = catalogue;
            for (int i = 0; i < 4; i++)
            {
                StructureRow row = new StructureRow();
                structure.rows.Add(row);
                // A 2.5 m row width goes with idLargeurMaille 8, which initBlocsRow turns into
                // catalogue index 7.
                row.largeur = 2.5f;
                row.Y1 = 0f;

                row.idLargeurMaille = 8;
                for (int j = 0; j < 4; j++)
                {
                    MailleVolume maille = new MailleVolume();
                    row.mailles.Add(maille);
                    maille.longueur = 2.5f;
                    maille.X1 = 0f;
                    maille.idLongeurMaille = 8;
                    // Every default bay is decked, so all sixteen count toward surface.
                    maille.isPlancher = true;
                }
            }
        }

        /// <summary>
        /// Uses the same settings as Initialisation plus guardrail type 3, but builds one 2 m row
        /// holding a side bay, a stair bay and an entry bay.
        /// </summary>
        private void initEscalier10pAcier()
        {
            NomMateriel = "VOLUME";
            HauteurPlancher = 10.3f;
            isPlancherTousNiv = false;
            idGoupilles = 0;
            idMontDepInt = 2;
            idMontDepExt = 3;
            idFinitionInt = 1;
            idFinitionExt = 1;
            idTypeBase = 2;
            isDiagoAuto = true;
            isPlancherAuto = true;
            isPlancherDamier = true;
            structure = new Structure();
            configurationPoteau = new ConfigurationPoteau();
            configurationPoteau.initConfig(typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt, idFinitionExt, idFinitionInt);
            configurationPoteau.calculSR_Apres_select(hauteurTout);
            structure.configPoteau = configurationPoteau;
            // Type 3 makes initDecalageGc give every bay a guardrail offset of 1 and makes
            // getBlocGardeCorps read the Mds table. getOldGc maps it to 2, which the per-side
            // getters cap at 1.
            structure.idTypeGC = 3;
            contreventementLarg = new Contreventement();
            contreventementLong = new Contreventement();
            contreventementLarg.indexContrevDEnsemble = new List<int>();
            contreventementLong.indexContrevDEnsemble = new List<int>();

            typEscalier = escalier10pAcier;
            configurationPoteau = new ConfigurationPoteau();
            structure.catalogue = catalogue;
            for (int i = 0; i < 1; i++)
            {
                StructureRow row = new StructureRow();
                structure.rows.Add(row);
                row.largeur = 2f;
                row.Y1 = 0f;

                // A 2 m row width goes with idLargeurMaille 7.
                row.idLargeurMaille = 7;
                // This is a 10-step stair run: a side bay, then the 2.5 m stair bay, then the
                // entry bay, each 1 m except the stair.
                for (int j = 0; j < 3; j++)
                {
                    MailleVolume maille = new MailleVolume();
                    row.mailles.Add(maille);
                    if (j == 1)
                    {
                        maille.longueur = 2.5f;
                        maille.X1 = 0f;
                        maille.idLongeurMaille = 8;
                    }
                    else
                    {
                        maille.longueur = 1f;
                        maille.X1 = 0f;
                        // The 1 m bays go with idLongeurMaille 4, and the 2.5 m stair bay goes
                        // with 8.
                        maille.idLongeurMaille = 4;
                    }
                    if (j == 0)
                    {
                        // These flags send the bays to the stair-side, stair and stair-entry
                        // branches in monterStructure, which place decks by level parity.
                        maille.isMailleCoteEsc = true;
                    }
                    else if (j == 1)
                    {
                        maille.isEscalier = true;
                        maille.typEscalier = escalier10pAcier;
                    }
                    else if (j == 2)
                    {
                        maille.isMailleEntreeEsc = true;
                    }
                }
            }
        }

        /// <summary>
        /// Uses the same settings with guardrail type 3, but builds a single 1.5 m wide row holding
        /// one 2.5 m aluminium stair bay and no side or entry bay.
        /// </summary>
        private void initEscalier4pAlu()
        {
            NomMateriel = "VOLUME";
            HauteurPlancher = 10.3f;
            isPlancherTousNiv = false;
            idGoupilles = 0;
            idMontDepInt = 2;
            idMontDepExt = 3;
            idFinitionInt = 1;
            idFinitionExt = 1;
            idTypeBase = 2;
            isDiagoAuto = true;
            isPlancherAuto = true;
            isPlancherDamier = true;
            structure = new Structure();
            configurationPoteau = new ConfigurationPoteau();
            configurationPoteau.initConfig(typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt, idFinitionExt, idFinitionInt);
            configurationPoteau.calculSR_Apres_select(hauteurTout);
            structure.configPoteau = configurationPoteau;
            structure.idTypeGC = 3;
            contreventementLarg = new Contreventement();
            contreventementLong = new Contreventement();
            contreventementLarg.indexContrevDEnsemble = new List<int>();
            contreventementLong.indexContrevDEnsemble = new List<int>();
            typEscalier = escalier4pAlu;
            structure.catalogue = catalogue;
            // As in the other init methods, the configured instance stays only on
            // structure.configPoteau. monterStructure configures this new one before it is used.
            configurationPoteau = new ConfigurationPoteau();
            for (int i = 0; i < 1; i++)
            {
                StructureRow row = new StructureRow();
                structure.rows.Add(row);
                row.largeur = 1.5f;
                row.Y1 = 0f;

                // A 1.5 m row width goes with idLargeurMaille 5.
                row.idLargeurMaille = 5;
                for (int j = 0; j < 1; j++)
                {
                    MailleVolume maille = new MailleVolume();
                    row.mailles.Add(maille);
                    maille.typEscalier = escalier4pAlu;
                    maille.longueur = 2.5f;
                    maille.X1 = 0f;
                    maille.idLongeurMaille = 8;
                    maille.isEscalier = true;
                }
            }
        }

        /// <summary>
        /// Fills the DXF title block from the current sizes and surface, then passes the view and
        /// title entries to mesPlans. Only monterStructure refreshes LongueurStructure,
        /// LargeurStructure and surface, so the values here come from the last build.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);

            ecrireDxf.cartouche.ch_Materiel = getNomMateriel();

            // With interior guardrails the text is fixed. Otherwise it comes from the resource
            // manager under the key Exterieurs.
            ecrireDxf.cartouche.ch_TypeGC = (structure.isGCInt ? "Ext. / Int." : maRM.GetString("Exterieurs"));

            ecrireDxf.cartouche.ch_Surface = this.surface.ToString() + " m²";

            ecrireDxf.cartouche.ch_Longueur = this.LongueurStructure.ToString() + " m";

            ecrireDxf.cartouche.ch_Largeur = this.LargeurStructure.ToString() + " m";

            ecrireDxf.cartouche.ch_Hauteur = this.HauteurTout.ToString() + " m";

            // The agency line is read through S_WinReg under the name Agence.
            S_WinReg reg = S_WinReg.Instance;
            List<Tuple<string, string>> vues = new List<Tuple<string, string>>
            {
                new Tuple<string, string>("longueurStructure", this.LongueurStructure.ToString() + " m"),
                new Tuple<string, string>("largeurStructure", this.LargeurStructure.ToString() + " m"),
                new Tuple<string, string>("hauteurStructure", this.HauteurTout.ToString() + " m"),
                new Tuple<string, string>("gardeCorpsStructure", structure.isGCInt ? "GC Ext./Int." : "GC Ext."),
                new Tuple<string, string>("diagoStructure", ""),
                new Tuple<string, string>("isBacheStructure", "test")
            };

            List<Tuple<string, string>> cartouche = new List<Tuple<string, string>>
            {
                new Tuple<string, string>("clientChantier", nomClient),
                new Tuple<string, string>("nomChantier", nomChantier),
                new Tuple<string, string>("noPlanChantier", nomPlan) ,
                new Tuple<string, string>("dateChantier", date),
                new Tuple<string, string>("typeMaterielChantier", getNomMateriel()),
                new Tuple<string, string>("adresseAgence", reg.getParamReg("Agence"))
            };

            mesPlans.construireCartouche(vues, cartouche);
        }

        /// <summary>
        /// Virtual, so subclasses can put another material name into both the title block and the
        /// title list.
        /// </summary>
        protected virtual string getNomMateriel()
        {
            return "Alsazo";
        }

        /// <summary>
        /// Each step reads what the earlier ones built, in this order: post configuration, posts,
        /// sizes, ground and walls, one pass per bay that stacks its levels, a second pass for
        /// guardrails and per-bay diagonals, face bracing, and finally post numbering.
        /// </summary>
        protected void monterStructure()
        {
            // Zeroed because the bay loop adds to it. Without this, each rebuild would add the
            // areas again.
            surface = 0;
            // The ids may have changed since construction, so the configuration is rebuilt from
            // them on every run before anything reads it.
            configurationPoteau.initConfig(typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt, idFinitionExt, idFinitionInt);
            configurationPoteau.calculSR_Apres_select(hauteurTout);
            // CalculerPoteau passes this.configurationPoteau to both posts, so it must come after
            // the two configuration calls.
            CalculerPoteau();
            structure.configPoteau = configurationPoteau.copier();
            // The sizes are read from the rows before the ground and walls are drawn, because
            // those are placed from them.
            LongueurStructure = structure.getLongueurStructure();
            LargeurStructure = structure.getLargeurStructure();
            // Computed once and shared by every bay. With the 10.3 m floor and a base at 0.3 m it
            // is 5.
            int nbNiveau = this.getNbNiveau();

            if (structure.isSol)
                DessinerSol();
            if (structure.isMurTop)
                DessinerMurTop();
            if (structure.isMurBottom)
                DessinerMurBottom();
            if (structure.isMurLeft)
                DessinerMurLeft();
            if (structure.isMurRight)
                DessinerMurRight();
            foreach (StructureRow row in structure.rows)
            {
                // Row-direction block names depend only on the row width id, so they are resolved
                // once per row.
                initBlocsRow(row);

                foreach (MailleVolume maille in row.mailles)
                {
                    // The bay's levels are rebuilt from empty on every pass, so building the
                    // structure again does not stack duplicate levels.
                    maille.niveaux.Clear();
                    initBlocsMaille(maille);
                    // Each bay gets its own configuration built for HauteurPlancher.
                    maille.configurationPoteau = configurationPoteau.copier(HauteurPlancher);
                    // Only decked bays count. A 2.5 m bay in a 2.5 m row adds 6.25.
                    if (maille.isPlancher)
                        surface += maille.longueur * maille.myFile.largeur;

                    // Z starts one 2 m step above the working floor, less 0.01915, so the first
                    // pass of the loop lands on that floor. Each pass lowers Z by 2 before the
                    // level is built, walking down level by level. Example: with HauteurPlancher
                    // 10.3, the passes give Z = 10.28085, 8.28085, 6.28085 and so on.
                    float Z = HauteurPlancher - 0.01915f + 2f;
                    // j counts down from the top level (j == nbNiveau) to 1. Every addNiveau* call
                    // inserts at index 0, so once the loop ends, niveaux holds the levels in order
                    // from the top level down.
                    int j = nbNiveau;
                    while (j > 0)
                    {
                        Z -= 2f;
                        // The tests run in this order and the first match wins: wall, stabiliser,
                        // void, a clearance above Z, a type-0 clearance just below, stair, stair
                        // side, stair entry, then the ordinary top or access level.
                        if (maille.isMur)
                        {
                            addNiveauMur(maille, Z, 2);
                        }
                        else if (maille.isStabilisateur)
                        {
                            // For a stabiliser bay, the topmost level (j == nbNiveau) becomes a
                            // void, the one below it gets the 1 m top stabiliser, and the rest get
                            // full 2 m stabiliser levels.
                            if (j == nbNiveau - 1)
                                addNiveauStabilisateurHaut(maille, Z, 1f);
                            else if (j < nbNiveau - 1)
                            {
                                addNiveauStabilisateur(maille, Z, 2);
                            }
                            else
                                addNiveauVide(maille, Z, 2);
                        }
                        else if (maille.isVide)
                        {
                            addNiveauVide(maille, Z, 2);
                        }
                        else if (maille.isDegagementX && maille.degagementX.hauteurDegagement > Z || maille.isDegagementY && maille.degagementY.hauteurDegagement > Z)
                        {
                            addNiveauPoutre(maille, Z);
                        }
                        else if ((maille.isDegagementX && maille.degagementX.idTypeDegagement == 0 && maille.degagementX.hauteurDegagement + 2 > Z) || (maille.isDegagementY && maille.degagementY.idTypeDegagement == 0 && maille.degagementY.hauteurDegagement + 2 > Z))
                        {
                            addNiveauDegagementMoiseDiago(maille, Z);
                        }
                        else if (maille.isEscalier)
                        {
                            // An empty typEscalier skips the stair bay completely, so no level is
                            // added for that pass.
                            if (typEscalier != "")
                            {
                                // The top level (j == nbNiveau) takes the Fin variant of each
                                // stair type.
                                if (j == nbNiveau)
                                {
                                    // Any bay type other than the 10-step steel and 4-step MI
                                    // constants falls through to the aluminium methods.
                                    if (maille.typEscalier == escalier10pAcier)
                                    {
                                        addNiveauEscalier10pAcierFin(maille, Z, j, nbNiveau);
                                    }
                                    else if (maille.typEscalier == escalier4pAcierMI)
                                    {
                                        addNiveauEscalier4pAcierMIFin(maille, Z, j, nbNiveau);
                                    }
                                    else
                                    {
                                        addNiveauEscalierFin(maille, Z, j, nbNiveau);
                                    }
                                }
                                else
                                {
                                    if (maille.typEscalier == escalier10pAcier)
                                    {
                                        addNiveauEscalier10pAcier(maille, Z, j, nbNiveau);
                                    }
                                    else if (maille.typEscalier == escalier4pAcierMI)
                                    {
                                        addNiveauEscalier4pAcierMI(maille, Z, j, nbNiveau);

                                    }
                                    else
                                    {
                                        addNiveauEscalier(maille, Z, j, nbNiveau);
                                    }
                                }
                            }
                        }
                        else if (maille.isMailleCoteEsc)
                        {
                            // The stair side and entry bays also take a Fin variant at the top,
                            // where level parity decides between their 1 m deck and a void.
                            if (j == nbNiveau)
                            {
                                addNiveauMaille10pCoteFin(maille, Z, j, nbNiveau);
                            }
                            else
                            {
                                addNiveauMaille10pCote(maille, Z, j, nbNiveau);
                            }
                        }
                        else if (maille.isMailleEntreeEsc)
                        {
                            if (j == nbNiveau)
                            {
                                addNiveauMaille10pEntreeFin(maille, Z, j, nbNiveau);
                            }
                            else
                            {
                                addNiveauMaille10Entree(maille, Z, j, nbNiveau);
                            }
                        }
                        else
                        {
                            if (j == nbNiveau)
                            {
                                // The top of an ordinary bay is the cover level from addNiveauFin.
                                // Lower levels go through addNiveauAccesStructure.
                                addNiveauFin(maille, Z, j, nbNiveau);
                            }
                            else
                            {
                                addNiveauAccesStructure(maille, Z, j, nbNiveau);
                            }
                        }
                        // The loop ends with Z on the lowest full level. The lines after it add
                        // the base level that fills the gap down to hauteurPlancherBas.
                        j--;
                    }
                    // This is the height of the base level, from hauteurPlancherBas up to the
                    // lowest full level, rounded to 0.1 m.
                    float Hauteur = (float)Math.Round((double)(Z - configurationPoteau.hauteurPlancherBas), 1);
                    // Example: with five full levels the loop leaves Z at 2.28085. With
                    // hauteurPlancherBas 0.3, Hauteur is 1.98085 rounded to 2.0, and the base
                    // level starts at 0.3.
                    Z = configurationPoteau.hauteurPlancherBas;
                    // The base level is chosen by the same kind of test as the levels above, but
                    // the stabiliser and type-0 clearance cases are left out. Those bays get a
                    // normal base level.
                    if (maille.isMur)
                    {
                        // Wall and void base levels start at 0 and take Hauteur + Z, the whole
                        // span from the ground up to the lowest full level. With the figures above
                        // that is 2.3.
                        addNiveauMur(maille, 0, Hauteur + Z);
                    }
                    else if (maille.isVide)
                    {
                        addNiveauVide(maille, 0, Hauteur + Z);
                    }
                    else if (maille.isDegagementX && maille.degagementX.hauteurDegagement > Z || maille.isDegagementY && maille.degagementY.hauteurDegagement > Z)
                    {
                        // The base level is below a clearance. addNiveauPoutre gets Z but not
                        // Hauteur, and its void fallback is 2 m high.
                        addNiveauPoutre(maille, Z);
                    }
                    else if (maille.isEscalier)
                    {
                        if (maille.typEscalier == escalier10pAcier)
                        {
                            // A single-level 10-step steel stair uses its own base level.
                            // majPoteau gives that level index 0.
                            if (maille.nbNiveaux == 1)
                            {
                                addNiveauEscalier10pAcierUnSeulNiv(maille, Z, Hauteur);
                            }
                            else
                            {
                                addNiveauEscalier10pAcierDepart(maille, Z, Hauteur);
                            }
                        }
                        else if (maille.typEscalier == escalier4pAcierMI)
                        {
                            // The MI base passes the flipped direction to its flight, like the
                            // 10-step steel base does.
                            addNiveauEscalier4pAcierMIDepart(maille, Z, Hauteur);
                        }
                        else
                        {
                            addNiveauEscalierDepart(maille, Z, Hauteur);
                        }
                    }
                    else
                    {
                        // After the loop j is 0, so addNiveauDepart numbers the base deck with
                        // indexNiv + 1, which is 1.
                        addNiveauDepart(maille, Z, Hauteur, j);
                    }
                }
            }
            // Guardrails and diagonals are only set in a second pass, after every bay has its
            // levels. The neighbour lookups these steps make need the adjacent bays to be built
            // already.
            foreach (StructureRow row in structure.rows)
            {
                foreach (MailleVolume maille in row.mailles)
                {
                    // The flag is read from isGCInt but passed as gcExt.
                    bool gcExt = maille.myFile.myStructure.isGCInt;
                    // position is passed by ref to each majGC call, so the levels of one bay share
                    // a running counter. The counter restarts at 0 for the next bay.
                    int position = 0;
                    // unNiv starts as the first level, so the first majGC call gets that level as
                    // both the current one and the previous one.
                    INiveau unNiv = maille.niveaux.First();
                    // Levels are visited in list order, base first, with unNiv one step behind.
                    foreach (INiveau niveauCrabe in maille.niveaux)
                    {
                        // Only these four classes take the bay's bracing flags. The cast to
                        // IMultidirectionnel relies on each of them implementing it.
                        if (niveauCrabe is NiveauCrab || niveauCrabe is NiveauDepartCrab || niveauCrabe is NiveauBelrirel || niveauCrabe is NiveauBelrirelDepart)
                        {
                            // The third argument is true only for the crab base level, and majDiag
                            // does not read it.
                            majDiag(maille, (IMultidirectionnel)niveauCrabe, niveauCrabe is NiveauDepartCrab);
                        }
                        niveauCrabe.majGC(mesPlans, ref position, gcExt, unNiv);
                        unNiv = niveauCrabe;
                    }
                    // Last() is the top level, because each level was inserted at index 0 on the
                    // way down. Every bay has at least its base level, so Last() and First()
                    // always find an element.
                    if (maille.isEscalier && maille.niveaux.Last() is NiveauEscalier10pAcier)
                    {
                        addGCMoiseFin(maille);

                    }
                    // First() is the base level. NiveauDepartEscAlu is the base that
                    // addNiveauEscalierDepart builds for aluminium stairs.
                    if(maille.isEscalier && maille.niveaux.First() is NiveauDepartEscAlu)
                    {
                        addPlancherPremierNiveauEsc4pAlu(maille);
                    }
                }
            }
            // An index at or past the row count means the far face. The last row is then braced
            // with addDiagoInt instead of addDiagoExt.
            foreach (int indexContreventement in contreventementLong.indexContrevDEnsemble)
            {
                if (indexContreventement < structure.rows.Count)
                {
                    // Each face index braces the matching row on its exterior side, stepping
                    // through that row's bays in order.
                    ajoutContreventement(structure.rows[indexContreventement].mailles.ToArray(), contreventementLong, addDiagoExt);
                }
                else
                {
                    ajoutContreventement(structure.rows[structure.rows.Count - 1].mailles.ToArray(), contreventementLong, addDiagoInt);
                }
            }
            // A column index at or past the bay count of row 0 means the right face. The last
            // column of each row is braced with addDiagoD.
            foreach (int indexContreventement in contreventementLarg.indexContrevDEnsemble)
            {
                int nbBlocksVertical = structure.rows.Count;
                // This assumes every row has at least as many bays as row 0, because the column is
                // built by index through all rows.
                if (indexContreventement < structure.rows[0].mailles.Count)
                {
                    MailleVolume[] myColonneStructure = new MailleVolume[nbBlocksVertical];
                    for (int i = 0; i < nbBlocksVertical; i++)
                    {
                        myColonneStructure[i] = structure.rows[i].mailles[indexContreventement];
                    }
                    // The column is gathered as one bay per row at the same index, then braced on
                    // its left side.
                    ajoutContreventement(myColonneStructure, contreventementLarg, addDiagoG);
                }
                else
                {
                    MailleVolume[] myColonneStructure = new MailleVolume[nbBlocksVertical];
                    for (int i = 0; i < nbBlocksVertical; i++)
                    {
                        myColonneStructure[i] = structure.rows[i].mailles[structure.rows[0].mailles.Count - 1];
                    }
                    ajoutContreventement(myColonneStructure, contreventementLarg, addDiagoD);
                }
            }
            // Post positions are set last, after all levels and bracing are in place.
            majPoteau();
        }

        /// <summary>
        /// This numbers each bay's levels from nbNiveau down to 1 in list order, which is top
        /// first. A 10-step steel base level in a single-level tower gets 0 and does not use up a
        /// number.
        /// </summary>
        public void majPoteau()
        {
            foreach (StructureRow row in structure.rows)
            {
                foreach (MailleVolume maille in row.mailles)
                {
                    int nbNiveau = getNbNiveau();
                    // The post offsets are set from the guardrail flag before the levels are
                    // numbered.
                    maille.majDecalagePoteau(structure.isGCInt, nbNiveau);
                    // The base level, first in the list, takes getNbNiveau() and each later entry
                    // takes one less. Example: five full levels plus a base make six entries,
                    // numbered 5, 4, 3, 2, 1 and 0 from the base up.
                    foreach (var niv in maille.niveaux)
                    {
                        // The count is computed again on each pass. Here it only serves the
                        // single-level test.
                        if (niv is NiveauEscalier10pAcierDepart && getNbNiveau() == 1)
                        {
                            niv.majPoteau(0);
                        }
                        else
                        {
                            niv.majPoteau(nbNiveau);
                            nbNiveau--;
                        }

                    }
                }
            }

        }

        /// <summary>
        /// This adds the base-level floor beside a 4-step aluminium stair. A 1.5 m bay looks
        /// through getAfterNiveau/getAfterMaille, and any other length looks through
        /// getNextNiveau/getNextMaille. The floor is added only when that neighbour is a
        /// NiveauDepartCrab with no floor yet.
        /// </summary>
        public void addPlancherPremierNiveauEsc4pAlu(MailleVolume maille)
        {
            // longueur is a float compared with the double 1.5, and a 1.5f value matches it
            // exactly.
            if(maille.longueur == 1.5)
            {
                INiveau niveauAftAftNiv = maille.getAfterNiveau(maille.niveaux.First());
                // The neighbour's base level must be a crab base with no deck yet. It then
                // receives the neighbour bay's BlocPlancher, which initBlocsMaille set, as the
                // deck beside the stair.
                if (niveauAftAftNiv != null && niveauAftAftNiv is NiveauDepartCrab && !niveauAftAftNiv.isPlancher)
                {
                    (((NiveauDepartCrab)maille.getAfterNiveau(maille.niveaux.First()))).addPlancherDepartEscalier4pAlu(maille.myFile.getAfterMaille(maille).BlocPlancher, maille.isPorteeX);                       
                }
            }
            else
            {
                INiveau niveauAftNiv = maille.getNextNiveau(maille.niveaux.First());
                if (niveauAftNiv != null && niveauAftNiv is NiveauDepartCrab && !niveauAftNiv.isPlancher)
                {
                    (((NiveauDepartCrab)maille.getNextNiveau(maille.niveaux.First()))).addPlancherDepartEscalier4pAlu(maille.myFile.getNextMaille(maille).BlocPlancher, maille.isPorteeX);                       
                }
            }    
        }


        /// <summary>
        /// This copies the bracing flags set on the bay onto one multidirectional level. The depart
        /// flag is not used here.
        /// </summary>
        protected void majDiag(MailleVolume maille, IMultidirectionnel niv, bool depart)
        {
            // G and D share isInverseDiagoGD, while Int and Ext share isInverseDiagoIntExt, so
            // both diagonals on one axis always lean the same way.
            if (maille.isDiagoG)
            {
                niv.addDiagoG(maille.isInverseDiagoGD);
            }
            if (maille.isDiagoD)
            {
                niv.addDiagoD(maille.isInverseDiagoGD);
            }
            if (maille.isDiagoInt)
            {
                niv.addDiagoInt(maille.isInverseDiagoIntExt);
            }
            if (maille.isDiagoExt)
            {
                niv.addDiagoExt(maille.isInverseDiagoIntExt);
            }
        }

        /// <summary>
        /// An access bay longer than 1.5 m along its span gets a NiveauCrabH level, which carries
        /// its own access deck. Other bays, and all bays when isPlancherTousNiv is set, get the
        /// normal level.
        /// </summary>
        protected virtual void addNiveauAccesStructure(MailleVolume maille, float tempZ, int indexNiv, int nbNiv)
        {
            if (!isPlancherTousNiv && maille.isAcces)
            {
                float longueurAcces;
                // Example: an access bay spanning X with a 2.5 m length gives 2.5, which is above
                // 1.5, so it takes NiveauCrabH. An access length of exactly 1.5 takes the ordinary
                // level.
                if (maille.isPorteeX)
                {
                    longueurAcces = maille.longueur;
                }
                else
                {
                    longueurAcces = maille.myFile.largeur;
                }

                if (longueurAcces > 1.5f)
                {
                    addNiveauCrabH(maille, tempZ, indexNiv, nbNiv);
                }
                else
                {
                    addNiveauMulti(maille, tempZ, indexNiv, nbNiv);
                }
            }
            else
            {
                addNiveauMulti(maille, tempZ, indexNiv, nbNiv);
            }
        }

        /// <summary>
        /// The dAddDiago methods brace one bay at the levels where (position + decalage) is a
        /// multiple of pas_diago. position counts levels in list order, top first.
        /// </summary>
        private void addDiagoInt(MailleVolume m, Contreventement contreventement, int decalage, bool isInverse)
        {
            // position 0 is the first entry in niveaux, which is the base level. Example:
            // pas_diago 2 with decalage 0 braces positions 0, 2 and 4, and decalage -1 braces 1, 3
            // and 5. C# % keeps the sign, so a negative sum matches only at exact multiples, such
            // as -2 % 2 == 0.
            int position = 0;
            // A wall or void bay cannot take bracing. The diagonal moves onto the face it shares
            // with the neighbouring bay, and is set on that bay's opposite side.
            if (m.isMur || m.isVide)
            {
                MailleVolume precedent = m.myFile.getBeforeMaille(m);
                if (precedent != null && !precedent.isMur && !precedent.isVide)
                {
                    foreach (var niv in precedent.niveaux)
                    {
                        // Levels that cannot take a diagonal still advance position, so the
                        // pattern follows level height rather than the number of levels braced.
                        if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                        {
                            ((IMultidirectionnel)niv).addDiagoExt(isInverse);
                        }
                        position++;
                    }
                }
            }
            else
            {
                foreach (var niv in m.niveaux)
                {
                    if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                    {
                        ((IMultidirectionnel)niv).addDiagoInt(isInverse);
                    }
                    position++;
                }
            }
        }

        /// <summary>
        /// Works like addDiagoInt in the other direction: a wall or void hands the diagonal to the
        /// following bay from getAfterMaille, which takes it on its Int side.
        /// </summary>
        private void addDiagoExt(MailleVolume m, Contreventement contreventement, int decalage, bool isInverse)
        {
            int position = 0;
            if (m.isMur || m.isVide)
            {

                MailleVolume suivant = m.myFile.getAfterMaille(m);
                if (suivant != null && !suivant.isMur && !suivant.isVide)
                {
                    foreach (var niv in suivant.niveaux)
                    {
                        if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                        {
                            ((IMultidirectionnel)niv).addDiagoInt(isInverse);
                        }
                        position++;
                    }
                }
            }
            else
            {
                foreach (var niv in m.niveaux)
                {
                    if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                    {
                        ((IMultidirectionnel)niv).addDiagoExt(isInverse);
                    }
                    position++;
                }
            }
        }

        /// <summary>
        /// For a wall or void, the diagonal goes to the bay from getPrevMaille, on its D side.
        /// </summary>
        private void addDiagoG(MailleVolume m, Contreventement contreventement, int decalage, bool isInverse)
        {
            int position = 0;
            if (m.isMur || m.isVide)
            {

                MailleVolume suivant = m.myFile.getPrevMaille(m);
                if (suivant != null && !suivant.isMur && !suivant.isVide)
                {
                    foreach (var niv in suivant.niveaux)
                    {
                        if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                        {
                            ((IMultidirectionnel)niv).addDiagoD(isInverse);
                        }
                        position++;
                    }
                }
            }
            else
            {
                foreach (var niv in m.niveaux)
                {
                    if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                    {
                        ((IMultidirectionnel)niv).addDiagoG(isInverse);
                    }
                    position++;
                }
            }
        }

        /// <summary>
        /// For a wall or void, the diagonal goes to the bay from getNextMaille, on its G side.
        /// </summary>
        private void addDiagoD(MailleVolume m, Contreventement contreventement, int decalage, bool isInverse)
        {
            int position = 0;
            if (m.isMur || m.isVide)
            {
                MailleVolume suivant = m.myFile.getNextMaille(m);
                if (suivant != null && !suivant.isMur && !suivant.isVide)
                {
                    foreach (var niv in suivant.niveaux)
                    {
                        if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                        {
                            ((IMultidirectionnel)niv).addDiagoG(isInverse);
                        }
                        position++;
                    }
                }
            }
            else
            {
                foreach (var niv in m.niveaux)
                {
                    if (niv is IMultidirectionnel && (position + decalage) % contreventement.pas_diago == 0)
                    {
                        ((IMultidirectionnel)niv).addDiagoD(isInverse);
                    }
                    position++;
                }
            }
        }

        /// <summary>
        /// This walks a line of bays and shifts the bracing level by one bay at a time, so the
        /// diagonals step up or down the face. Every pas_montee bays the direction flips and the
        /// offset holds for that bay. Example: with pas_montee 3, decalage goes 0, -1, -1(flip), 0,
        /// 1, 1(flip), 0.
        /// </summary>
        private void ajoutContreventement(MailleVolume[] listMaille, Contreventement contreventement, dAddDiago addDiago)
        {
            // Example with pas_montee 3 over seven bays: the offsets passed are 0, -1, -2, -2, -1,
            // 0, 0. The direction flips after the third and sixth bays, and the bay after each
            // flip reuses the previous offset.
            int counter = 0;
            bool diagoSensNormal = false;
            int decalage = 0;
            foreach (MailleVolume maille in listMaille)
            {
                // diagoSensNormal is also the isInverse flag, so the diagonal's lean reverses each
                // time the stepping direction does.
                addDiago(maille, contreventement, decalage, diagoSensNormal);
                counter += 1;
                // A pas_montee of zero throws DivideByZeroException here. A pas_diago of zero does
                // the same in the dAddDiago methods.
                if (counter % contreventement.pas_montee == 0)
                {
                    diagoSensNormal = !diagoSensNormal;
                }
                else if (diagoSensNormal)
                {
                    decalage++;
                }
                else
                {
                    decalage--;
                }
            }
        }

        /// <summary>
        /// Virtual, so subclasses can build another level type. This class builds a NiveauCrab.
        /// </summary>
        protected virtual void addNiveauMulti(MailleVolume maille, float tempZ, int indexNiv, int nbNiv)
        {
            addNiveauCrab(maille, tempZ, indexNiv, nbNiv);
        }

        /// <summary>
        /// This builds one full 2 m level and inserts it at the top of the bay's list.
        /// </summary>
        protected void addNiveauCrab(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            // Inserted at index 0 before Z1 is set. Because the caller walks downward, each new
            // level ends up below the levels already in the list.
            NiveauCrab niveau = new NiveauCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            if (maille.isPlancher)
            {
                if (isPlancherTousNiv || maille.isAcces)
                {
                    // An access bay gets a trapdoor deck only from Z 1.78 upward. Below that it
                    // gets a plain deck.
                    bool isTrappe = maille.isAcces;
                    // Example: HauteurPlancher 9.3 with hauteurPlancherBas 0.3 puts the lowest
                    // full level at Z 1.28085, which is below 1.78, so an access bay there gets a
                    // plain deck instead of a trapdoor.
                    if (maille.isAcces && Z < 1.78f)
                    {
                        isTrappe = false;
                    }
                    niveau.addPlancher(isTrappe, maille.isPorteeX);
                }
            }
            // Horizontal diagonals go on every even level index except the topmost, and only when
            // floors are not on every level.
            if (!isPlancherTousNiv && indexNiv % 2 == 0 && indexNiv != nbNiv)
            {
                // Example: with nbNiv 5, levels 4 and 2 get a horizontal diagonal, levels 3 and 1
                // do not, and level 5 is built by addNiveauFin.
                niveau.addDiagoHorizontal();
            }
            // For a type-0 clearance, the bracing goes on the side facing away from the opening. A
            // second diagonal is added on the opposite side when that neighbour is missing, a wall
            // or a void.
            if (maille.isDegagementX && maille.degagementX.idTypeDegagement == 0 && maille.degagementX.hauteurDegagement > Z - 2)
            {
                // getNextMaille must return a bay here. A clearance bay at the end of its row
                // would throw NullReferenceException.
                bool sensMoiseDiago = maille.myFile.getNextMaille(maille).isDegagementX;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoInt(sensMoiseDiago);
                    MailleVolume mAfter = maille.myFile.getAfterMaille(maille);
                    if (mAfter == null || mAfter.isMur || mAfter.isVide)
                    {
                        niveau.addDiagoExt(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoExt(sensMoiseDiago);
                    MailleVolume mBefore = maille.myFile.getBeforeMaille(maille);
                    if (mBefore == null || mBefore.isMur || mBefore.isVide)
                    {
                        niveau.addDiagoInt(sensMoiseDiago);
                    }
                }
            }
            else if (maille.isDegagementY && maille.degagementY.idTypeDegagement == 0 && maille.degagementY.hauteurDegagement > Z - 2)
            {
                bool sensMoiseDiago = maille.myFile.getBeforeMaille(maille).isDegagementY;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoD(sensMoiseDiago);
                    MailleVolume mPrecedent = maille.myFile.getPrevMaille(maille);
                    if (mPrecedent == null || mPrecedent.isMur || mPrecedent.isVide)
                    {
                        niveau.addDiagoG(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoG(sensMoiseDiago);
                    MailleVolume mDPrecedent = maille.myFile.getNextMaille(maille);
                    if (mDPrecedent == null || mDPrecedent.isMur || mDPrecedent.isVide)
                    {
                        niveau.addDiagoD(sensMoiseDiago);
                    }
                }
            }
        }

        /// <summary>
        /// This matches addNiveauCrab, with two differences: the trapdoor cutoff is at Z 1.68, and
        /// access bays get no horizontal diagonal.
        /// </summary>
        protected void addNiveauBelrirel(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            // Builds a NiveauBelrirel level with the same deck and clearance bracing steps as
            // addNiveauCrab.
            NiveauBelrirel niveau = new NiveauBelrirel();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            if (maille.isPlancher)
            {
                if (isPlancherTousNiv || maille.isAcces)
                {
                    bool isTrappe = maille.isAcces;
                    if (maille.isAcces && Z < 1.68f)
                    {
                        isTrappe = false;
                    }
                    niveau.addPlancher(isTrappe, maille.isPorteeX);
                }
            }
            if (!isPlancherTousNiv && !maille.isAcces && indexNiv % 2 == 0 && indexNiv != nbNiv)
            {
                niveau.addDiagoHorizontal();
            }
            if (maille.isDegagementX && maille.degagementX.idTypeDegagement == 0 && maille.degagementX.hauteurDegagement > Z - 2)
            {
                bool sensMoiseDiago = maille.myFile.getNextMaille(maille).isDegagementX;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoInt(sensMoiseDiago);
                    MailleVolume mAfter = maille.myFile.getAfterMaille(maille);
                    if (mAfter == null || mAfter.isMur || mAfter.isVide)
                    {
                        niveau.addDiagoExt(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoExt(sensMoiseDiago);
                    MailleVolume mBefore = maille.myFile.getBeforeMaille(maille);
                    if (mBefore == null || mBefore.isMur || mBefore.isVide)
                    {
                        niveau.addDiagoInt(sensMoiseDiago);
                    }
                }
            }
            else if (maille.isDegagementY && maille.degagementY.idTypeDegagement == 0 && maille.degagementY.hauteurDegagement > Z - 2)
            {
                bool sensMoiseDiago = maille.myFile.getBeforeMaille(maille).isDegagementY;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoD(sensMoiseDiago);
                    MailleVolume mPrecedent = maille.myFile.getPrevMaille(maille);
                    if (mPrecedent == null || mPrecedent.isMur || mPrecedent.isVide)
                    {
                        niveau.addDiagoG(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoG(sensMoiseDiago);
                    MailleVolume mDPrecedent = maille.myFile.getNextMaille(maille);
                    if (mDPrecedent == null || mDPrecedent.isMur || mDPrecedent.isVide)
                    {
                        niveau.addDiagoD(sensMoiseDiago);
                    }
                }
            }
        }

        /// <summary>
        /// The aluminium stair's top level is 1 m high and takes no deck or diagonal here.
        /// </summary>
        protected void addNiveauEscalierFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauEscalierAluHaut niveau = new NiveauEscalierAluHaut();
            niveau.isVolumeStruct = true;
            niveau.hauteur = 1f;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
        }

        protected void addNiveauEscalier10pAcierFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauEscalier10pAcierHaut niveau = new NiveauEscalier10pAcierHaut();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = 1f;
            bool isVolParallelCoteMass = maille.isPorteeX;
            // The 10-step flight flips direction every other level, so the landing sides alternate
            // up the tower.
            if (indexNiv % 2 == 0)
            {
                isVolParallelCoteMass = !isVolParallelCoteMass;
            }
            // Example: with nbNiv 5 the top index is odd and keeps isPorteeX. With nbNiv 6 it is
            // even and flips.
            niveau.addMoiseNiveauFin(mesPlans, maille.isPorteeX, isVolParallelCoteMass);
        }

        protected void addNiveauEscalier10pAcier(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauEscalier10pAcier niveau = new NiveauEscalier10pAcier();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            bool isVolParallelCoteMass = maille.isPorteeX;
            // Example: with nbNiv 5, levels 4 and 2 flip, while levels 3 and 1 keep isPorteeX.
            if (indexNiv % 2 == 0 && indexNiv != nbNiv)
            {
                isVolParallelCoteMass = !isVolParallelCoteMass;
            }
            niveau.addVoleemarche(isVolParallelCoteMass);
            // Only the level just under the top, at index nbNiv - 1, is marked as the last
            // diagonal.
            niveau.setDerniereDiag(indexNiv == (nbNiv - 1));
        }

        private void addNiveauEscalier10pAcierDepart(MailleVolume maille, float Z, float hauteur)
        {
            NiveauEscalier10pAcierDepart niveau = new NiveauEscalier10pAcierDepart();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
            // The base counts as index 0, which is even, so it takes the flipped direction and
            // continues the alternation below level 1.
            niveau.addVoleemarche(!maille.isPorteeX);
        }

        private void addNiveauEscalier10pAcierUnSeulNiv(MailleVolume maille, float Z, float hauteur)
        {
            NiveauEscalier10pAcierUnSeulNiv niveau = new NiveauEscalier10pAcierUnSeulNiv();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
            niveau.addVoleemarche(!maille.isPorteeX);
        }

        protected void addNiveauMaille10pCote(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauCrab niveau = new NiveauCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            // The bay beside a 10-step stair takes a deck only on odd level indexes, which sit on
            // opposite levels to the entry bay's even ones. This matches the flight alternating
            // direction.
            if (indexNiv % 2 == 1)
            {
                // The side bay's lower decks are plain and never trapdoors.
                niveau.addPlancher(false, maille.isPorteeX);
                if (!isPlancherTousNiv)
                {
                    // The stair flight sits in the next bay in the row, so a stair there asks for
                    // a step-side ledger and guardrail.
                    bool isMarcheEsc = maille.myFile.getNextMaille(maille) != null && maille.myFile.getNextMaille(maille).isEscalier;
                    niveau.addMoiseGCMailleCoteEsc10p(mesPlans, isMarcheEsc);
                }
            }
        }

        protected void addNiveauMaille10pCoteFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauCrab niveau;
            // At the top, the side bay takes a 1 m deck level on odd indexes and is empty
            // otherwise, keeping the same alternation.
            if (indexNiv % 2 == 1)
            {
                niveau = new NiveauCrab();
                niveau.isVolumeStruct = true;
                niveau.hauteur = 1f;
                maille.niveaux.Insert(0, niveau);
                niveau.Z1 = Z;
                // At the top, the trapdoor flag comes from isAcces, unlike the plain decks on the
                // lower side-bay levels.
                niveau.addPlancher(maille.isAcces, maille.isPorteeX);
            }
            else
            {
                NiveauVide niveauVide = new NiveauVide();
                maille.niveaux.Insert(0, niveauVide);
                niveauVide.Z1 = Z;
                niveauVide.hauteur = 1f;
            }
        }

        protected void addNiveauMaille10Entree(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauCrab niveau = new NiveauCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            // The entry bay is decked on even indexes and the stair-side bay on odd ones, so each
            // level has one landing.
            if (indexNiv % 2 == 0)
            {
                niveau.addPlancher(false, maille.isPorteeX);
                if (!isPlancherTousNiv)
                {
                    // The stair sits before the entry bay in the row, so the step-side check looks
                    // back with getPrevMaille. A null result gives false.
                    bool isMarcheEsc = maille.myFile.getPrevMaille(maille) != null && maille.myFile.getPrevMaille(maille).isEscalier;
                    niveau.addMoiseGCMailleEntreeEsc10p(mesPlans, isMarcheEsc);
                }
            }
        }

        protected void addNiveauMaille10pEntreeFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauCrab niveau;
            if (indexNiv % 2 == 0)
            {
                niveau = new NiveauCrab();
                niveau.isVolumeStruct = true;
                niveau.hauteur = 1f;
                maille.niveaux.Insert(0, niveau);
                niveau.Z1 = Z;
                niveau.addPlancher(maille.isAcces, maille.isPorteeX);
            }
            else
            {
                NiveauVide niveauVide = new NiveauVide();
                niveauVide.isVolumeStruct = true;
                niveauVide.Z1 = Z;
                maille.niveaux.Insert(0, niveauVide);
                niveauVide.hauteur = 1f;
            }
        }

        private void addNiveauEscalierDepart(MailleVolume maille, float Z, float hauteur)
        {
            // The base of an aluminium stair. The later First() checks look for exactly this class
            // before adding the neighbour's base deck.
            NiveauDepartEscAlu niveau = new NiveauDepartEscAlu();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
        }

        protected void addNiveauEscalier(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {

            NiveauEscalierAlu niveau = new NiveauEscalierAlu();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
        }

        protected void addNiveauEscalier4pAcierMI(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            // The four limon guardrail blocks come from initBlocsMaille, which monterStructure
            // runs before it builds the bay's levels.
            NiveauEscalier4pAcierMI niveau = new NiveauEscalier4pAcierMI(maille.blocGCLimonCoteBas, maille.blocGCLimonCoteHaut, maille.blocGCLimonFaceBas, maille.blocGCLimonFaceHaut);
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.isSortieEscaluAvant = this.isSortieEscaluAvant;
            niveau.isSortieEscaluCote = this.isSortieEscaluCote;
            bool isVolParallelCoteMass = maille.isPorteeX;
            if (indexNiv % 2 == 0 && indexNiv != nbNiv)
            {
                isVolParallelCoteMass = !isVolParallelCoteMass;
            }
            niveau.addVoleemarche(isVolParallelCoteMass);
        }

        protected void addNiveauEscalier4pAcierMIDepart(MailleVolume maille, float Z, float hauteur)
        {
            NiveauDepartEscalier4pAcierMI niveau = new NiveauDepartEscalier4pAcierMI();

            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
            // The MI base level takes the flipped direction, because index 0 is even.
            niveau.addVoleemarche(!maille.isPorteeX);
        }

        protected void addNiveauEscalier4pAcierMIFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauEscalier4pAcierMIHaut niveau = new NiveauEscalier4pAcierMIHaut(maille.blocGCLimonCoteBas, maille.blocGCLimonCoteHaut, maille.blocGCLimonFaceBas, maille.blocGCLimonFaceHaut);
            niveau.isVolumeStruct = true;
            niveau.isSortieEscaluAvant = this.isSortieEscaluAvant;
            niveau.isSortieEscaluCote = this.isSortieEscaluCote;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
        }

        /// <summary>
        /// Runs the stair-top ledger step from the second pass of monterStructure over every bay,
        /// for callers that need it on its own.
        /// </summary>
        public void addGCMoiseNivFinEscalier10p()
        {
            foreach (var row in this.structure.rows)
            {
                foreach (var maille in row.mailles)
                {
                    if (maille.isEscalier && maille.niveaux.Last() is NiveauEscalier10pAcier)
                    {
                        addGCMoiseFin(maille);

                    }
                }
            }
        }

        /// <summary>
        /// Runs the same check as the one-bay overload over every bay, and adds a deck only where
        /// the neighbour's base level has none.
        /// </summary>
        public void addPlancherPremierNiveauEsc4pAlu()
        {
            foreach (var row in this.structure.rows)
            {
                foreach (var maille in row.mailles)
                {
                    if (maille.isEscalier && maille.niveaux.First() is NiveauDepartEscAlu)
                    {
                        if (maille.longueur == 1.5)
                        {
                            INiveau niveauAftAftNiv = maille.getAfterNiveau(maille.niveaux.First());
                            if (niveauAftAftNiv != null && niveauAftAftNiv is NiveauDepartCrab && !niveauAftAftNiv.isPlancher)
                            {
                                (((NiveauDepartCrab)maille.getAfterNiveau(maille.niveaux.First()))).addPlancherDepartEscalier4pAlu(maille.myFile.getAfterMaille(maille).BlocPlancher, maille.isPorteeX);                       
                            }
                        }
                        else
                        {
                            INiveau niveauAftNiv = maille.getNextNiveau(maille.niveaux.First());
                            if (niveauAftNiv != null && niveauAftNiv is NiveauDepartCrab && !niveauAftNiv.isPlancher)
                            {
                                (((NiveauDepartCrab)maille.getNextNiveau(maille.niveaux.First()))).addPlancherDepartEscalier4pAlu(maille.myFile.getNextMaille(maille).BlocPlancher, maille.isPorteeX);                       
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// At the top of a 10-step stair, ledgers go at +0.5 m and +1 m above the last level on
        /// each side that has a decked neighbour. The bay's longer side decides whether the X or
        /// the Y ledger block is used.
        /// </summary>
        public void addGCMoiseFin(MailleVolume myMaille)
        {
            // A bay longer along X takes X ledgers on its Y1 and Y2 sides. Otherwise Y ledgers,
            // rotated 270, go at its X1 and X2 ends. Each side is added only when the neighbouring
            // level on that side is decked.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // The last element in niveaux is the bottom level, because levels are inserted at
                // index 0 from the top downward. The ledger height is taken from that level's Z1.
                if (myMaille.getAfterNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]) != null && myMaille.getAfterNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]).isPlancher)
                {
                    // niveaux.Last() is the top level, because levels are inserted at index 0
                    // while walking down. With the default floor, a top Z1 of 10.28085 puts the
                    // ledgers at 10.78085 and 11.28085.
                    mesPlans.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, myMaille.niveaux.Last().Z1 + 0.5f);
                    mesPlans.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, myMaille.niveaux.Last().Z1 + 1);
                }
                if (myMaille.getBeforeNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]) != null && myMaille.getBeforeNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]).isPlancher)
                {
                    mesPlans.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 0.5f);
                    mesPlans.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 1);
                }
            }
            else
            {
                // Both Y ledgers use the row's Y2 with the 270 rotation.
                if (myMaille.getPrevNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]) != null && myMaille.getPrevNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]).isPlancher)
                {
                    mesPlans.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 0.5f, 270);
                    mesPlans.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 1, 270);
                }
                if (myMaille.getNextNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]) != null && myMaille.getNextNiveau(myMaille.niveaux[myMaille.niveaux.Count - 1]).isPlancher)
                {
                    mesPlans.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 0.5f, 270);
                    mesPlans.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y2, myMaille.niveaux.Last().Z1 + 1, 270);
                }
            }
        }

        private void addNiveauDegagementMoiseDiago(MailleVolume maille, float Z)
        {
            NiveauDegagementMoiseDiagCrab niveau = new NiveauDegagementMoiseDiagCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            // From monterStructure, this method is reached only when Z is within 2 m above a
            // type-0 clearance, so one of the two tests below holds.
            if (maille.isDegagementX && maille.degagementX.idTypeDegagement == 0 && maille.degagementX.hauteurDegagement > Z - 2)
            {
                // sensMoiseDiago is true when the clearance continues into the next bay. The
                // diagonal then goes on the Int side, and otherwise on the Ext side.
                bool sensMoiseDiago = maille.myFile.getNextMaille(maille).isDegagementX;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoInt(sensMoiseDiago);
                    MailleVolume mAfter = maille.myFile.getAfterMaille(maille);
                    if (mAfter == null || mAfter.isMur || mAfter.isVide)
                    {
                        niveau.addDiagoExt(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoExt(sensMoiseDiago);
                    MailleVolume mBefore = maille.myFile.getBeforeMaille(maille);
                    if (mBefore == null || mBefore.isMur || mBefore.isVide)
                    {
                        niveau.addDiagoInt(sensMoiseDiago);
                    }
                }
            }
            else if (maille.isDegagementY && maille.degagementY.idTypeDegagement == 0 && maille.degagementY.hauteurDegagement > Z - 2)
            {
                // For Y the test looks at the bay before. True puts the diagonal on the D side and
                // false on the G side.
                bool sensMoiseDiago = maille.myFile.getBeforeMaille(maille).isDegagementY;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoD(sensMoiseDiago);
                    MailleVolume mPrecedent = maille.myFile.getPrevMaille(maille);
                    if (mPrecedent == null || mPrecedent.isMur || mPrecedent.isVide)
                    {
                        niveau.addDiagoG(sensMoiseDiago);
                    }
                }
                else
                {
                    niveau.addDiagoG(sensMoiseDiago);
                    MailleVolume mDPrecedent = maille.myFile.getNextMaille(maille);
                    if (mDPrecedent == null || mDPrecedent.isMur || mDPrecedent.isVide)
                    {
                        niveau.addDiagoD(sensMoiseDiago);
                    }
                }
            }
        }

        /// <summary>
        /// When a bay has clearances on both axes, only the higher one can give a beam. The beam is
        /// used only where that clearance is within 2 m above Z and its type is above 0.
        /// </summary>
        private void addNiveauPoutre(MailleVolume maille, float Z)
        {
            // Example: a type-1 clearance at 6.0 with levels at 4.28085 and 2.28085. Since 6 - 2 =
            // 4 is at or below 4.28085, that level gets a beam, while 2.28085 fails the test and
            // becomes a 2 m void.
            bool isPoutreX = false;
            bool isPoutreY = false;
            if (maille.isDegagementX && maille.isDegagementY)
            {
                // Equal clearance heights take the Y branch.
                if (maille.degagementX.hauteurDegagement > maille.degagementY.hauteurDegagement)
                {
                    isPoutreX = maille.degagementX.hauteurDegagement - 2 <= Z && maille.degagementX.idTypeDegagement > 0;
                }
                else
                {
                    isPoutreY = maille.degagementY.hauteurDegagement - 2 <= Z && maille.degagementY.idTypeDegagement > 0;
                }
            }
            else
            {
                isPoutreX = maille.isDegagementX && maille.degagementX.hauteurDegagement - 2 <= Z && maille.degagementX.idTypeDegagement > 0;
                isPoutreY = maille.isDegagementY && maille.degagementY.hauteurDegagement - 2 <= Z && maille.degagementY.idTypeDegagement > 0;
            }
            if (isPoutreX && isPoutreY)
            {
                addNiveauPoutreXY(maille, Z);
            }
            else if (isPoutreX)
            {
                addNivPoutreX(maille, Z);

            }
            else if (isPoutreY)
            {
                addNivPoutreY(maille, Z);

            }
            else
                addNiveauVide(maille, Z, 2);
        }

        private void addNiveauPoutreXY(MailleVolume maille, float Z)
        {
            NiveauPoutreCrab niveau = new NiveauPoutreCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            float decalagePoutreX = 0;
            // This rounds the gap between Z and the clearance height up to a whole number of 0.5 m
            // steps. Example: Z 4.28 with a clearance at 5.0 gives 2 steps, so 1.0.
            for (float i = Z; i < maille.degagementX.hauteurDegagement; i += 0.5f)
            {
                decalagePoutreX += 0.5f;
            }
            niveau.decalagePoutreX = decalagePoutreX;
            float decalagePoutreY = 0;
            for (float i = Z; i < maille.degagementY.hauteurDegagement; i += 0.5f)
            {
                decalagePoutreY += 0.5f;
            }
            niveau.decalagePoutreY = decalagePoutreY;
            // idPoutre is 2 when the clearance's precedent flag is set, and 1 otherwise.
            if (maille.degagementX.precedent)
            {
                niveau.idPoutreX = 2;
            }
            else
            {
                niveau.idPoutreX = 1;
            }
            if (maille.degagementY.precedent)
            {
                niveau.idPoutreY = 2;
            }
            else
            {
                niveau.idPoutreY = 1;
            }
        }

        private void addNivPoutreX(MailleVolume maille, float Z)
        {
            NiveauPoutreCrab niveau = new NiveauPoutreCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            float decalagePoutreX = 0;
            for (float i = Z; i < maille.degagementX.hauteurDegagement; i += 0.5f)
            {
                decalagePoutreX += 0.5f;
            }
            niveau.decalagePoutreX = decalagePoutreX;
            if (maille.degagementX.precedent)
            {
                niveau.idPoutreX = 2;
            }
            else
            {
                niveau.idPoutreX = 1;
            }
        }

        private void addNivPoutreY(MailleVolume maille, float Z)
        {
            NiveauPoutreCrab niveau = new NiveauPoutreCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            float decalagePoutreY = 0;
            for (float i = Z; i < maille.degagementY.hauteurDegagement; i += 0.5f)
            {
                decalagePoutreY += 0.5f;
            }
            niveau.decalagePoutreY = decalagePoutreY;
            if (maille.degagementY.precedent)
            {
                niveau.idPoutreY = 2;
            }
            else
            {
                niveau.idPoutreY = 1;
            }
        }

        protected virtual void addNiveauFin(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {


            NiveauCrabHaut niveau = new NiveauCrabHaut();
            niveau.isVolumeStruct = true;
            niveau.HauteurPlancher = this.HauteurPlancher;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            // The top level's height follows idProtecCouvreur, which must be 0..2. hauteurCouvreur
            // uses the same index.
            niveau.hauteur = new float[] { 1f, 1.5f, 2f }[idProtecCouvreur];
            if (maille.isPlancher)
            {
                // The top deck uses isAcces as the trapdoor flag, with no height cutoff.
                niveau.addPlancher(maille.isAcces, maille.isPorteeX);
            }

            if (isLevage)
            {
                // Lifting towers always get a horizontal diagonal at the top, offset by -0.15.
                niveau.addDiagoHorizontal(-0.15f);
            }
            else
            {
                // When monterStructure calls this, indexNiv equals nbNiv, so only isLevage adds a
                // top diagonal.
                if (!isPlancherTousNiv && indexNiv % 2 == 0 && indexNiv != nbNiv)
                {
                    niveau.addDiagoHorizontal();
                }
            }
        }

        /// <summary>
        /// Access level for bays whose access length is above 1.5 m. addPlancherH receives the
        /// deck, ledger and toe board blocks together.
        /// </summary>
        private void addNiveauCrabH(MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            NiveauCrabH niveau = new NiveauCrabH();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            if (maille.isPlancher)
            {
                if (isPlancherTousNiv || maille.isAcces)
                {
                    float longueurAcces;
                    if (maille.isPorteeX)
                    {
                        // Here the access length is the span crossing the bay, which is the
                        // opposite of addNiveauAccesStructure and uses largeur for isPorteeX.
                        longueurAcces = maille.myFile.largeur;
                    }
                    else
                    {
                        longueurAcces = maille.longueur;
                    }
                    // Example: a 2.5 m access length with idTrappeAcces 0 gives pantb25060e. Below
                    // Z 1.78 it becomes the plain base deck pl25070.
                    String blocAcces = getBlocAccesStructure(longueurAcces);
                    if (maille.isAcces && Z < 1.78f)
                    {
                        blocAcces = getBlocPlancherBas(longueurAcces);
                    }
                    // The ledger and toe board blocks use the fixed catalogue index 2 whatever the
                    // bay size.
                    niveau.addPlancherH(blocAcces, maille.isPorteeX, getBlocMoise(2), getBlocPlinthe(2), indexNiv);
                }
            }

            if (!isPlancherTousNiv && indexNiv % 2 == 0 && indexNiv != nbNiv)
            {
                niveau.addDiagoHorizontal();
            }
            // Unlike addNiveauCrab, a type-0 clearance here adds a single diagonal and no second
            // one for a missing neighbour.
            if (maille.isDegagementX && maille.degagementX.idTypeDegagement == 0 && maille.degagementX.hauteurDegagement > Z - 2)
            {
                bool sensMoiseDiago = maille.myFile.getNextMaille(maille).isDegagementX;
                if (sensMoiseDiago)
                {
                    niveau.addDiagoInt(sensMoiseDiago);
                }
                else
                {
                    niveau.addDiagoExt(sensMoiseDiago);
                }
            }
            else if (maille.isDegagementY && maille.degagementY.idTypeDegagement == 0 && maille.degagementY.hauteurDegagement > Z - 2)
            {
                // getBeforeMaille must return a bay here, or the lookup throws.
                bool sensMoiseDiago = maille.myFile.getBeforeMaille(maille).isDegagementY;
                niveau.addDiagoD(sensMoiseDiago);
            }
        }

        /// <summary>
        /// Builds the base level under a bay. hauteur is the gap from hauteurPlancherBas up to the
        /// lowest full level.
        /// </summary>
        public virtual void addNiveauDepart(MailleVolume maille, float Z, float hauteur, int indexNiv)
        {
            NiveauDepartCrab niveau = new NiveauDepartCrab();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
            float largeurPlancher, longueurPlancher;
            if (maille.isPorteeX)
            {
                // Deck width and length swap places with isPorteeX.
                largeurPlancher = maille.myFile.largeur;
                longueurPlancher = maille.longueur;
            }
            else
            {
                largeurPlancher = maille.longueur;
                longueurPlancher = maille.myFile.largeur;
            }
            // isPlancherBasPartout puts a full-size deck on every base level. Otherwise only a 0.7
            // m-wide base deck is used, and a bay whose size gives no block is left undecked.
            if (isPlancherBasPartout)
            {
                String blocAcces = getBlocPlancher(largeurPlancher, longueurPlancher);

                niveau.addPlancherDepartPartout(blocAcces, false, maille.isPorteeX);
            }
            else
            {
                // getBlocPlancherBas reads only its first argument plus a fixed 0.7 m. A 2.5 m row
                // width with isPorteeX gives pl25070.
                String blocPlancherBas = getBlocPlancherBas(largeurPlancher, longueurPlancher);
                // getBlocPlancher returns null for bay lengths of 50 or less, or for excluded
                // sizes. In that case nothing is added.
                if (!string.IsNullOrEmpty(blocPlancherBas))
                {
                    ecrireDxf.CopierFichier(blocPlancherBas, true);
                    niveau.addPlancher(blocPlancherBas, maille.isAcces, maille.isPorteeX, indexNiv + 1);
                }
                // An entry bay beside a 10-step stair also takes a full-size stair deck on its
                // base.
                if (maille.isMailleEntreeEsc)
                {
                    String blocPlancherBasEscalier = getBlocPlancher(largeurPlancher, longueurPlancher);
                    ecrireDxf.CopierFichier(blocPlancherBas, true);
                    niveau.addPlancherDepartEscalier10p(blocPlancherBasEscalier, maille.isPorteeX);

                }
            }
        }

        private void addNiveauMur(MailleVolume maille, float Z, float hauteur)
        {
            NiveauMur niveau = new NiveauMur();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
        }

        private void addNiveauStabilisateur(MailleVolume maille, float Z, float hauteur)
        {
            NiveauStabilisateur niveau = new NiveauStabilisateur();
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
        }

        private void addNiveauStabilisateurHaut(MailleVolume maille, float Z, float hauteur)
        {
            NiveauStabilisateurHaut niveau = new NiveauStabilisateurHaut();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
        }

        /// <summary>
        /// Void levels keep their slot in the list, so position counters and post numbering still
        /// count them.
        /// </summary>
        private void addNiveauVide(MailleVolume maille, float Z, float hauteur)
        {
            NiveauVide niveau = new NiveauVide();
            niveau.isVolumeStruct = true;
            maille.niveaux.Insert(0, niveau);
            niveau.Z1 = Z;
            niveau.hauteur = hauteur;
        }

        private void initBlocsRow(StructureRow row)
        {
            // The catalogue arrays are 0-based, while the width and length ids start at 1.
            int longueurMaille = row.idLargeurMaille - 1;
            // Example: idLargeurMaille 8 gives index 7 for every row-direction block lookup.
            row.BlocMoise_Y = this.getBlocMoise(longueurMaille);
            row.BlocMoiseR_Y = this.getBlocMoiseR(longueurMaille);
            row.BlocPlinthe_Y = this.getBlocPlinthe(longueurMaille);
            row.BlocDiago_Y = this.getBlocDiago(longueurMaille);
            row.BlocGardeCorps_Y = this.getBlocGardeCorps(longueurMaille);
            row.BlocGardeCorpsInt_Y = this.getBlocGardeCorpsInt(longueurMaille);
            row.BlocGardeCorpsExt_Y = this.getBlocGardeCorpsExt(longueurMaille);

            // Index 3 fixes the half-ledger blocks to one entry whatever the bay size.
            row.BlocMoiseDemi_Y = this.getBlocMoise(3);
            row.BlocMoiseDemiR_Y = this.getBlocMoiseR(3);

            ecrireDxf.CopierFichier(row.BlocMoise_Y, false);
            ecrireDxf.CopierFichier(row.BlocMoiseR_Y, false);
            ecrireDxf.CopierFichier(row.BlocPlinthe_Y, false);
            ecrireDxf.CopierFichier(row.BlocDiago_Y, false);
            ecrireDxf.CopierFichier(row.BlocGardeCorps_Y, false);
            ecrireDxf.CopierFichier(row.BlocGardeCorpsInt_Y, false);
            ecrireDxf.CopierFichier(row.BlocGardeCorpsExt_Y, false);

            ecrireDxf.CopierFichier(row.BlocMoiseDemi_Y, false);
            ecrireDxf.CopierFichier(row.BlocMoiseDemiR_Y, false);
        }

        private void initBlocsMaille(MailleVolume maille)
        {

            int longueurMaille = maille.idLongeurMaille - 1;
            maille.BlocMoise_X = this.getBlocMoise(longueurMaille);
            maille.BlocMoiseR_X = this.getBlocMoiseR(longueurMaille);
            maille.BlocPlinthe_X = this.getBlocPlinthe(longueurMaille);
            maille.BlocDiago_X = this.getBlocDiago(longueurMaille);
            // Example: a 2.5 m bay in a 2 m row gives dpt200250, with the smaller size first.
            maille.BlocDiago_H = this.getBlocDiagoHorizontale(maille.longueur, maille.myFile.largeur);
            maille.BlocGardeCorps_X = this.getBlocGardeCorps(longueurMaille);
            maille.BlocGardeCorpsInt_X = this.getBlocGardeCorpsInt(longueurMaille);
            maille.BlocGardeCorpsExt_X = this.getBlocGardeCorpsExt(longueurMaille);
            // Both deck orientations are prepared. Example: a 2.5 m bay in a 2 m row gives
            // pl250200 for BlocPlancher and pl200250 for BlocPlancherPortX.
            maille.BlocPlancher = this.getBlocPlancher(maille.longueur, maille.myFile.largeur);
            maille.BlocAcces = this.getBlocAcces(maille.longueur, maille.myFile.largeur);
            maille.BlocPlancherPortX = this.getBlocPlancher(maille.myFile.largeur, maille.longueur);
            maille.BlocAccesPortX = this.getBlocAcces(maille.myFile.largeur, maille.longueur);

            maille.BlocMoiseDemi_X = this.getBlocMoise(3);
            maille.BlocMoiseDemiR_X = this.getBlocMoiseR(3);
            // Half decks halve one side. Example: the same bay gives pl200125 for the half
            // spanning X and pl250100 for the other half.
            maille.BlocPlancherDemiPortX = this.getBlocPlancher(maille.myFile.largeur, maille.longueur / 2);
            maille.BlocPlancherDemi = this.getBlocPlancher(maille.longueur, maille.myFile.largeur / 2);


            ecrireDxf.CopierFichier(maille.BlocMoise_X, false);
            ecrireDxf.CopierFichier(maille.BlocMoiseR_X, false);
            ecrireDxf.CopierFichier(maille.BlocPlinthe_X, false);
            ecrireDxf.CopierFichier(maille.BlocDiago_X, false);
            ecrireDxf.CopierFichier(maille.BlocDiago_H, true);
            ecrireDxf.CopierFichier(maille.BlocGardeCorps_X, false);
            ecrireDxf.CopierFichier(maille.BlocGardeCorpsInt_X, false);
            ecrireDxf.CopierFichier(maille.BlocGardeCorpsExt_X, false);
            ecrireDxf.CopierFichier(maille.BlocPlancher, true);
            ecrireDxf.CopierFichier(maille.BlocAcces, true);
            ecrireDxf.CopierFichier(maille.BlocPlancherPortX, true);
            ecrireDxf.CopierFichier(maille.BlocAccesPortX, true);
            ecrireDxf.CopierFichier(maille.BlocMoiseDemi_X, true);
            ecrireDxf.CopierFichier(maille.BlocMoiseDemiR_X, true);
            ecrireDxf.CopierFichier(maille.BlocPlancherDemi, true);
            ecrireDxf.CopierFichier(maille.BlocPlancherDemiPortX, true);
            if (maille.isEscalier)
            {
                // Stair blocks depend on the bay's own typEscalier and, for 4-step MI, on whether
                // either side is 2 m.
                maille.BlocVoleeMarche = this.getBlocVoleeMarche(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                

                // The 10-step steel stair skips the guardrail blocks and the upper and lower
                // flight blocks. The low-step, limon and main flight blocks below are resolved for
                // every stair type.
                if (maille.typEscalier != escalier10pAcier)
                {
                    maille.BlocEscalierGCEntreeG = this.getBlocVoleeGCEntreeG(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCEntreeAV = this.getBlocVoleeGCEntreeAV(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieG = this.getBlocVoleeGCSortieG(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieAV = this.getBlocVoleeGCSortieAV(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocEscalierGCSortieD = this.getBlocVoleeGCSortieD(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheHaut = getBlocVoleeMarcheHaute(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheHautSortieAvant = getBlocVoleeMarcheHauteSortieAvant(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                    maille.BlocVoleeMarcheBas = getBlocVoleeMarcheBasse(maille.typEscalier, maille.longueur, maille.myFile.largeur);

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
                maille.blocGCLimonCoteHaut = getBlocGCLimonSortieCH(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonCoteBas = getBlocGCLimonSortieCB(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonFaceHaut = getBlocGCLimonSortieFH(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                maille.blocGCLimonFaceBas = getBlocGCLimonSortieFB(maille.typEscalier, maille.longueur, maille.myFile.largeur);
                ecrireDxf.CopierFichier(maille.blocGCLimonCoteHaut, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonCoteBas, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonFaceHaut, true);
                ecrireDxf.CopierFichier(maille.blocGCLimonFaceBas, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas050, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas100, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarcheBas150, true);
                ecrireDxf.CopierFichier(maille.BlocVoleeMarche, true);
                // The aluminium stair also copies five fixed blocks by name.
                if (maille.typEscalier == escalier4pAlu)
                {
                    ecrireDxf.CopierFichier("25piqm", false);
                    ecrireDxf.CopierFichier("lc70", false);
                    ecrireDxf.CopierFichier("lc200", false);
                    ecrireDxf.CopierFichier("lc35", false);
                    ecrireDxf.CopierFichier("25m100", false);
                }
            }
            // The access and base deck blocks copied here are the ones addNiveauCrabH may place,
            // chosen with the same access length rule.
            if (maille.isPlancher)
            {
                if (isPlancherTousNiv || maille.isAcces)
                {
                    float longueurAcces;
                    if (maille.isPorteeX)
                    {
                        longueurAcces = maille.myFile.largeur;
                    }
                    else
                    {
                        longueurAcces = maille.longueur;
                    }
                    ecrireDxf.CopierFichier(getBlocAccesStructure(longueurAcces), true);
                    ecrireDxf.CopierFichier(getBlocPlancherBas(longueurAcces), true);
                }
            }
            // The guardrail offset is set last, from structure.idTypeGC.
            initDecalageGc(maille);
        }

        protected virtual void initDecalageGc(MailleVolume maille)
        {
            // Type 3 shifts guardrails by one, and every other type keeps 0.
            if (structure.idTypeGC == 3)
            {
                maille.decalageGardeCorps = 1;
            }
            else
            {
                maille.decalageGardeCorps = 0;
            }
        }

        /// <summary>
        /// This counts the 2 m levels needed to cover the height above the base. Any part left over
        /// above 0.5 m adds one more level, and a height of 0.5 or less still gives one level.
        /// Example: 10.3 - 0.3 = 10 gives 5 levels, and 10.3 - 0.2 = 10.1 gives 6.
        /// </summary>
        public int getNbNiveau()
        {
            int nbNiveauTemp = 0;
            float tempHauteur = HauteurPlancher - configurationPoteau.hauteurPlancherBas;
            // A height of 0.5 m or less, including zero or a negative value, still gives one
            // level.
            if (tempHauteur <= 0.5f)
            {
                nbNiveauTemp++;
            }
            // Example: 10.3 - 0.3 = 10 steps through 8, 6, 4, 2 and 0, giving 5. A height of 10.6
            // leaves 0.6 after five passes, which is still above 0.5, so a sixth pass gives 6.
            while (tempHauteur > 0.5f)
            {
                tempHauteur -= 2f;
                nbNiveauTemp++;
            }
            return nbNiveauTemp;
        }



        protected void DessinerSol()
        {
            // The ground slab runs 1 m past the tower on every side. Example: a 10 by 2.5 m tower
            // gives a 12 by 4.5 m slab, 0.2 thick, inserted at X -1, Y 3.5.
            float XSol = -1f;
            float YSol = LargeurStructure + 1f;
            float Lsol = LongueurTotale() + 2f;
            float lSol = LargeurTotale() + 2f;
            ecrireDxf.AddEntity(new Insert("BlockSol", XSol, YSol, 0, Lsol, lSol, 0.2f));
        }

        protected void DessinerMurTop()
        {
            float XMur = -1f;
            // The top wall sits 0.35 m beyond the far side. Example: a 2.5 m wide tower puts it at
            // Y 2.85, and the wall is 2 m taller than the floor.
            float YMur = LargeurStructure + 0.15f + DistanceMur;
            float Lmur = LongueurTotale() + 2f;
            float epaisseurMur = 0.2f;
            float Hmur = HauteurPlancher + 2;

            DessinerMur(XMur, YMur, 0, Lmur, epaisseurMur, Hmur);
        }

        protected void DessinerMurBottom()
        {
            float XMur = -1f;
            // The bottom wall sits 0.15 m before the near side, with no DistanceMur gap.
            float YMur = -0.15f;
            float Lmur = LongueurTotale() + 2f;
            float epaisseurMur = 0.2f;
            float Hmur = HauteurPlancher + 2;

            DessinerMur(XMur, YMur, 0, Lmur, epaisseurMur, Hmur);
        }

        protected void DessinerMurLeft()
        {
            // The left wall sits at X -0.35, and the right wall sits 0.15 m past the length.
            float XMur = -0.15f - DistanceMur;
            float YMur = LargeurStructure + 1f;
            float epaisseurMur = 0.2f;
            float lMur = LargeurTotale() + 2f;
            float Hmur = HauteurPlancher + 2f;

            DessinerMur(XMur, YMur, 0, epaisseurMur, lMur, Hmur);
        }

        protected void DessinerMurRight()
        {
            float XMur = LongueurStructure + 0.15f;
            float YMur = LargeurStructure + 1f;
            float epaisseurMur = 0.2f;
            float lMur = LargeurTotale() + 2f;
            float Hmur = HauteurPlancher + 2f;

            DessinerMur(XMur, YMur, 0, epaisseurMur, lMur, Hmur);
        }

        private void DessinerMur(float XMur, float YMur, float ZMur, float EXMur, float EYMur, float EZMur)
        {
            // Each wall is added as two blocks with the same position and size.
            mesPlans.AddMur("BlockMur", XMur, YMur, ZMur, EXMur, EYMur, EZMur);
            mesPlans.AddMur("BlockMurEO", XMur, YMur, ZMur, EXMur, EYMur, EZMur);

        }

        public void calculerDescentePlanchers(int chargeExploitation)
        {
            // The level count is taken from the first bay and assumed to hold for every row.
            int nbNiv = this.structure.rows.First().mailles.First().nbNiveaux - 1;
            // positionNiveau is one below nbNiv, and both are passed unchanged to every row.
            int positionNiveau = nbNiv - 1;
            foreach (StructureRow row in structure.rows)
            {
                row.calculerDescentePlanchers(mesPlans, nbNiv, positionNiveau, chargeExploitation);
            }
        }

        public void calculerDescenteMoise()
        {
            // Each descent step is delegated row by row, and this class enforces no order between
            // these calls.
            foreach (StructureRow row in structure.rows)
            {
                row.calculerDescenteMoise();
            }
        }

        public void calculerDescentePoteaux()
        {
            foreach (StructureRow row in structure.rows)
            {
                row.calculerDescentePoteaux(mesPlans);
            }
        }

        public void calculerSecondPassage()
        {
            foreach (StructureRow row in structure.rows)
            {
                row.calculerSecondPassage(mesPlans);
            }
        }

        /// <summary>
        /// This finds the most loaded ledger, post, beam, deck and access deck. A post's load is
        /// the sum of its small-post loads over all levels of the bay, and the largest of its four
        /// corners is kept.
        /// </summary>
        public void trouverMoisePlusCharge()
        {
            // Each maximum starts as an empty PoidsDetails and is replaced only by a strictly
            // larger total.
            PoidsDetails moiseMax = new PoidsDetails();
            PoidsDetails poteauMax = new PoidsDetails();
            PoidsDetails poutreMax = new PoidsDetails();
            PoidsDetails plancherMax = new PoidsDetails();
            PoidsDetails trappeMax = new PoidsDetails();
            int counter = 0;
            foreach (var row in this.structure.rows)
            {
                // niv here is a bay, and n below walks its levels.
                foreach (var niv in row.mailles)
                {
                    PoidsDetails poteauAvD = new PoidsDetails();
                    PoidsDetails poteauAvG = new PoidsDetails();
                    PoidsDetails poteauArD = new PoidsDetails();
                    PoidsDetails poteauArG = new PoidsDetails();
                    PoidsDetails tTrappe = new PoidsDetails();
                    PoidsDetails tPoutre = new PoidsDetails();

                    foreach (var n in niv.niveaux)
                    {
                        // moiseMax holds the largest ledger across all four sides. A level only replaces
                        // moiseMax when its ledger is strictly heavier.
                        if (n.moiseD.calculTotal > moiseMax.calculTotal)
                        {
                            moiseMax = n.moiseD;
                        }
                        if (n.moiseG.calculTotal > moiseMax.calculTotal)
                        {
                            moiseMax = n.moiseG;
                        }
                        if (!n.isAcces && n.poidsPlancher().calculTotal > plancherMax.calculTotal)
                        {
                            plancherMax = n.poidsPlancher();
                        }
                        if (n.moiseInt.calculTotal > moiseMax.calculTotal)
                        {
                            moiseMax = n.moiseInt;
                        }
                        if (n.moiseExt.calculTotal > moiseMax.calculTotal)
                        {
                            moiseMax = n.moiseExt;
                        }
                        if (n.isAcces && n.poidsPlancher().calculTotal > trappeMax.calculTotal)
                        {
                            trappeMax = n.poidsPlancher();
                        }
                        // Each corner's load is summed over all levels of the bay before the
                        // corners are compared.
                        poteauAvD.AddPoids(n.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());
                        poteauAvG.AddPoids(n.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                        poteauArD.AddPoids(n.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());
                        poteauArG.AddPoids(n.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());

                        // The neighbour bays are the same for every level of the bay.
                        MailleVolume mDPrecedent = niv.myFile.getPrevMaille(niv);
                        MailleVolume mDSuivant = niv.myFile.getNextMaille(niv);

                        // For a bay in an X clearance, the rear and front small-post loads on the
                        // clearance side are kept as the beam loads. Their span is the two bays
                        // together in cm. Example: 2.5 m + 2.5 m gives 500.
                        if (niv.isDegagementX)
                        {
                            // When both neighbours are clearances, only the pair with the
                            // preceding bay is recorded.
                            if (mDPrecedent != null && mDPrecedent.isDegagement)
                            {
                                tTrappe.AddPoids(n.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal());
                                tTrappe.longueur = (niv.longueur + mDPrecedent.longueur) * 100f;
                                tPoutre.AddPoids(n.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal());
                                tPoutre.longueur = (niv.longueur + mDPrecedent.longueur) * 100f;
                            }
                            else if (mDSuivant != null && mDSuivant.isDegagement)
                            {
                                tTrappe.AddPoids(n.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal());
                                tTrappe.longueur = (niv.longueur + mDSuivant.longueur) * 100f;
                                tPoutre.AddPoids(n.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal());
                                tPoutre.longueur = (niv.longueur + mDSuivant.longueur) * 100f;
                            }
                        }
                    }
                    // On equal totals, the first corner checked, rear right, is kept.
                    if (poteauArD.calculTotal > poteauMax.calculTotal)
                    {
                        poteauMax = poteauArD;
                    }
                    if (poteauArG.calculTotal > poteauMax.calculTotal)
                    {
                        poteauMax = poteauArG;
                    }
                    if (poteauAvD.calculTotal > poteauMax.calculTotal)
                    {
                        poteauMax = poteauAvD;
                    }
                    if (poteauAvG.calculTotal > poteauMax.calculTotal)
                    {
                        poteauMax = poteauAvG;
                    }
                    // poutreMax keeps the heavier of the two clearance-side loads across all bays.
                    if (poutreMax.calculTotal < tTrappe.calculTotal)
                    {
                        poutreMax = tTrappe;
                    }
                    if (poutreMax.calculTotal < tPoutre.calculTotal)
                    {
                        poutreMax = tPoutre;
                    }



                    // index marks post positions along the row. The right-hand posts of the last
                    // bay get counter + 2, and the left ones always get counter + 1. counter is
                    // not reset between rows.
                    if (counter == row.mailles.Count() - 1)
                    {
                        poteauAvD.index = counter + 2;
                        poteauArD.index = counter + 2;
                    }
                    poteauAvG.index = counter + 1;
                    poteauArG.index = counter + 1;
                    counter++;
                }
            }
            poidsMoise = moiseMax;
            // Example: a ledger 250 cm long and 70 cm wide uses 250, so the ratio is 2.5.
            float longueurMoise = poidsMoise.longueur;
            // The ledger ratio uses the larger of its length and width, in cm turned to metres.
            if (longueurMoise < poidsMoise.largeur)
            {
                longueurMoise = poidsMoise.largeur;
            }
            poidsMoise.appliquerRatio(longueurMoise / 100f);
            poidsPlancher = plancherMax;
            poidsPoteau = poteauMax;
            poidsTrappe = trappeMax;
            poidsPoutre = poutreMax;
        }

        protected void CalculerPoteau()
        {
            // Both posts are built from the current id fields and this.configurationPoteau, which
            // monterStructure configures first.
            Poteau pExt = getPoteauExt();
            Poteau pInt = getPoteauInt();

            // Both posts share one base block, which is null unless idTypeDepart is 0 or 1.
            String blocEmbase = initBlocEmbase();
            pExt.BlocEmbase = blocEmbase;
            pInt.BlocEmbase = blocEmbase;
            pExt.BlocMontant = getBlocMontant(this.idMontDepExt);
            pInt.BlocMontant = getBlocMontant(this.idMontDepInt);

            // init runs only after the base and upright blocks are set.
            pExt.init();
            pInt.init();

            // LireFichierTypeBase may read structure.poteauExt later for the pin height.
            structure.poteauExt = pExt;
            structure.poteauInt = pInt;
        }

        protected virtual Poteau getPoteauExt()
        {
            // These tables are indexed by idTypeDepart 0..2, idMontDepExt 0..3, idProtecCouvreur
            // 0..2 and idFinitionExt 0..1. Any other value throws IndexOutOfRangeException.
            float htRestante = new float[] { 0.085f, 0.25f, -0.25f }[idTypeDepart];
            float reservation = new float[] { 0.25f, 0.25f, -0.25f }[idTypeDepart];
            float hautMontant = new float[] { 0.5f, 1f, 2f, 3f }[idMontDepExt];
            // The cover offsets are hauteurCouvreur's {1, 1.5, 2} minus 1.
            float protecCouvreur = new float[] { 0F, 0.5F, 1F }[idProtecCouvreur];
            float hautFinition = new float[] { 1F, 0.5F }[idFinitionExt];
            // Example with the default settings: Poteau(10.3, 0.085, 0.25, 3, 0, 0.5).
            Poteau p = new Poteau(HauteurPlancher, htRestante, reservation, hautMontant, protecCouvreur, hautFinition);
            p.configPoteau = this.configurationPoteau;
            p.typePoteau = "crabe";
            p.emplacementPoteau = "ext";
            return p;
        }

        protected virtual void createPoteauEscMaille(MailleVolume maille)
        {
            float htRestante = new float[] { 0.085f, 0.25f, -0.25f }[idTypeDepart];
            float reservation = new float[] { 0.25f, 0.25f, -0.25f }[idTypeDepart];
            float hautMontant = new float[] { 0.5f, 1f, 2f, 3f }[idMontDepInt];
            float hautFinition = new float[] { 1F, 0.5F }[idFinitionExt];
            // Three posts, at floor + 1, floor - 1 and floor - 0.5 m, so 11.3, 9.3 and 9.8 with
            // the 10.3 m floor. They share one base block and carry no cover height.
            Poteau pInt = new Poteau(HauteurPlancher + 1f, htRestante, reservation, hautMontant, 0, hautFinition);
            pInt.configPoteau = this.configurationPoteau;
            String blocEmbase = initBlocEmbase();
            pInt.BlocEmbase = blocEmbase;
            pInt.BlocMontant = getBlocMontant(this.idMontDepExt);
            pInt.init();

            Poteau pInt2 = new Poteau(HauteurPlancher - 1f, htRestante, reservation, hautMontant, 0, hautFinition);
            pInt2.configPoteau = this.configurationPoteau;
            pInt2.BlocEmbase = blocEmbase;
            pInt2.BlocMontant = getBlocMontant(this.idMontDepInt);
            pInt2.init();

            Poteau pInt3 = new Poteau(HauteurPlancher - 0.5f, htRestante, reservation, hautMontant, 0, hautFinition);
            pInt3.configPoteau = this.configurationPoteau;
            pInt3.BlocEmbase = blocEmbase;
            pInt3.BlocMontant = getBlocMontant(this.idMontDepInt);
            pInt3.init();

            maille.createPoteauEsc(pInt, pInt2, pInt3);
        }

        protected virtual Poteau getPoteauInt()
        {
            // Example with the default settings: Poteau(9.3, 0.085, 0.25, 2, 0, 0.5).
            float htRestante = new float[] { 0.085f, 0.25f, -0.25f }[idTypeDepart];
            float reservation = new float[] { 0.25f, 0.25f, -0.25f }[idTypeDepart];
            float hautMontant = new float[] { 0.5f, 1f, 2f, 3f }[idMontDepInt];
            float hautFinition = new float[] { 1F, 0.5F }[idFinitionInt];
            // Inner posts stop 1 m below the working floor.
            Poteau pInt = new Poteau(HauteurPlancher - 1f, htRestante, reservation, hautMontant, 0, hautFinition);
            pInt.configPoteau = this.configurationPoteau;
            pInt.typePoteau = "crabe";
            pInt.emplacementPoteau = "int";
            return pInt;
        }

        /// <summary>
        /// This returns null for idTypeDepart other than 0 or 1, which leaves no base fitting block
        /// on the posts.
        /// </summary>
        protected virtual string initBlocEmbase()
        {
            // These two names are the same blocks that LireFichierDepartFacadeMontant copies for
            // idTypeDepart 0 and 1.
            string basEmbase = null;
            if (idTypeDepart == 0)
            {
                basEmbase = "25df";
            }
            else if (idTypeDepart == 1)
            {
                basEmbase = "25m50";
            }
            return basEmbase;
        }

        public float LargeurTotale()
        {
            // Both offsets are zero, so this returns LargeurStructure.
            float XMur = 0f;
            float epaisseurMur = 0f;
            return XMur + epaisseurMur + LargeurStructure;
        }

        public float LongueurTotale()
        {
            // Both offsets are zero, so this returns LongueurStructure.
            float YMur = 0f;
            float epaisseurMur = 0f;
            return YMur + epaisseurMur + LongueurStructure;
        }

        protected bool IsFileDegagement(MailleVolume maille)
        {
            // The previous bay is read without a null check, so a clearance bay passed here must
            // have one. A null maille returns false.
            bool isDegagement = false;
            if (maille != null && maille.isDegagement && maille.myFile.getPrevMaille(maille).isDegagement)
            {
                isDegagement = true;
            }
            return isDegagement;
        }

        public override void CreerDocumentDxf()
        {
            // This picks the page orientation from the footprint against the elevation. It is
            // chosen again further down, once the covering height is known, for the title blocks
            // and views.
            ecrireDxf.portrait = (LongueurStructure + LargeurStructure) < ((HauteurPlancher + 2f) + LargeurStructure);

            // The base document is set up before the tower is built and its blocks are loaded.
            base.CreerDocumentDxf();
            // The tower has to be built before the block definitions are loaded.
            // LireFichierTypeBase reads structure.poteauExt, which CalculerPoteau sets.
            monterStructure();
            ChargementCalquesBlocks();
            // Tracing runs after the layers and blocks are loaded.
            structure.tracer(mesPlans);

            // It sums the nombreAuto values already in mesCompteursPiece, so whatever fills them
            // must run before it.
            ajouterPieceSupplementaire();
            // The page orientation is chosen again from the covering height, and this second value
            // is the one the title blocks and views use.
            ecrireDxf.portrait = LongueurStructure < hauteurCouvreur && LargeurStructure < hauteurCouvreur;
            // Both read the second orientation value. Example: a 10 by 2.5 m tower with
            // hauteurCouvreur 11.3 has both sizes below that height, so the sheet is portrait.
            Cartouches();
            Vues();
            ecrireDxf.GelerCalqueGabarit("MELVARIO");
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        protected override void initDimensionPlan()
        {
            // The plan height uses hauteurCouvreur, which is the floor plus the top guardrail
            // height.
            this.dxfLongueur = LongueurStructure;
            this.dxfLargeur = LargeurStructure;
            this.dxfHauteur = hauteurCouvreur;
        }

        private void Vues()
        {
            // The views aim at the middle of the tower, whose height is taken as floor + 1 m.
            float x_V1 = LongueurStructure / 2;
            float y_V1 = LargeurStructure / 2;
            float z_V1 = (HauteurPlancher + 1) / 2;

            // centerOfView is the sheet width shared by the plan and face views, and centerOfView2
            // is the height shared by the plan and side views. The two swap with orientation.
            float centerOfView = ecrireDxf.portrait ? 18 : 20.2f;
            float centerOfView2 = ecrireDxf.portrait ? 20.2f : 18;
            // If there is no access bay and no ordinary bay, this default stays.
            float decalageTritube = x_V1 - 0.07f;
            bool isAccesTrouve = false;
            foreach (var row in this.structure.rows)
            {
                foreach (var maille in row.mailles)
                {
                    if (maille.isAcces)
                    {
                        // The first access bay found sets the value, and the search stops there.
                        decalageTritube = x_V1 - maille.X2 + 0.07f;
                        isAccesTrouve = true;
                        break;
                    }
                }
                if (isAccesTrouve)
                {
                    break;
                }
            }

            if (!isAccesTrouve)
            {
                bool isMailleTrouvee = false;
                foreach (var row in this.structure.rows)
                {
                    foreach (var maille in row.mailles)
                    {
                        if (!maille.isMur && !maille.isVide)
                        {
                            decalageTritube = x_V1 - maille.X1 - 0.07f;
                            isMailleTrouvee = true;
                            break;
                        }
                    }
                    if (isMailleTrouvee)
                    {
                        break;
                    }
                }
            }


            // CALCULS DES RATIO
            float longueurRatio = LongueurStructure + 3;
            // Each size is padded by 3 m before scaling.
            float largeurRatio = LargeurStructure + 3;
            float hauteurRatio = hauteurCouvreur + 3;

            // The three views share one scale. The plan and front view sit side by side across the
            // sheet, and the plan and side view are stacked. Each size is padded by 3 m. Example:
            // for a 10x2.5x11.3 tower in landscape, ratio1 = 20.2/18.5 and ratio2 = 18/19.8, and
            // the smaller one is used.
            float ratio1 = (centerOfView) / (longueurRatio + largeurRatio);
            float ratio2 = (centerOfView2) / (hauteurRatio + largeurRatio);

            // Example: a 10 by 2.5 m landscape tower with hauteurCouvreur 11.3 gives ratio1 1.09
            // and ratio2 0.909, so ratioReal is 0.909. The plan is then 11.82 by 13.0 units, which
            // leaves 8.38 for the face view width and 5.0 for the side view height.
            float ratioReal = Math.Min(ratio1, ratio2);

            float longueurPixel = longueurRatio * ratioReal;
            float diffLong = centerOfView - longueurPixel;
            float hauteurPixel = hauteurRatio * ratioReal;
            float diffHaut = centerOfView2 - hauteurPixel;

            float decalageDessus_X;
            float decalageDessus_Y;
            // The plan view's top edge sits 0.5 below 27.7 in portrait or below 19 in landscape,
            // and its left edge sits 0.5 from the sheet edge.
            if (ecrireDxf.portrait)
            {
                decalageDessus_X = (longueurPixel / 2f) + 0.5f;
                decalageDessus_Y = (27.7f) - (hauteurPixel / 2f) - 0.5f;
            }
            else
            {
                decalageDessus_X = (longueurPixel / 2f) + 0.5f;
                decalageDessus_Y = 19 - (hauteurPixel / 2f) - 0.5f;
            }

            List<string> calqueGele = new List<string>();
            string melvaRioCalque = null;

            //VUE DESSUS
            foreach (var element in ecrireDxf.documentDxf.tables.elements[0].elements)
            {
                // These layers are frozen in the views by their handle, which is read from the
                // layer table as DXF group 5.
                if ((string)element.GetDataFor(2).value == "YTexteMR")
                {
                    calqueGele.Add((string)element.GetDataFor(5).value);
                }
                if ((string)element.GetDataFor(2).value == "YFlecheplanDiagCrab")
                {
                    calqueGele.Add((string)element.GetDataFor(5).value);
                }
                if ((string)element.GetDataFor(2).value == "MelvaRio")
                {
                    melvaRioCalque = (string)element.GetDataFor(5).value;
                }
            }
            // In the plan view, groups 40 and 41 give its size on the sheet, group 45 gives the
            // model height it shows, and the group 331 entries list the layers frozen in it.
            Viewport dessus = new Viewport(x_V1, y_V1, z_V1, 26);
            dessus.AddReplace(10, decalageDessus_X);
            dessus.AddReplace(20, decalageDessus_Y);
            dessus.AddReplace(40, longueurPixel);
            dessus.AddReplace(41, hauteurPixel);
            dessus.AddReplace(44, y_V1 - LargeurStructure);
            dessus.AddReplace(45, hauteurRatio);
            // CalqueGele entries 1 and 2 are frozen in the plan view, entry 0 in the face view,
            // and entries 0 and 3 in the side view.
            dessus.AddReplace(331, ecrireDxf.CalqueGele[1]);
            dessus.AddData(331, ecrireDxf.CalqueGele[2]);
            if (melvaRioCalque != null)
            {
                dessus.AddData(331, melvaRioCalque);
            }
            foreach (var item in calqueGele)
            {
                dessus.AddData(331, item);
            }
            ecrireDxf.documentDxf.entities.AddEntity(dessus);

            //VUE FACE
            Viewport face = new Viewport(x_V1, y_V1, z_V1, 16);
            face.AddReplace(10, decalageDessus_X + (longueurPixel / 2) + (diffLong / 2));
            face.AddReplace(20, decalageDessus_Y);
            face.AddReplace(40, diffLong);
            face.AddReplace(41, hauteurPixel);
            face.AddReplace(44, decalageTritube);
            face.AddReplace(45, hauteurRatio);
            face.AddReplace(331, ecrireDxf.CalqueGele[0]);
            if (melvaRioCalque != null)
            {
                face.AddData(331, melvaRioCalque);
            }
            foreach (var item in calqueGele)
            {
                face.AddData(331, item);
            }



            ecrireDxf.documentDxf.entities.AddEntity(face);

            //VUE GAUCHE
            Viewport gauche = new Viewport(x_V1, y_V1, z_V1, 36);
            gauche.AddReplace(10, decalageDessus_X);
            gauche.AddReplace(20, decalageDessus_Y - (hauteurPixel / 2) - (diffHaut / 2));
            gauche.AddReplace(40, longueurPixel);
            gauche.AddReplace(41, diffHaut);
            // The view height is scaled by diffHaut / hauteurPixel so this view keeps the plan's
            // scale. Example: 14.3 × 5.0 / 13.0 = 5.5, which is the padded width.
            gauche.AddReplace(45, hauteurRatio * diffHaut / hauteurPixel);
            gauche.AddReplace(36, 1);
            gauche.AddReplace(331, ecrireDxf.CalqueGele[0]);
            gauche.AddData(331, ecrireDxf.CalqueGele[3]);
            if (melvaRioCalque != null)
            {
                gauche.AddData(331, melvaRioCalque);
            }
            // 835616 is written as the viewport status flags.
            gauche.AddReplace(90, 835616);
            ecrireDxf.documentDxf.entities.AddEntity(gauche);


            // The length and width chains are centred on the side view's position, and the height
            // chain on the face view's.
            DimensionCoupeDessus(ratioReal, decalageDessus_X, decalageDessus_Y - (hauteurPixel / 2) - (diffHaut / 2), ecrireDxf.portrait);
            DimensionCoupeFlan(ratioReal, (decalageDessus_X + (longueurPixel / 2) + (diffLong / 2)), decalageDessus_Y, ecrireDxf.portrait);
        }

        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            // The length chain follows the bays of the first row.
            int posDim = 0;
            float tempX1Dim = xVue - ((LongueurStructure * Coef) / 2);
            float tempY1Dim = yVue - ((LargeurStructure * Coef) / 2);

            float Xd1 = 0.0f;
            float Xd2 = 0.0f;
            float Yd1 = 0.0f;
            float Yd2 = 0.0f;
            Xd2 = Xd1 = tempX1Dim;
            Yd1 = tempY1Dim;
            // Bay dimensions sit 0.45 below the start line. The overall dimension, added only when
            // there is more than one bay, sits 0.85 below.
            Yd2 = Yd1 - 0.45f;

            foreach (var maille in this.structure.rows.First().mailles)
            {
                float tailleMaille = maille.longueur;
                float maillePixel = tailleMaille * Coef;

                Xd2 += maillePixel;
                AjouterBlockCotationBas(this.ecrireDxf.documentDxf, ("*DD" + posDim.ToString()), tailleMaille, Xd1, Yd1, Xd2, Yd2);
                posDim += 1;
                Xd1 = Xd1 + maillePixel;
            }
            if (this.structure.rows.First().mailles.Count() > 1)
            {
                Xd1 = tempX1Dim;
                Yd1 = tempY1Dim;
                Yd2 = Yd1 - 0.85f;

                AjouterBlockCotationBas(this.ecrireDxf.documentDxf, ("*DD" + posDim.ToString()), LongueurStructure, Xd1, Yd1, Xd2, Yd2);
                posDim += 1;
            }


            Yd2 = Yd1 = tempY1Dim;
            // The width chain starts 0.45 out from the right end of the length chain, with one
            // entry per row.
            Xd1 = Xd2;
            Xd2 += 0.45f;
            foreach (var row in this.structure.rows)
            {
                float tailleMaille = row.largeur;
                float maillePixel = tailleMaille * Coef;

                Yd2 += maillePixel;
                AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, ("*DD" + posDim.ToString()), tailleMaille, Xd1, Yd1, Xd2, Yd2);
                posDim += 1;
                Yd1 = Yd1 + maillePixel;
            }
            if (this.structure.rows.Count() > 1)
            {
                Yd1 = tempY1Dim;
                // The overall width, added only when there is more than one row, sits 0.85 out and
                // reaches up to the end of the last row.
                Xd2 = Xd1 + 0.85f;

                AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, ("*DD" + posDim.ToString()), LargeurStructure, Xd1, Yd1, Xd2, Yd2);
                posDim += 1;
            }
        }

        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            // The height dimensions start from the Z of the first bay's top level and stack each
            // level's height from there.
            float hauteurStructure = this.structure.rows[0].mailles[0].niveaux[0].Z1;
            int posDim = 0;
            float tempX1Dim = xVue - ((LargeurStructure * Coef) / 2);
            float tempY1Dim = yVue - (((HauteurPlancher + 1) * Coef) / 2);

            float Xd1 = 0.0f;
            float Xd2 = 0.0f;
            float Yd1 = 0.0f;
            float Yd2 = 0.0f;

            // niveaux[0] is the base level, whose Z1 is hauteurPlancherBas, or 0 for wall and void
            // bays. The chain starts there and stacks each level's height upward through the list.
            Yd2 = Yd1 = tempY1Dim + (hauteurStructure * Coef);
            Xd2 = Xd1 = tempX1Dim + (LargeurStructure * Coef);
            Xd2 += 0.45f;
            foreach (var niv in this.structure.rows[0].mailles[0].niveaux)
            {
                float tailleMaille = niv.hauteur;
                float maillePixel = tailleMaille * Coef;

                Yd2 += maillePixel;
                AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, ("*DF" + posDim.ToString()), tailleMaille, Xd1, Yd1, Xd2, Yd2);
                posDim += 1;
                Yd1 = Yd1 + maillePixel;
            }
            Yd1 = tempY1Dim;
            Xd2 = Xd1 + 0.85f;

            // The overall height uses hauteurCouvreur from the chain's start line, not the sum of
            // the level heights.
            AjouterBlockCotationGauche(this.ecrireDxf.documentDxf, ("*DF" + posDim.ToString()), hauteurCouvreur, Xd1, Yd1, Xd2, Yd2);
            posDim += 1;
        }

        private void AjouterBlockCotationBas(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block cotationBloc = new Block(blockName);
            // Extension lines run from 0.15 below the measured points to 0.1 past the dimension
            // line. The arrowheads are 0.15 long and 0.08 wide.
            cotationBloc.AddElement(new Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.1f));
            cotationBloc.AddElement(new Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.1f));
            cotationBloc.AddElement(new Line("1Cotation", X1, Y2, X2, Y2));
            cotationBloc.AddElement(new Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
            cotationBloc.AddElement(new Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));
            float X3 = X1 + ((X2 - X1) / 2);
            // Dimension text is in cm. Spans of 0.5 m or less use 0.12 text so that it fits.
            MText t = new MText(((Math.Round(100 * longueur, 0)).ToString()), X3, Y2 + 0.15f, true);
            if (longueur <= 0.5f)
            {
                t.AddReplace(40, 0.12f);
            }
            cotationBloc.AddElement(t);
            MonPlanDxf.blocks.addBlock(cotationBloc);
            // The Dimension entity refers to the block by name, so each blockName must be unique.
            // The DD and DF prefixes, combined with posDim, keep them apart.
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y2, X3, Y2 + 0.1f, X1, Y1));
        }

        private void AjouterBlockCotationGauche(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block cotationBloc = new Block(blockName);
            cotationBloc.AddElement(new Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));
            cotationBloc.AddElement(new Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));
            cotationBloc.AddElement(new Line("1Cotation", X2, Y1, X2, Y2));
            cotationBloc.AddElement(new Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
            cotationBloc.AddElement(new Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));
            float Y3 = Y1 + ((Y2 - Y1) / 2);
            // This is the vertical form of the bottom chain. The text sits 0.15 left of the
            // dimension line at mid-height, and the Dimension is rotated 90.
            MText t = new MText(((Math.Round(100 * longueur, 0)).ToString()), X2 - 0.15f, Y3, false);
            if (longueur <= 0.5f)
            {
                t.AddReplace(40, 0.12f);
            }
            cotationBloc.AddElement(t);
            MonPlanDxf.blocks.addBlock(cotationBloc);
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y1, X2 - 0.1f, Y3, X1, Y2, 90));
        }

        private void Cartouches()
        {
            Insert Cadre7;
            Insert Cadre1;
            Insert Cadre2;
            Insert Cadre4;
            float decalagePaysage = 12.75f;
            float decalagePortraitSchema = 6.5f;
            float decalagePortraitClient = 19;
            // In portrait the frames sit along the bottom edge. In landscape they are stacked at X
            // 27.7 with the A4 frame rotated 90, putting the schema frame at (27.7, 12.35) and the
            // client frame at (27.7, 6.1).
            if (ecrireDxf.portrait)
            {
                Cadre1 = new Insert("cart_cadre_schema", decalagePortraitSchema, 0, 0);
                Cadre2 = new Insert("cart_cadre_client", decalagePaysage, 0, 0);
                Cadre4 = new Insert("cart_cadre_A4", 0, 0, 0);
            }
            else
            {
                decalagePortraitClient = 27.3f;
                Cadre1 = new Insert("cart_cadre_schema", decalagePortraitClient + 0.4f, decalagePaysage - 0.4f, 0);
                Cadre2 = new Insert("cart_cadre_client", decalagePortraitClient + 0.4f, decalagePortraitSchema - 0.4f, 0);
                Cadre4 = new Insert("cart_cadre_A4", decalagePortraitClient + 0.4f, 0, 0, 90);

            }
            if (ecrireDxf.portrait)
            {
                Cadre7 = new Insert("cart_cadre_caracteristique", decalagePortraitClient, 0, 0);
            }
            else
            {
                Cadre7 = new Insert("cart_cadre_caracteristique", decalagePortraitClient + 0.4f, 0, 0);

            }
            // Group 67 set to 1 places each frame in paper space.
            Cadre1.InsertData(2, new Data(67, 1));
            Cadre2.InsertData(2, new Data(67, 1));
            Cadre7.InsertData(2, new Data(67, 1));
            Cadre4.InsertData(2, new Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(Cadre1);
            ecrireDxf.documentDxf.entities.AddEntity(Cadre2);
            ecrireDxf.documentDxf.entities.AddEntity(Cadre7);
            ecrireDxf.documentDxf.entities.AddEntity(Cadre4);
        }

        protected void ChargementCalquesBlocks()
        {
            Block myBlockSC_Embase = new Block("SC_Embase");
            // The same block and nesting list go to the calage read and then to
            // LireFichierTypeBase, which is the step that adds them to the document.
            Liste_Imbrik imbriqueEmbase = new Liste_Imbrik("SC_Embase", 0);
            ecrireDxf.LireFichierSolMur();
            mesPlans.cale.LireFichierTypeCalage(typeCalage, myBlockSC_Embase, imbriqueEmbase, ecrireDxf);
            LireFichierTypeBase(idTypeBase, myBlockSC_Embase, imbriqueEmbase);
            LireFichierDepartFacadeMontant(this.idTypeDepart);
            LireFichierBlockMontant();
            // The upper access deck blocks are loaded only when decks are not on every level.
            if (!this.isPlancherTousNiv)
            {
                LireFichierAccesPlancherHaut();
            }
            LireFichierAmarrage();
            LireFichierDegagement();
        }

        protected virtual void LireFichierTypeBase(int typeBase, Block block, Liste_Imbrik unBlockImb)
        {
            string blockBase = string.Empty;
            string blockRondelle = string.Empty;
            // Each case sets the base block, an optional washer block and the embase name for
            // mesPlans. Any value outside 0 to 7 leaves the block name empty.
            switch (typeBase)
            {
                case 0:
                    blockBase = "25srvis";
                    mesPlans.Bloc_Embase = "25sr";
                    break;
                case 1:
                    blockBase = "25srcoupv";
                    mesPlans.Bloc_Embase = "25srcp";
                    break;
                case 2:
                    blockBase = "25srfvis";
                    mesPlans.Bloc_Embase = "25srf";
                    break;
                case 3:
                    blockBase = "25srip";
                    blockRondelle = "25sriv";
                    mesPlans.Bloc_Embase = "25sri";
                    // Base types 3, 4, 6 and 7 raise the shared viewport Z. That shift lasts for
                    // every later block placed with Z_VP.
                    ecrireDxf.Z_VP += 0.038f;
                    break;
                case 4:
                    blockBase = "25sricp";
                    blockRondelle = "25srivcoup";
                    mesPlans.Bloc_Embase = "25sric";
                    ecrireDxf.Z_VP += 0.038f;
                    break;
                case 5:
                    blockBase = "semelle4049";
                    mesPlans.Bloc_Embase = "semelle4049";
                    break;
                case 6:
                    blockBase = "roue700kr";
                    blockRondelle = "r700coul60";
                    mesPlans.Bloc_Embase = "roue700k";
                    ecrireDxf.Z_VP += 0.28f;
                    break;
                case 7:
                    blockBase = "r2tr";
                    blockRondelle = "r2ttr";
                    mesPlans.Bloc_Embase = "r2t";
                    ecrireDxf.Z_VP += 0.293f;
                    break;

            }
            ecrireDxf.CopierFichier(blockBase, false);
            // The base sits at Z_VP, including any raise made in the case above.
            block.AddEntity(new Insert(blockBase, 0, 0, ecrireDxf.Z_VP));
            // Types 0 to 4 are screw jacks, which take a pin and, from type 3 on, a washer at Z_VP
            // + 0.038. Types 6 and 7 are wheels, and their washer offset is indexed by typeBase -
            // 6.
            if (typeBase < 5)
            {
                ecrireDxf.CopierFichier("maneton49", false);
                block.AddEntity(new Insert("maneton49", 0, 0, structure.poteauExt.ZBase));
                // Screw-jack bases also set mesPlans.h_Embase from
                // configurationPoteau.HauteurEcrou.
                mesPlans.h_Embase = configurationPoteau.HauteurEcrou;
                if (typeBase > 2)
                {
                    ecrireDxf.CopierFichier(blockRondelle, false);
                    block.AddEntity(new Insert(blockRondelle, 0, 0, ecrireDxf.Z_VP + 0.038f));
                }
            }
            else if (typeBase > 5 && typeBase < 8)
            {
                ecrireDxf.CopierFichier(blockRondelle, false);
                // Example: type 6 puts its washer at Z_VP - 0.008, and type 7 at Z_VP.
                block.AddEntity(new Insert(blockRondelle, 0, 0, ecrireDxf.Z_VP - new float[] { 0.008f, 0 }[typeBase - 6]));
            }

            ecrireDxf.documentDxf.blocks.addBlock(block);
            // The nesting list records one base block and, when one is set, one washer.
            unBlockImb.Add(new Liste_Imbrik(blockBase, 1));
            if (blockRondelle != string.Empty)
            {
                unBlockImb.Add(new Liste_Imbrik(blockRondelle, 1));
            }
            ecrireDxf.blocksImb.Add(unBlockImb);
        }

        protected virtual void LireFichierDepartFacadeMontant(int typeDepart)
        {
            // Start types other than 0 and 1 copy no block.
            switch (typeDepart)
            {
                case 0:
                    ecrireDxf.CopierFichier("25df", false);
                    break;
                case 1:
                    ecrireDxf.CopierFichier("25m50", false);
                    break;
            }
        }

        protected virtual void LireFichierBlockMontant()
        {
            // Every upright block in the catalogue list is copied, whichever ids are selected.
            foreach (string nomMontant in Constante.BlocMontant)
            {
                ecrireDxf.CopierFichier(nomMontant, false);
            }
            ecrireDxf.CopierFichier("25e27", false);

        }

        protected virtual void LireFichierAccesPlancherHaut()
        {
            ecrireDxf.CopierFichier("25pot", false);
            ecrireDxf.CopierFichier("lc70", false);
            ecrireDxf.CopierFichier("pl70", false);
            ecrireDxf.CopierFichier("25df", false);


        }

        protected void LireFichierAmarrage()
        {
            string blockRacord;
            if (idTypeRaccordAmarrage == 1)
            {
                ecrireDxf.CopierFichier("TORT4049", false); blockRacord = "TORT4049";
            }
            else
            {
                ecrireDxf.CopierFichier("TORT2B4049", false); blockRacord = "TORT2B4049";
            }
            // The short anchor block is always built 0.5 m long.
            CreerBlockAmarrage("SC_Amarrage_court", 0.5f, "demi-moise50", blockRacord);
        }

        protected void CreerBlockAmarrage(string blocName, float longueur, string blocMoise, string blocRaccord)
        {
            // Everything in the block sits 0.1 below its origin, and the ring and half ledger sit
            // 0.014 above that.
            float decalageAmarrage = -0.1f * 1;
            int nbRaccord = 1;
            ecrireDxf.CopierFichier(blocMoise, false);
            ecrireDxf.CopierFichier(blocRaccord, false);
            ecrireDxf.CopierFichier("AnneauAncCrab", false);
            Block block = new Block(blocName);
            block.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, decalageAmarrage + 0.014f, 90));
            block.AddEntity(new Insert(blocRaccord, 0, 0, decalageAmarrage, 90));
            // Only lengths above 0.5 add a second coupler at -longueur. A length of 0.5 gets one
            // coupler and the short marker.
            if (longueur > 0.5f)
            {
                block.AddEntity(new Insert(blocRaccord, 0, -longueur, decalageAmarrage, 90));
                nbRaccord++;
            }
            block.AddEntity(new Insert(blocMoise, 0.053f, 0.17975f, decalageAmarrage + 0.014f, -90));
            if (longueur > 0.5f)
            {
                block.AddEntity(new Insert("repamlong", 0, -longueur, decalageAmarrage, 41, -1));
            }
            else
            {
                block.AddEntity(new Insert("repamcourt", 0, -longueur, decalageAmarrage, 41, -1));
            }
            ecrireDxf.documentDxf.blocks.addBlock(block);
            Liste_Imbrik bloc1 = new Liste_Imbrik(blocName, 0);
            // The nesting list counts the couplers as placed, one or two.
            bloc1.Add(new Liste_Imbrik(blocRaccord, nbRaccord));
            bloc1.Add(new Liste_Imbrik(blocMoise, 1));
            bloc1.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            ecrireDxf.blocksImb.Add(bloc1);
        }

        protected virtual void LireFichierDegagement()
        {
            // The search stops at the first clearance bay, and the four clearance blocks are
            // copied once if any exist.
            bool isDegagement = false;
            foreach (var row in structure.rows)
            {
                foreach (var maille in row.mailles)
                {
                    if (maille.isDegagement)
                    {
                        isDegagement = true;
                        break;
                    }
                }
                if (isDegagement)
                {
                    break;
                }
            }
            if (isDegagement)
            {
                ecrireDxf.CopierFichier("25pnp", false);
                ecrireDxf.CopierFichier("25p400", false);
                ecrireDxf.CopierFichier("25p500", false);
                ecrireDxf.CopierFichier("25p600", false);
            }
        }

        public virtual void ajouterPieceSupplementaire()
        {
            int nbTotDemiCrabe = 0;
            int nbTotCleCrabes = 0;

            // Pin and bolt counts follow the half-coupler total, so they are only counted when
            // idGoupilles is set. The key pin count stays 0 otherwise but is still added.
            if (idGoupilles > 0)
            {
                foreach (var piece in this.mesCompteursPiece)
                {
                    // Counters whose reference is one of these four add to the half-coupler total.
                    if (piece.piece.Reference == "250101-3" || piece.piece.Reference == "250102-1" || piece.piece.Reference == "250103-9" || piece.piece.Reference == "253027-7")
                    {
                        nbTotDemiCrabe += piece.nombreAuto;
                    }
                    if (piece.piece.Reference == "240000-0")
                    {
                        nbTotCleCrabes += piece.nombreAuto;
                    }
                }
            }

            // idGoupilles 1 adds S pins and 2 adds bolts, one per half coupler in each case. Other
            // values add neither.
            if (idGoupilles == 1)
            {
                addPieceCompteurs(Code_GoupilleS, "GOUPILLE S", nbTotDemiCrabe, 0);
            }
            else if (idGoupilles == 2)
            {
                addPieceCompteurs("NS2070-1", "Boulons 10x70", nbTotDemiCrabe, 0);
            }
            this.addPieceCompteurs("270009-4", "GOUPILLE S.60", nbTotCleCrabes, 0);

            if (structure.idTypeGC == 0)
            {
                var longueur = float.Parse(LongueurStructure.ToString());
                var largeur = float.Parse(LargeurStructure.ToString());
                // Assembly guardrails fill the length with as many 1.33 m sections as fit, then
                // 0.9 m sections for the rest. The width uses the same rule for both ends.
                // Example: 5 m long gives 3 of 1.30 and 1 of 0.90.
                var GC_1M30_Quantity = int.Parse(Math.Truncate(longueur / 1.33).ToString());
                var GC_0M90_Quantity = int.Parse(Math.Truncate((longueur % 1.33) / 0.9).ToString());
                var GC_1M30_Width_Quantity = 0;
                var GC_0M90_Width_Quantity = 0;
                // A 0.7 m width gets two retractable guardrails instead. A 2 m width always gets
                // four 0.90 sections.
                if (largeur == 0.7f)
                {
                    addPieceCompteurs("241007-4", "GC SECU RET 0.70 MONTAGE/EXPLO", 2, 0);
                }else if (largeur == 2f)
                {
                    GC_0M90_Width_Quantity = 4;
                }
                else
                {
                    // Example: a 2.5 m width gives 1 × 2 = 2 sections of 1.30 and 1 × 2 = 2 of
                    // 0.90, since 2.5 % 1.33 = 1.17.
                    GC_1M30_Width_Quantity = int.Parse((Math.Truncate(largeur / 1.33) * 2).ToString());
                    GC_0M90_Width_Quantity = int.Parse((Math.Truncate((largeur % 1.33) / 0.9) * 2).ToString());
                }
                
                
                // Length and width counts are summed for each section size.
                this.addPieceCompteurs("023699-2", "GC de montage de 1.30 m", GC_1M30_Quantity + GC_1M30_Width_Quantity, 0);
                this.addPieceCompteurs("023705-7", "GC de montage de 0.90 m", GC_0M90_Quantity + GC_0M90_Width_Quantity, 0);
            }

            if (isLevage)
            {
                int nbTotCollierCrabes = 0;
                // Lifting collars follow the total of four counted references, while the four
                // lifting rings are a fixed count.
                foreach (var piece in this.mesCompteursPiece)
                {
                    if (piece.piece.Reference == "198849-2" || piece.piece.Reference == "195549-1" || piece.piece.Reference == "199949-9" || piece.piece.Reference == "191449-8")
                    {
                        nbTotCollierCrabes += piece.nombreAuto;
                    }
                }
                addPieceCompteurs("198949-0", "Collier pour socle réglable", nbTotCollierCrabes, 0);
                addPieceCompteurs("023641-4", "Anneau de levage pour tube 49", 4, 0);
            }
        }


        public override om_Structure copier()
        {
            // The parameterless constructor builds a default tower first, and the fields set below
            // replace it. Fields not set here, such as typEscalier, the stair exit flags and the
            // per-side guardrail ids, keep the values that Initialisation or the field
            // initialisers give.
            om_StructureVolume newStr = new om_StructureVolume();
            newStr.cataloguePiece = this.cataloguePiece;
            newStr.collecPiece = this.collecPiece;
            if (configurationPoteau != null)
            {
                newStr.configurationPoteau = configurationPoteau.copier();
            }
            // structure is replaced by structure.copier(), so the default rows are dropped.
            newStr.structure = structure.copier();
            newStr.NomMateriel = this.NomMateriel;
            newStr.Commentaire = Commentaire;
            newStr.FichierPlan3D = FichierPlan3D;
            newStr.NomStructure = this.NomStructure;
            newStr.NbStructures = NbStructures;
            newStr.isLock = isLock;
            newStr.loaded = loaded;
            newStr.ListeVide = ListeVide;
            newStr.isPlancherBasPartout = this.isPlancherBasPartout;
            // This overrides the configuration copied above and sets it again for the current
            // floor height.
            newStr.configurationPoteau = this.configurationPoteau.copier(HauteurPlancher);
            newStr.LargeurStructure = this.LargeurStructure;
            newStr.LongueurStructure = this.LongueurStructure;
            newStr.HauteurPlancher = this.HauteurPlancher;
            newStr.idGoupilles = this.idGoupilles;
            newStr.typeCalage = this.typeCalage;
            // The counters are rebuilt against newStr, keeping both the automatic and the user
            // counts.
            foreach (CompteurPiece piece in this.mesCompteursPiece)
            {
                CompteurPiece newCompteurPiece = new CompteurPiece(newStr, piece.piece);
                newCompteurPiece.nombreAuto = piece.nombreAuto;
                newCompteurPiece.nombreUser = piece.nombreUser;
                newStr.mesCompteursPiece.Add(newCompteurPiece);
            }
            newStr.isPlancherAuto = this.isPlancherAuto;
            newStr.isPlancherDamier = this.isPlancherDamier;
            newStr.idTrappeAcces = this.idTrappeAcces;
            newStr.isPlancherTousNiv = this.isPlancherTousNiv;
            newStr.idMontDepInt = this.idMontDepInt;
            newStr.idMontDepExt = this.idMontDepExt;
            newStr.idFinitionInt = this.idFinitionInt;
            newStr.idFinitionExt = this.idFinitionExt;
            newStr.idTypeDepart = this.idTypeDepart;
            newStr.idTypeBase = this.idTypeBase;
            newStr.idProtecCouvreur = this.idProtecCouvreur;
            newStr.idTypeAmarrage = this.idTypeAmarrage;
            newStr.idTypeRaccordAmarrage = this.idTypeRaccordAmarrage;
            newStr.nbAmarrage = this.nbAmarrage;
            newStr.isLevage = this.isLevage;
            newStr.isDiagoAuto = this.isDiagoAuto;
            newStr.contreventementLarg = contreventementLarg.copier();
            newStr.contreventementLong = contreventementLong.copier();
            newStr.typeCalage = typeCalage;
            newStr.NomMateriel = this.NomMateriel;
            return newStr;
        }

        protected virtual string getBlocMoise(int index)
        {
            // index is the bay or row id minus 1. An index outside the table throws.
            return Constante.BlocMoise[index];
        }

        protected virtual string getBlocMoiseR(int index)
        {
            return Constante.BlocMoiseR[index];
        }

        protected virtual string getBlocGardeCorps(int index)
        {
            // Type 2 reads the Secu table and type 3 the Mds table. Any other type returns null.
            if (this.structure.idTypeGC == 2)
            {
                return Constante.BlocGcSecu[index];
            }
            else if (this.structure.idTypeGC == 3)
            {
                return Constante.BlocGcMds[index];
            }
            return null;
        }

        protected virtual string getBlocGardeCorpsInt(int index)
        {
            // Reading idTypeGCInt can set it from structure.idTypeGC on first use.
            if (this.idTypeGCInt == 2)
            {
                return Constante.BlocGcSecu[index];
            }
            else if (this.idTypeGCInt == 3)
            {
                return Constante.BlocGcMds[index];
            }
            return null;
        }

        protected virtual string getBlocGardeCorpsExt(int index)
        {
            if (this.idTypeGCExt == 2)
            {
                return Constante.BlocGcSecu[index];
            }
            else if (this.idTypeGCExt == 3)
            {
                return Constante.BlocGcMds[index];
            }
            return null;
        }

        protected virtual string getBlocPlinthe(int index)
        {
            return Constante.BlocPlinthe[index];
        }

        protected virtual string getBlocMontant(int index)
        {
            return Constante.BlocMontant[index];
        }

        protected string getLongueurMoise(int index)
        {
            return Constante.longueurMoise[index];
        }

        protected virtual string getBlocDiago(int index)
        {
            return Constante.BlocDiago[index];
        }

        protected virtual string getBlocPlancher(float L, float l)
        {
            // Sizes are turned into cm before the name is built. Example: 2.5 by 2 m gives
            // pl250200.
            L *= 100f;
            l *= 100f;
            // Block names are built from cm sizes. Lengths of 50 or less, and 180-long decks 35,
            // 50 or 180 wide, have no block and return null.
            if (L > 50 && !(L == 180 && (l == 35f || l == 50f || l == 180f)))
            {
                return "pl" + L + l;
            }
            return null;
        }

        protected virtual string getBlocPlancherBas(float longueurPlancher)
        {
            return getBlocPlancher(longueurPlancher, 0.7f);
        }

        protected virtual string getBlocPlancherBas(float longueurPlancher, float largeurPlancher)
        {
            return getBlocPlancher(longueurPlancher, 0.7f);
        }

        private string getBlocAccesStructure(float longueurAcces)
        {
            // Access decks beside the structure are 0.7 m wide. Example: 2.5 m with idTrappeAcces
            // 0 gives pantb25060e.
            return getBlocAcces(longueurAcces, 0.7f);
        }

        private string getBlocVoleeMarche(string typeEscalier, float longueur, float largeur)
        {
            // Any type other than the three named ones keeps the default name.
            string retour = "escalu650vol-courant";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                retour = "ESCALU650-1BD-1HD";
            }
            else if (typeEscalier.Equals(escalier10pAcier))
            {
                retour = "escc10m100";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                // Example: a 2 by 1.5 m MI bay gives esc200nvol200, and a 1.5 by 2.5 m one gives
                // esc150nvol200.
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nvol200";
                }
                else
                {
                    retour = "esc150nvol200";
                }
            }

            return retour;
        }

        private string getBlocVoleeGCEntreeG(string typeEscalier, float longueur, float largeur)
        {
            string retour = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nGC-eg";
                }
                else
                {
                    retour = "esc150nGC-eg";
                }
            }
            return retour;
        }

        private string getBlocVoleeGCSortieG(string typeEscalier, float longueur, float largeur)
        {
            string retour = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nGC-sg";
                }
                else
                {
                    retour = "esc150nGC-sg";
                }
            }
            return retour;
        }

        private string getBlocVoleeGCEntreeAV(string typeEscalier, float longueur, float largeur)
        {
            string retour = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nGC-eav";
                }
                else
                {
                    retour = "esc150nGC-eav";
                }
            }
            return retour;
        }

        private string getBlocVoleeGCSortieD(string typeEscalier, float longueur, float largeur)
        {
            string retour = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nGC-sd";
                }
                else
                {
                    retour = "esc150nGC-sd";
                }
            }
            return retour;
        }

        private string getBlocVoleeGCSortieAV(string typeEscalier, float longueur, float largeur)
        {
            string retour = "";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nGC-sav";
                }
                else
                {
                    retour = "esc150nGC-sav";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheHaute(string typeEscalier, float longueur, float largeur)
        {
            string retour = "escalu650vol-haut";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                retour = "ESCALU650-1BD-1HG";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200volee200-haut";
                }
                else
                {
                    retour = "esc150volee200-haut";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheHauteSortieAvant(string typeEscalier, float longueur, float largeur)
        {
            string retour = "ESCALU650-1BD-2H";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200volee200-haut-av";
                }
                else
                {
                    retour = "esc150volee200-haut-av";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheBasse(string typeEscalier, float longueur, float largeur)
        {
            string retour = "ESCALU650-2B-1HD";
            if (typeEscalier.Equals(escalier4pAlu))
            {
                retour = "ESCALU650-2B-1HD";
            }
            else if (typeEscalier.Equals(escalier10pAcier))
            {
                retour = "escc10m100";
            }
            else if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200volee200-bas";
                }
                else
                {
                    retour = "esc150volee200-bas";
                }
            }
            return retour;
        }

        private string getBlocGCLimonSortieCH(string typeEscalier, float longueur, float largeur)
        {
            string retour = "gcpmar";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                retour = "gcpmar";
            }
            return retour;
        }

        private string getBlocGCLimonSortieCB(string typeEscalier, float longueur, float largeur)
        {
            string retour = "gcpmdp";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                retour = "gcpmdp";
            }
            return retour;
        }

        private string getBlocGCLimonSortieFH(string typeEscalier, float longueur, float largeur)
        {
            string retour = "gcgm150ar";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "gcgm200ar";
                }
                else
                {
                    retour = "gcgm150ar";
                }
            }
            return retour;
        }

        private string getBlocGCLimonSortieFB(string typeEscalier, float longueur, float largeur)
        {
            string retour = "gcgm150dp";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "gcgm200dp";
                }
                else
                {
                    retour = "gcgm150dp";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheBasse050(string typeEscalier, float longueur, float largeur)
        {
            string retour = "esc150nvol050";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nvol050";
                }
                else
                {
                    retour = "esc150nvol050";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheBasse100(string typeEscalier, float longueur, float largeur)
        {
            string retour = "esc150nvol100";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nvol100";
                }
                else
                {
                    retour = "esc150nvol100";
                }
            }
            return retour;
        }

        private string getBlocVoleeMarcheBasse150(string typeEscalier, float longueur, float largeur)
        {
            string retour = "esc150nvol150";
            if (typeEscalier.Equals(escalier4pAcierMI))
            {
                if (longueur == 2 || largeur == 2)
                {
                    retour = "esc200nvol150";
                }
                else
                {
                    retour = "esc150nvol150";
                }
            }
            return retour;
        }

        protected virtual string getBlocAcces(float L, float l)
        {
            L *= 100f;
            l *= 100f;
            // idTrappeAcces 0 uses hatch decks under 100 cm wide and hatch or trapdoor decks
            // otherwise. 1 forces a trapdoor, except at 100 x under 100 cm. Any other value
            // returns a plain deck.
            if (this.idTrappeAcces == 0)
            {
                // Examples with idTrappeAcces 0: 1 by 0.7 m gives panta10060e, 2.5 by 0.7 gives
                // pantb25060e, 1 by 2 gives pl100200t, and 2.5 by 2 gives pl250200a.
                if (l < 100)
                {
                    if (L == 100)
                    {
                        return "panta" + L + "60e";
                    }
                    else
                    {
                        return "pantb" + L + "60e";
                    }
                }
                else
                {
                    if (L == 100)
                    {
                        return "pl" + L + l + "t";
                    }
                    else
                    {
                        return "pl" + L + l + "a";
                    }
                }
            }
            else if (this.idTrappeAcces == 1)
            {
                // With idTrappeAcces 1, only a 100 cm length under 100 cm wide keeps the hatch
                // block.
                if (L == 100 && l < 100)
                {
                    return "panta" + L + "60e";
                }
                return "pl" + L + l + "t";
            }
            else
            {
                return "pl" + L + l;
            }
        }

        protected virtual string getBlocDiagoHorizontale(float L, float l)
        {
            L *= 100f;
            l *= 100f;
            // Example: 2.5 by 2 m gives dpt200250, whichever order the sizes come in.
            return "dpt" + Math.Min(L, l) + Math.Max(L, l);
        }

        /// <summary>
        /// This maps the structure guardrail type onto the per-side id by shifting it down by one,
        /// with type 0 staying 0. The per-side getters cap the result at 1.
        /// </summary>
        protected virtual int getOldGc()
        {
            // Example: type 3 gives 2 and type 1 gives 0, and the per-side getters then cap the
            // result at 1.
            int retour = 0;
            if (this.structure.idTypeGC == 0)
            {
                retour = 0;
            }
            else
            {
                retour = this.structure.idTypeGC - 1;
            }
            return retour;
        }
    }
}
