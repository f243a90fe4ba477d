/*
 * Builds and draws one level of a mesh: initNiveau first runs initBloc, which picks block names
 * from the width, height, floor type and configuration and has ecrireDxf and configFacadier copy
 * the matching block files, then the add methods create frame, guardrail, floor or access, plinth
 * and anchor elements placed from X, Z and the width. The tracer overrides of NiveauFacadier and
 * NiveauFacadierHaut add the created elements to a Plan, while NiveauFacadierVide draws nothing. A
 * level with access also puts access rails on niveauDessous, which that lower level draws. copier
 * builds a same-type level through copierNiv.
 */
using Noemi.Metier;
using Noemi.Utilitaires;
using System;
using System.Xml.Serialization;

namespace Noemi.Metier.Facadier
{
    /// <summary>
    /// Registers the subclasses with XmlSerializer so a field typed INiveau, such as niveauDessous,
    /// can be written and read back holding any of these level types.
    /// </summary>
    [XmlInclude(typeof(NiveauFacadier))]
    [XmlInclude(typeof(NiveauFacadierBas))]
    [XmlInclude(typeof(NiveauFacadierHaut))]
    [XmlInclude(typeof(NiveauFacadierHaut))]
    [XmlInclude(typeof(NiveauFacadierVide))]
    [XmlInclude(typeof(NiveauConsole))]
    [XmlInclude(typeof(NiveauDepartPassagePieton))]
    [XmlInclude(typeof(NiveauBasPassagePieton))]
    public class INiveau: ITracable, IChildItem<StructureMaille>
    {
        /// <summary>
        /// Level below this one; when isAcces is set, initNiveau of NiveauFacadier and
        /// NiveauFacadierHaut adds access rails to it, so it must be non-null then and be drawn
        /// after that call for the rails to appear.
        /// </summary>
        public INiveau niveauDessous;
        public string typePlancher;

        /// <summary>
        /// Parity sets the access orientation in initNiveau: 3 gives a rotated access, while 0, 2
        /// and negative odd values (-1 % 2 is -1 in C#) do not.
        /// </summary>
        public int etage = 0;

        /// <summary>
        /// Receives every CopierFichier call made while block names are chosen, so it must be set
        /// before initBloc; being XmlIgnore, it is not restored by deserialization.
        /// </summary>
        [XmlIgnore]
        public om_CreaDxf ecrireDxf;

        public string BlocGC=null;
        public string BlocGCCote = null;

        /// <summary>
        /// Rail and plinth elements stay null until the matching add method builds them, and the
        /// tracer overrides skip the null ones.
        /// </summary>
        public BlocFacadierClassique lisseInt = null;
        public BlocFacadierClassique lisseExt = null;

        public BlocFacadierClassique lisseAccesInt = null;
        public BlocFacadierClassique lisseAccesExt = null;

        public BlocFacadierClassique plintheExt = null;
        public BlocFacadierClassique plintheInt = null;

        public BlocFacadierClassique plintheDroite = null;
        public BlocFacadierClassique plintheGauche = null;

        /// <summary>
        /// Frames built by addCadre; isCadreG and isCadreD report whether each exists.
        /// </summary>
        protected CadreFacadier cadreG = null;
        protected CadreFacadier cadreD = null;

        /// <summary>
        /// Owning mesh, reached through the explicit IChildItem parent property below and not
        /// written to XML.
        /// </summary>
        [XmlIgnore]
        public StructureMaille myMaille { get; internal set; }

        /// <summary>
        /// These block names are not written to XML; most are set by initBloc and read by the add
        /// methods, so an add call made before initBloc places an element with a null or stale
        /// name.
        /// </summary>
        [XmlIgnore]
        public string blocCadre;
        [XmlIgnore]
        public string blocDiag;
        [XmlIgnore]
        public string blocAcces;
        [XmlIgnore]
        public string blocPlancher;
        [XmlIgnore]
        public string blocAmarrageD;
        [XmlIgnore]
        public string blocAmarrageG;
        [XmlIgnore]
        public string blocLisseEtrier;
        [XmlIgnore]
        public string blocLisse;
        [XmlIgnore]
        public string blocPlinthe;
        [XmlIgnore]
        public string blocPlintheCote;
        [XmlIgnore]
        public string blocPassagePieton;

        /// <summary>
        /// gardeCorpsInt and gardeCorpsExt come from addGC and addGCExt with the level width as
        /// length, gardeCorpsG and gardeCorpsD from the side methods with a fixed length of 80.
        /// </summary>
        protected GardeCorpsFacadier gardeCorpsInt = null;
        protected GardeCorpsFacadier gardeCorpsExt = null;
        protected GardeCorpsFacadier gardeCorpsG = null;
        protected GardeCorpsFacadier gardeCorpsD = null;

        /// <summary>
        /// One initNiveau run creates either plancher or acces, chosen by isAcces.
        /// </summary>
        protected AmarrageFacadier amarrageD = null;
        protected AmarrageFacadier amarrageG = null;
        protected PlancherFacadier plancher = null;
        protected AccesFacadier acces = null;

        protected DiagFacadier diag = null;
        protected DiagFacadier diagExt = null;
        protected DiagFacadier diagInverse = null;
        protected DiagFacadier diagInverseExt = null;
       

        // FLAGS
        public virtual bool isPlancher { get; set; }

        /// <summary>
        /// Flags are virtual so NiveauFacadierVide can read false for the element flags whatever
        /// value was assigned.
        /// </summary>
        public virtual bool isAcces { get; set; }

        public virtual bool isDiag { get; set; }

        public virtual bool isDiagInverse { get; set; }

        public virtual bool isAmarrage { get; set; }

        public virtual bool isAmarrageG { get; set; }

        /// <summary>
        /// When false on an arrival level, the subclass initBloc overrides switch blocCadre to
        /// 45CC80; addCadre also reads it.
        /// </summary>
        public virtual bool niveauVoisinHaut { get; set; }

        /// <summary>
        /// Only when set does addCadre build the left frame and initNiveau add the left guardrail,
        /// plinth and, together with isAmarrageG, the left anchor.
        /// </summary>
        public virtual bool isMailleDebut { get; set; }
        
        /// <summary>
        /// When set, initNiveau adds the right side guardrail and plinth, and initBloc picks
        /// SC_Amarrage_long instead of SC_Amarrage_court for blocAmarrageD.
        /// </summary>
        public virtual bool isArriveeMaille { get; set; }

        public virtual bool isArriveeNiveau { get; set; }
        public virtual bool isDepartNiveau { get; set; }

        public virtual bool isGCExt { get; set; }

        public virtual bool isRotationAcces { get; set; }

        public virtual string typeDiag { get; set; }
        public virtual string typeGC { get; set; }

        /// <summary>
        /// In the subclass initNiveau, isConsoleInt suppresses addGCExt and addPlintheExt, and
        /// isConsoleExt suppresses addGC and addPlinthe.
        /// </summary>
        public virtual bool isConsoleInt { get; set; }
        public virtual bool isConsoleExt { get; set; }
        public int tailleConsoleInt { get; set; }
        public int tailleConsoleExt { get; set; }

        // configurations dynamique
        public ConfigurationFacadier configFacadier { get; set; }

        //carac niveau
        public int cmLargeurMaille { get; set; }
        /// <summary>
        /// The width enters block names as digits and element offsets divided by 100f: 250 gives
        /// names such as pab25072 and an X offset of 2.5; the height only enters the diagonal name.
        /// </summary>
        public int cmHauteurNiveau { get; set; }

        public bool isCadreG {
            get
            {
                return (cadreG != null);
            }
        }

        public bool isCadreD {
            get
            {
                return (cadreD != null);
            }
        }

        /// <summary>
        /// Either this or typeGC equal to extInt makes the subclass initNiveau add the exterior
        /// guardrail and plinth and, with access, the inner access rail on the level below.
        /// </summary>
        public bool gcInt { get; set; }

        /// <summary>
        /// Level origin, not serialized; each element position is computed from X and Z, with
        /// right-end elements at X + cmLargeurMaille / 100f.
        /// </summary>
        [XmlIgnore]
        public float X { get; set; }
        [XmlIgnore]
        public float hauteur { get; set; }
        [XmlIgnore]
        public float Z { get; set; }

        public virtual void tracer(Plan myPlan)
        {}

        /// <summary>
        /// Maps the IChildItem parent onto myMaille, so setting either one sets the other.
        /// </summary>
        StructureMaille IChildItem<StructureMaille>.parent
        {
            get { return myMaille; }
            set { myMaille = value; }
        }

        /// <summary>
        /// remplit le niveau d'elements (cadre,gc,plancher et tout même acces et diag)
        /// </summary>
        public virtual void initNiveau() {
            //initialise les bloc(nettoie les anciens classé par typeConfig)
            initBloc();
            // Uses blocCadre, which the subclass initBloc overrides have just set.
            addCadre();

            // A level flagged as both mesh start and arrival gets side guardrails and plinths at
            // both ends.
            if (isArriveeMaille)
            {
                addGCCoteD();
                addPlintheCoteD();
            }
            if (isMailleDebut)
            {
                addGCCoteG();
                addPlintheCoteG();
            }
            // Access and floor exclude each other; etage 1 gives addAcces(true) at X with angle 0,
            // etage 2 the right-end placement at angle 180.
            if (isAcces)
            {
                addAcces((etage % 2) == 1);
                isRotationAcces = !isRotationAcces;
            }
            else
                addPlancher();

            // addAmarrageG builds nothing unless isMailleDebut is also set, so a left anchor needs
            // both flags.
            if (isAmarrageG)
                addAmarrageG(this.isMailleDebut);

            if (isAmarrage)
                addAmarrage();
        }

        /// <summary>
        /// cree les blocs pr chq nveau
        /// </summary>
        public virtual void initBloc()
        {
            // Widths under 100 are padded to three digits in the rail and plinth names, e.g. 80
            // gives LRF080, LF080 and PLF080, while 250 gives LRF250; the access, floor and
            // diagonal names use no padding.
            string idCm = "";

            if (cmLargeurMaille < 100)
                idCm = "0";

            // GC INFERIEUR - INTERIEUR
            blocLisse = "LRF" + idCm + cmLargeurMaille.ToString();
            // Each name here is copied with false; among the direct calls, only the floor block of
            // the acier and double types is copied with true.
            ecrireDxf.CopierFichier(blocLisse, false);
            blocLisseEtrier = "LF" + idCm + cmLargeurMaille.ToString();
            ecrireDxf.CopierFichier(blocLisseEtrier, false);
            blocPlinthe = "PLF" + idCm + cmLargeurMaille.ToString();
            ecrireDxf.CopierFichier(blocPlinthe, false);

            // plinthes droite et gauche
            blocPlintheCote = "PLF080";
            ecrireDxf.CopierFichier("PLF080",false);

            //on ajoute les BLOC AU DOCUMENT NETTOYE

            if (this.isArriveeMaille)
                blocAmarrageD = "SC_Amarrage_long";
            else
                blocAmarrageD = "SC_Amarrage_court";

            // The left anchor block is fixed, while the right one depends on isArriveeMaille.
            blocAmarrageG = "SC_Amarrage_long";

            // Each of these helpers copies its block file as a side effect, so they also need
            // ecrireDxf, and the floor helper needs typePlancher.
            blocDiag = getBlocDiag();

            blocPlancher = getBlocPlancher();

            blocAcces = getBlocAcces();

            // The configuration copies the guardrail blocks itself, for the level width and then
            // for 80, the fixed side guardrail length, and 45.
            configFacadier.copierBlocGC(cmLargeurMaille,ecrireDxf); // ne remplit plus bloc mais met on copie le fichier directement

            configFacadier.copierBlocGC(80, ecrireDxf);
            configFacadier.copierBlocGC(45, ecrireDxf);
        }

        /// <summary>
        /// The access name is pantb, the unpadded width and 72e, e.g. 80 gives pantb8072e.
        /// </summary>
        private string getBlocAcces()
        {
            string _blocAcces = "pantb" + cmLargeurMaille.ToString() + "72e";

            ecrireDxf.CopierFichier(_blocAcces, false);

            return _blocAcces;
        }

        /// <summary>
        /// Defaults to pab + width + 72 and switches to mpa or mpab + width + 80 for the acier and
        /// double types, the only cases copied with the gris flag; typePlancher must not be null
        /// since Equals is called on it.
        /// </summary>
        private string getBlocPlancher()
        {
            string _blocPlancher = "pab" + cmLargeurMaille.ToString() + "72";
            bool isGris = false;

            if (typePlancher.Equals("acier"))
            {
                _blocPlancher = "mpa" + cmLargeurMaille.ToString() + "80";
                isGris = true;
            }
            else if (typePlancher.Equals("double"))
            {
                _blocPlancher = "mpab" + cmLargeurMaille.ToString() + "80";
                isGris = true;
            }

            ecrireDxf.CopierFichier(_blocPlancher, isGris);

            return _blocPlancher;
        }
            
        /// <summary>
        /// Prefix DFV for the classiqueMDS configuration, d otherwise, then width and height as
        /// plain digits: width 250 and height 200 give d250200 or DFV250200.
        /// </summary>
        private string getBlocDiag()
        {
            string lettreDiag = "d";

            if (configFacadier.idConfig == "classiqueMDS")
                lettreDiag = "DFV";

            string _blocDiag = lettreDiag + this.cmLargeurMaille.ToString() + this.cmHauteurNiveau.ToString();

            if (isDepartNiveau)
                _blocDiag = lettreDiag + this.cmLargeurMaille.ToString() + this.cmHauteurNiveau.ToString();

            ecrireDxf.CopierFichier(_blocDiag, false);

            return _blocDiag;
        }

        /// <summary>
        /// initialise une liste d'element du bloc cadre
        /// GD ou CD
        /// </summary>
        public virtual void addCadre()
        {
           
            // The left frame is built only at the mesh start; the right frame at X + width/100 is
            // built on each call, both 1 below Z.
            PointInsert position;

            if (this.isMailleDebut)
            {
                 position = new PointInsert();
                 position.X = this.X;
                 position.X = this.X;
                 position.Y = 0;
                 position.Z = this.Z - 1;
                 position.mirror = Mirror.none;
                 position.angle = 0;
                 this.cadreG = new CadreFacadier(position, blocCadre);

                 // blocCadre changes after cadreG was built with the earlier name, so the new
                 // value reaches only cadreD below and later readers.
                 if (this.isArriveeNiveau && !this.isGCExt && niveauVoisinHaut)  // cadre avec un trou
                 {
                      blocCadre = "45CT80";  
                 }
            }

            position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0;
            position.Z = this.Z - 1f;
            position.mirror = Mirror.none;
            position.angle = 0;
            this.cadreD = new CadreFacadier(position, blocCadre);
        }

        /// <summary>
        /// initialise une liste d'element du bloc GC
        /// GD ou GC
        /// </summary>
        public virtual void addGC()
        {
            // Inner guardrail at the left end on Y 0, one above Z, with the level width as length.
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0;
            position.Z = this.Z+1;
            position.mirror = Mirror.none;
            position.angle =0;
            gardeCorpsInt = new GardeCorpsFacadier(position, configFacadier, this.cmLargeurMaille); //carac specifique
        }

        /// <summary>
        /// Exterior guardrail on Y 0.8, anchored at the right end X + width/100 and turned 180.
        /// </summary>
        public virtual void addGCExt()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0.8f;
            position.Z = this.Z+1 ;
            position.mirror = Mirror.none;
            position.angle = 180;
            this.gardeCorpsExt = new GardeCorpsFacadier(position, configFacadier, this.cmLargeurMaille);
        }

        // gardes corps cotes pour moises
        public virtual void addGCCoteD(bool isInte) { }
        public virtual void addGCCoteG(bool isInte) { }

        // plinthes pour moises
        public virtual void addPlinthe(bool isInterieur) { }
        public virtual void addPlintheCoteG(bool isInterieur) { }
        public virtual void addPlintheCoteD(bool isInterieur) { }
        /// <summary>
        /// GC a droite de la maille d'arrivee en rotation 90 
        /// </summary>
        public virtual void addGCCoteD()
        {
            // Right side guardrail at the right end, angle 90, with length 80 instead of the level
            // width, so its name ends in 080.
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0;
            position.Z = this.Z+1;
            position.mirror = Mirror.none;
            position.angle = 90;
            gardeCorpsD = new GardeCorpsFacadier(position, configFacadier,80);
        }

        /// <summary>
        /// GC a gauche de la maille de debut en rotation 270
        /// </summary>
        public virtual void addGCCoteG()
        {
            // Left side guardrail at X on Y 0.8, angle 270, also with length 80.
            PointInsert position = new PointInsert();
            position.X = this.X ;
            position.Y = 0.8f;
            position.Z = this.Z + 1;
            position.mirror = Mirror.none;
            position.angle = 270;
            gardeCorpsG = new GardeCorpsFacadier(position, configFacadier, 80);
        }

        /// <summary>
        /// Builds nothing when isDiag is false; the tracer overrides draw diag or diagInverse
        /// without a null check when isDiag is set, so this must run before drawing in that case.
        /// </summary>
        public void addDiag() {
            if (isDiag && !isDiagInverse)
                addDiagPlan();
            else if (isDiag && isDiagInverse)
                addDiagInversePlan();
        }

        /// <summary>
        /// Same choice for the exterior side on Y 0.8, whose elements are drawn only when non-null.
        /// </summary>
        public void addDiagExt()
        {
            if (isDiag && !isDiagInverse)
                addDiagPlanExt();
            else if (isDiag && isDiagInverse)
                addDiagInversePlanExt();
        }

        public virtual void addDiagPlan()
        {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 0;
            diag = new DiagFacadier(position, blocDiag);
        }

        /// <summary>
        /// Inverse diagonals start at the right end and are placed with mirrorY and angle 180,
        /// using the same blocDiag as the plain one.
        /// </summary>
        public virtual void addDiagInversePlan()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0;
            position.Z = this.Z;
            position.mirrorY = true;
            position.angle = 180;
            diagInverse = new DiagFacadier(position, blocDiag);
        }

        public virtual void addDiagPlanExt()
        {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0.8f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 0;
            diagExt = new DiagFacadier(position, blocDiag);
        }

        public virtual void addDiagInversePlanExt()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0.8f;
            position.Z = this.Z;
            position.mirrorY = true;
            position.angle = 180;
            diagInverseExt = new DiagFacadier(position, blocDiag);
        }

        public virtual void addPlancher()
        {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 0;
            plancher = new PlancherFacadier(position, blocPlancher);
        }

        public virtual void addPlancher(bool isInterieur) { }

        /// <summary>
        /// Right anchor at the right end on Y 0.8, 0.2 below Z, with the block chosen by
        /// isArriveeMaille.
        /// </summary>
        public virtual void addAmarrage()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (this.cmLargeurMaille / 100f);
            position.Y = 0.8f;
            position.Z = this.Z - 0.2f;
            position.mirror = Mirror.none;
            position.angle =0 ;
            amarrageD = new AmarrageFacadier(position, blocAmarrageD);

        }

        /// <summary>
        /// With false it leaves amarrageG as it was.
        /// </summary>
        public virtual void addAmarrageG(bool isMailleDebut)
        {
            if (isMailleDebut == true)
            {
                PointInsert position = new PointInsert();
                position.X = this.X;
                position.Y = 0.8f;
                position.Z = this.Z - 0.2f;
                position.mirror = Mirror.none;
                position.angle = 0;
                amarrageG = new AmarrageFacadier(position, blocAmarrageG);
            }

        }

        /// <summary>
        /// Inner plinth at the left end on Y 0 with the width-dependent blocPlinthe; addPlintheExt
        /// places the same block at the right end on Y 0.8 with angle 180.
        /// </summary>
        public virtual void addPlinthe() {

            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 0;
            plintheInt = new BlocFacadierClassique(position, blocPlinthe);
        }

        public virtual void addPlintheExt()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0.8f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 180;
            plintheExt = new BlocFacadierClassique(position, blocPlinthe);
        }

        /// <summary>
        /// Side plinths use the fixed blocPlintheCote: the right one at the right end on Y 0.8 with
        /// angle 270, the left one at X on Y 0 with angle 90.
        /// </summary>
        public virtual void addPlintheCoteD()
        {
            PointInsert position = new PointInsert();
            position.X = this.X + (cmLargeurMaille / 100f);
            position.Y = 0.8f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 270;
            plintheDroite = new BlocFacadierClassique(position, blocPlintheCote);
        }

        public virtual void addPlintheCoteG()
        {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 90;
            plintheGauche = new BlocFacadierClassique(position, blocPlintheCote);
        }

        /// <summary>
        /// Stirrup rails use blocLisseEtrier at Z; lisseInt sits on Y 0.8 and lisseExt on Y 0.
        /// </summary>
        public void addLisseInt() {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0.8f;
            position.Z = this.Z ;
            position.mirror = Mirror.none;
            position.angle = 0;

            lisseInt = new BlocFacadierClassique(position, this.blocLisseEtrier);
        }

        public void addLisseExt()
        {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0f;
            position.Z = this.Z;
            position.mirror = Mirror.none;
            position.angle = 0;

            lisseExt = new BlocFacadierClassique(position, this.blocLisseEtrier);
        }

        /// <summary>
        /// Access rails use blocLisse one above Z and are placed on niveauDessous by the subclass
        /// initNiveau when the level above has access.
        /// </summary>
        public virtual void addLisseAccesInt() {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0.8f;
            position.Z = this.Z + 1;
            position.mirror = Mirror.none;
            position.angle = 0;

            lisseAccesInt = new BlocFacadierClassique(position, this.blocLisse);
        }
        public virtual void addLisseAccesExt() {
            PointInsert position = new PointInsert();
            position.X = this.X;
            position.Y = 0f;
            position.Z = this.Z + 1;
            position.mirror = Mirror.none;
            position.angle = 0;

            lisseAccesExt = new BlocFacadierClassique(position, this.blocLisse);
        }

        /// <summary>
        /// true places the access at X on Y 0 with angle 0; false anchors it at the right end on Y
        /// 0.8 with angle 180.
        /// </summary>
        public virtual void addAcces(bool isRotate)
        {
            //isrotate true ou false selon l'etage //rotation exterieur

            if (isRotate )
            {
                PointInsert position = new PointInsert();
                position.X =this.X;
                position.Y = 0;
                position.Z = this.Z;
                position.mirror = Mirror.none;
                position.angle = 0;

                this.acces = new AccesFacadier(position, blocAcces);
            }
            else
            {
                PointInsert position = new PointInsert();
                position.X = this.X + (this.cmLargeurMaille / 100f);
                position.Y = 0.8f;
                position.Z = this.Z;
                position.mirror = Mirror.none;
                position.angle = 180;

                this.acces = new AccesFacadier(position, blocAcces);
            }

        }

        /// <summary>
        /// Returns a plain INiveau; NiveauFacadierVide, NiveauFacadier and NiveauFacadierHaut
        /// override it to create their own type and then reuse copierNiv.
        /// </summary>
        public virtual INiveau copier()
        {
            INiveau ni = new INiveau();

            copierNiv(ni);

            return ni;
        }

        /// <summary>
        /// Fields not assigned here, such as the mesh-role flags, niveauDessous, typePlancher,
        /// ecrireDxf and the rail, plinth and lisse block names, keep their defaults in the copy,
        /// and so does every element but the frames.
        /// </summary>
        protected virtual void copierNiv(INiveau newNiv)
        {
            newNiv.isPlancher = this.isPlancher;
            newNiv.isAcces = this.isAcces;
            newNiv.isDiag = this.isDiag;
            newNiv.isDiagInverse = this.isDiagInverse;
            newNiv.isAmarrage = this.isAmarrage;
            newNiv.isAmarrageG = this.isAmarrageG;

            newNiv.cmLargeurMaille = this.cmLargeurMaille;
            newNiv.cmHauteurNiveau = this.cmHauteurNiveau;

            // The frames are copied by reference, so both levels hold the same CadreFacadier
            // objects.
            newNiv.cadreG = this.cadreG;
            newNiv.cadreD = this.cadreD;

            newNiv.blocCadre = this.blocCadre;
            newNiv.blocDiag = this.blocDiag;
            newNiv.blocAcces = this.blocAcces;
            newNiv.blocPlancher = this.blocPlancher;
            newNiv.blocAmarrageD = this.blocAmarrageD;
            newNiv.blocAmarrageG = this.blocAmarrageG;

            newNiv.X = this.X;
            newNiv.hauteur = this.hauteur;
            newNiv.Z = this.Z;


            newNiv.isConsoleInt = this.isConsoleInt;
            newNiv.isConsoleExt = this.isConsoleExt;
            newNiv.tailleConsoleInt = this.tailleConsoleInt;
            newNiv.tailleConsoleExt = this.tailleConsoleExt;

            // The configuration is duplicated through its own copier, which needs configFacadier
            // to be non-null.
            newNiv.configFacadier=this.configFacadier.copier();
        }
    }

    /// <summary>
    /// Level with nothing drawn: its element flags read false and its tracer is empty, though the
    /// inherited initNiveau still creates elements, for example the floor since isAcces reads
    /// false.
    /// </summary>
    public class NiveauFacadierVide : INiveau
    {
        public override bool isPlancher
        { get { return false; } }

        public override bool isAcces
        { get { return false; } }

        public override bool isDiag
        { get { return false; } }

        public override bool isDiagInverse
        { get { return false; } }

        public override bool isAmarrage
        { get { return false; } }

        public override bool isAmarrageG
        { get { return false; } }

        public NiveauFacadierVide() : base() { }

        public override void initBloc()
        {

            // Empty name by default; any of the four rules below, all of which require
            // isArriveeNiveau, switches it to 45CC80.
            blocCadre = "";

            if ((isMailleDebut && isArriveeNiveau))
                blocCadre = "45CC80";

            if(isArriveeMaille && isArriveeNiveau)
                blocCadre = "45CC80";

            if (isArriveeNiveau && isGCExt)
                blocCadre = "45CC80";

            if (isArriveeNiveau && !niveauVoisinHaut)
                blocCadre = "45CC80";

            base.initBloc();
        }

        public override void tracer(Plan myPlan)
        {}

        public override INiveau copier()
        {
            NiveauFacadierVide ni = new NiveauFacadierVide();

            base.copierNiv(ni);

            return ni;
        }
    }

    /// <summary>
    /// Drawn level: after the base setup it adds the guardrail and plinth pairs allowed by typeGC,
    /// gcInt and the console flags, and its tracer draws the elements that exist.
    /// </summary>
    public class NiveauFacadier : INiveau
    {
        public NiveauFacadier() : base() { }

        public override void initNiveau()
        {
            base.initNiveau();

            // The exterior pair needs typeGC extInt or gcInt and no interior console, the inner
            // pair only no exterior console: typeGC extInt with isConsoleExt gives only the
            // exterior pair.
            if (typeGC == "extInt" || gcInt)
            {
                if (!isConsoleInt)
                {
                    addGCExt();
                    addPlintheExt();
                }
            }
            if(!isConsoleExt)
            {
                addGC();
                addPlinthe();
            }


            //les lisses Acces ajoutées a l'etage d'au dessous
            if(isAcces)
            {
                // The exterior access rail is always added below, the inner one only with the
                // exterior guardrail option.
                this.niveauDessous.addLisseAccesExt();
                if(typeGC == "extInt" || gcInt)
                    this.niveauDessous.addLisseAccesInt();
            }
        }

        public override void initBloc()
        {
            // Fixed frame name, set before the base initBloc so the addCadre that follows in
            // initNiveau uses it.
            this.blocCadre = "45CC80";
            base.initBloc();
        }

        public override void tracer(Plan myPlan)
        {

            // Drawing order is frames, guardrails, diagonals, floor or access, anchors, access
            // rails, stirrup rails, plinths; each is added only when it exists, except diag and
            // diagInverse, which depend on isDiag.
            if (this.isCadreD)
                cadreD.tracer(myPlan);
            if (this.isCadreG)
                cadreG.tracer(myPlan);

            if (this.gardeCorpsInt != null)
                gardeCorpsInt.tracer(myPlan);
            if (gardeCorpsExt != null)
                gardeCorpsExt.tracer(myPlan);
            if (gardeCorpsG != null)
                gardeCorpsG.tracer(myPlan);
            if (gardeCorpsD != null)
                gardeCorpsD.tracer(myPlan);

            // DIAG NEW
            if (isDiag && !isDiagInverse)
                diag.tracer(myPlan);
            if (isDiag && isDiagInverse)
                diagInverse.tracer(myPlan);

            if (isDiag && !isDiagInverse && diagExt != null)
                diagExt.tracer(myPlan);
            if (isDiag && isDiagInverse && diagInverseExt != null)
                diagInverseExt.tracer(myPlan);

            // OU PAS
            if (plancher != null)
                this.plancher.tracer(myPlan);

            if (acces != null)
                this.acces.tracer(myPlan);

            if (amarrageD != null)
                amarrageD.tracer(myPlan);
            if (amarrageG != null)
                amarrageG.tracer(myPlan);


            // pour lisses d'acces dernier niveau de maille
            if (lisseAccesExt != null)
                lisseAccesExt.tracer(myPlan);
            if (lisseAccesInt != null)
                lisseAccesInt.tracer(myPlan);

            // lisse : etrier
            if (lisseExt != null)
                lisseExt.tracer(myPlan);
            if (lisseInt != null)
                lisseInt.tracer(myPlan);


            if (plintheExt != null)
                plintheExt.tracer(myPlan);
            if (plintheInt != null)
                plintheInt.tracer(myPlan);

            if (plintheGauche != null)
                plintheGauche.tracer(myPlan);
            if (plintheDroite != null)
                plintheDroite.tracer(myPlan);

        }

        public override INiveau copier()
        {
            NiveauFacadier ni = new NiveauFacadier();

            base.copierNiv(ni);

            return ni;
        }

    }

    /// <summary>
    /// Builds and draws its elements exactly as NiveauFacadier does; only the frame name rule
    /// differs.
    /// </summary>
    public class NiveauFacadierHaut : INiveau
    {
        public NiveauFacadierHaut() : base() { }

        public override void initNiveau()
        {
            base.initNiveau();

            if (typeGC == "extInt" || gcInt)
            {
                if (!isConsoleInt)
                {
                    addGCExt();
                    addPlintheExt();
                }
            }
            if(!isConsoleExt)
            {
                addGC();
                addPlinthe();
            }

            //les lisses Acces ajoutées a l'etage d'au dessous
            if (isAcces)
            {
                this.niveauDessous.addLisseAccesExt();
                if(typeGC == "extInt" || gcInt)
                    this.niveauDessous.addLisseAccesInt();
            }
        }

        public override void initBloc()
        {
            // Starts from 45CT80 and switches to 45CC80 under the same four arrival-level rules as
            // NiveauFacadierVide: isArriveeNiveau with niveauVoisinHaut false gives 45CC80, while
            // a non-arrival level keeps 45CT80.
            this.blocCadre = "45CT80";

            if ((isMailleDebut && isArriveeNiveau))
                blocCadre = "45CC80";

            if (isArriveeMaille && isArriveeNiveau)
                blocCadre = "45CC80";

            if (isArriveeNiveau && isGCExt)
                blocCadre = "45CC80";

            if (isArriveeNiveau && !niveauVoisinHaut)
                blocCadre = "45CC80";

            base.initBloc();
        }

        /// <summary>
        /// Same order and the same null checks as NiveauFacadier.tracer.
        /// </summary>
        public override void tracer(Plan myPlan)
        {

            if (isCadreD)
                cadreD.tracer(myPlan);
            if (this.isCadreG)
                cadreG.tracer(myPlan);

            if (gardeCorpsInt != null)
                gardeCorpsInt.tracer(myPlan);
            if (gardeCorpsExt != null)
                gardeCorpsExt.tracer(myPlan);
            if (gardeCorpsG != null)
                gardeCorpsG.tracer(myPlan);
            if (gardeCorpsD != null)
                gardeCorpsD.tracer(myPlan);

            // DIAG NEW
            if (isDiag && !isDiagInverse)
                diag.tracer(myPlan);
            if (isDiag && isDiagInverse)
                diagInverse.tracer(myPlan);

            if (isDiag && !isDiagInverse && diagExt != null)
                diagExt.tracer(myPlan);
            if (isDiag && isDiagInverse && diagInverseExt != null)
                diagInverseExt.tracer(myPlan);

            // OU PAS
            if (plancher != null)
                plancher.tracer(myPlan);

            if (acces != null)
                acces.tracer(myPlan);

            if (amarrageD != null)
                amarrageD.tracer(myPlan);
            if (amarrageG != null)
                amarrageG.tracer(myPlan);

            // pour lisses d'acces dernier niveau de maille
            if (lisseAccesExt != null)
                lisseAccesExt.tracer(myPlan);
            if (lisseAccesInt != null)
                lisseAccesInt.tracer(myPlan);

            // lisse : etrier
            if (lisseExt != null)
                lisseExt.tracer(myPlan);
            if (lisseInt != null)
                lisseInt.tracer(myPlan);


            if (plintheExt != null)
               plintheExt.tracer(myPlan);
            if (plintheInt != null)
                plintheInt.tracer(myPlan);

            if (plintheGauche != null)
                plintheGauche.tracer(myPlan);
            if (plintheDroite != null)
                plintheDroite.tracer(myPlan);
        }

        public override INiveau copier()
        {
            NiveauFacadierHaut ni = new NiveauFacadierHaut();

            base.copierNiv(ni);

            return ni;
        }
    }

}
