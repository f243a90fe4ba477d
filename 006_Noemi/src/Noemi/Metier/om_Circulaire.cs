/*
 * Models a ring of tower modules set around a circular tank, and turns its parameters into a DXF
 * drawing and piece counts. Initialisation fills in the defaults, then derives the mesh layout
 * (mailleChoisie) and the access count from them. CreerDocumentDxf runs a fixed sequence: post
 * heights, then library and composite blocks (which set BlocPied, BlocVario and BlocCaleButon),
 * then tower building and drawing in Insertion_Entitees, then title frames, and last the viewports
 * and dimensions, which read premiereTourSansEtage set during insertion. construireListeTour walks
 * the ring cell by cell, alternating diagonal direction and tie position, and places access towers
 * from a running distance. copier builds an independent copy with recreated settings and piece
 * counters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Noemi.DXF;
using System.Windows.Media.Media3D;
using System.Drawing;
using static Noemi.Metier.om_Structure;
using Noemi.Metier.Circulaire;
using PdfSharpCore.Drawing;
using PdfSharpCore.Pdf.Advanced;

namespace Noemi.Metier
{
    /// <summary>
    /// The XmlIgnore fields hold generated block names, the mesh size table and the reference
    /// variopan. They are filled by field initialisers or during DXF creation, not read back from
    /// XML.
    /// </summary>
    public class om_Circulaire : om_Structure, IConfigurationPoteauCrabe
    {
        #region attribut
        /// <summary>
        /// Written into NomMateriel by Initialisation.
        /// </summary>
        public const string NomMat = "CIRCULAIRE";
        /// <summary>
        /// Vertical offset applied to the couplers and marker inserts inside the tie blocks built
        /// by LireFichierAmarrage.
        /// </summary>
        protected const float Z_Decalage_am = -0.1f;
        /// <summary>
        /// Returned by both getColor and ForeColor.
        /// </summary>
        public static readonly Color color = Color.SteelBlue;
        /// <summary>
        /// Tank diameter in metres, 10 by default. It drives the mesh layout, the ring radius, the
        /// title block surface, the diameter dimension and the tank drawing.
        /// </summary>
        public double diametreImplentation;
        /// <summary>
        /// Covered angle in degrees. Only exactly 360 is treated as a closed ring; any other value
        /// gives an open ring with start and end towers and no false-mesh tower.
        /// </summary>
        public double angleRotation;
        /// <summary>
        /// Gap in metres between the tank wall and the floor line, 0.07415 by default. It is added
        /// on each side for the plan extents and the surface.
        /// </summary>
        public double distancePlancherFacade;
        /// <summary>
        /// Mesh layout derived from diameter, gap, angle and mesh length. It supplies the cell
        /// count, angles, perimeter and false-mesh lengths read by construireListeTour and the
        /// drawing code. Assigning one of those four inputs later does not recompute it.
        /// </summary>
        public InfoConfigMaille mailleChoisie;
        /// <summary>
        /// Mesh length in metres. Above 2 m, cells use TourCelluleSimple; from 4 m, cells are split
        /// into two half parts; above 4 m, floor and diagonal blocks are loaded at half length.
        /// </summary>
        public double longueurMaille;
        /// <summary>
        /// Mesh width in metres. It sets the tower width, the radial offset of the ring, the 70 cm
        /// floor block width and the offset of the second coupler in the long tie.
        /// </summary>
        public Double largeurMaille = 0.70f;
        /// <summary>
        /// Copied onto every tower by initTourCellule.
        /// </summary>
        public bool isGCMDS;
        /// <summary>
        /// Current diagonal direction. construireListeTour flips it after each cell, and
        /// initTourCellule copies it onto the tower being set up.
        /// </summary>
        public Boolean isDiagoAC;
        [System.Xml.Serialization.XmlIgnore]
        public String BlocPied;
        /// <summary>
        /// Guardrail type text passed to towers, variopans and the false-mesh tower. The value "GC
        /// MDS" also adds one hatch piece in construireListeTour.
        /// </summary>
        public String typeGC;
        /// <summary>
        /// Copied to each tower as posDiag.
        /// </summary>
        public string typeDiag;
        [System.Xml.Serialization.XmlIgnore]
        public String BlocVario;
        /// <summary>
        /// When false, the ring is handled as open even at 360°: it gets start and end towers and
        /// no false-mesh tower.
        /// </summary>
        public Boolean isFMValide = true;
        /// <summary>
        /// Number of access towers to place. Initialisation derives it from the perimeter, and
        /// construireListeTour uses it to space them.
        /// </summary>
        public int nbAcces = 0;
        /// <summary>
        /// Copied to every tower as choixGC.
        /// </summary>
        public string choixGC;
        [System.Xml.Serialization.XmlIgnore]
        public string BlocCaleButon;
        [System.Xml.Serialization.XmlIgnore]
        public InfoTailleCellule[] listeMaille = { new InfoTailleCellule(1.5, 7.1), new InfoTailleCellule(2, 8.48), new InfoTailleCellule(2.5, 9.85), new InfoTailleCellule(3, 11.23), new InfoTailleCellule(5, 16.72), new InfoTailleCellule(6, 19.47) };
        /// <summary>
        /// Number of ties chosen by the user. Insertion_Entitees counts tie pieces from it only
        /// when the cover type is aDeterminer.
        /// </summary>
        public int nbAmarrageCHoixUser = 0;
        [System.Xml.Serialization.XmlIgnore]
        public TourVariopan premiereTourSansEtage;
        /// <summary>
        /// Post settings (jack, wedge, start mode and finishes), handed to every tower and variopan
        /// as they are built.
        /// </summary>
        public ConfigurationPoteau configurationPoteau;
        #endregion


        #region Méthodes

        #region interface
        public override System.Drawing.Color getColor
        {
            get { return color; }
        }
        /// <summary>
        /// Tie settings. Initialisation picks the cover, coupler and tie type from this object's
        /// catalogue lists, and each tower receives this same object.
        /// </summary>
        public Amarrage amarrage { get; set; }
        public JonctionMontant jonctionMontant { get; set; }
        /// <summary>
        /// Read-only access to configurationPoteau, used by CreerDocumentDxf and initTourCellule.
        /// </summary>
        public ConfigurationPoteau configPoteau { get { return configurationPoteau; } }
        /// <summary>
        /// Total height shown on the plan: floor height plus 1 m. Example: 4.2 gives 5.2.
        /// </summary>
        public float HauteurTout
        {
            get
            {
                return HauteurPlancher + 1f;
            }
        }
        public float getHauteurPlancher
        {
            get
            {
                return HauteurPlancher;
            }
        }

        /// <summary>
        /// Structure-level coupler type, set by Initialisation to the raccord2 catalogue entry. The
        /// drawing code reads amarrage.typeRaccord instead of this property.
        /// </summary>
        public TypeRaccord typeRaccord { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public override Color ForeColor
        {
            get { return color; }
        }
        /// <summary>
        /// Flag overrides: height is shown, length and width are not, and DXF, SKP and RVT plans
        /// are offered.
        /// </summary>
        public override bool AfficherHauteur
        {
            get
            {
                return true;
            }
        }


        public override bool AfficherLongueurLargeur
        {
            get
            {
                return false;
            }
        }


        public override bool AUnPlanDXF
        {
            get
            {
                return true;
            }
        }

        public override bool AUnPlanSKP
        {
            get
            {
                return true;
            }
        }

        public override bool AUnPlanRVT
        {
            get
            {
                return true;
            }
        }
        /// <summary>
        /// The length field is labelled with the localised Diametre resource and the width field
        /// with a fixed false-mesh label, matching the values InitCartouche writes into those
        /// fields.
        /// </summary>
        public override string Plan_champ_nom_longueur
        {
            get
            {
                return maRM.GetString("Diametre");
            }
        }

        public override string Plan_champ_nom_largeur
        {
            get
            {
                return "  FM ext";
            }
        }

        #endregion



        /// <summary>
        /// Used by copier; all defaults come from Initialisation.
        /// </summary>
        public om_Circulaire()
        {
            Initialisation();
        }

        /// <summary>
        /// Lets the base class take the index and piece collections before the circular defaults
        /// are applied.
        /// </summary>
        public om_Circulaire(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        /// <summary>
        /// Sets every default, then derives the mesh and access count from them. Each catalogue
        /// selection uses List.Find, which yields null when no idp matches.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = NomMat;
            configurationPoteau = new ConfigurationPoteau();
            diametreImplentation = 10;
            HauteurPlancher = 4.2f;
            angleRotation = 360;
            distancePlancherFacade = 0.07415f;
            longueurMaille = 1.5;
            isDiagoAC = false;
            isGCMDS = true;
            typeGC = "GC Ext.";
            typeDiag = "Ext.";
            // choixGC and typeGC start with different values; the hatch piece in
            // construireListeTour depends on typeGC, not on choixGC.
            choixGC = "GC MDS";
            // The mesh is computed from the defaults set above, so they must be set first.
            mailleChoisie = new InfoConfigMaille(diametreImplentation, distancePlancherFacade, angleRotation, longueurMaille);
            // One access per 20 m of outer perimeter, with at least one. Example: a perimeter of
            // 33 m rounds to 2.
            nbAcces = Convert.ToInt32((mailleChoisie.perimetreExtStructure / 20));
            if(nbAcces < 1)
            {
                nbAcces = 1;
            }
            // Later code reads idp on typeBache, typeRaccord and typeAmarrage directly, so the
            // nonBache, raccord2 and buteCale entries must exist in these lists.
            amarrage = new Amarrage();
            amarrage.typeBache = amarrage.listeTypeBache.Find(x => x.idp.Contains("nonBache"));
            amarrage.typeRaccord = amarrage.listeTypeRaccord.Find(x => x.idp.Contains("raccord2"));
            amarrage.typeAmarrage = amarrage.listeTypeAmarrage.Find(x => x.idp.Contains("buteCale"));

            jonctionMontant = new JonctionMontant();
            // Default post junction is the first entry whose idp contains goupilles.
            // Insertion_Entitees skips junction counting only for the aucun entry.
            jonctionMontant.typeJonctionMontant = jonctionMontant.listeTypeJonctionMontant.Find(x => x.idp.Contains("goupilles"));
            
            typeRaccord = new TypeRaccord();
            // This replaces the instance created on the line before with the catalogue entry, and
            // may be null if no entry matches.
            typeRaccord = amarrage.listeTypeRaccord.Find(x => x.idp.Contains("raccord2"));

            // Contains matches the first jack whose idp includes srfv. ChargementCalquesBlocks
            // then copies a jack block only when its nomp is 25srfvis or 25srvis.
            configurationPoteau.Verin = configurationPoteau.listeVerin.Find(x => x.idp.Contains("srfv"));
            configurationPoteau.Cale = configurationPoteau.listeCale.Find(x => x.idp.Contains("aucun"));
            configurationPoteau.typeDepart = "Départ facade";

            // Inner and outer post starts use the localised DepartM3 and DepartM4 labels, each
            // with its own numeric value.
            MontantDepart departM3 = new MontantDepart(maRM.GetString("DepartM3"), 200);
            MontantDepart departM4 = new MontantDepart(maRM.GetString("DepartM4"), 300);

            configurationPoteau.departMontantInt = departM3;
            configurationPoteau.departMontantExt = departM4;

            // Both finishes start as Finition1 with a zero value. They are separate objects, so
            // inner and outer can be changed independently.
            MontantFinition finitionM3 = new MontantFinition("Finition1", 0);
            MontantFinition finitionM4 = new MontantFinition("Finition1", 0);

            configurationPoteau.finitionMontantInt = finitionM3;
            configurationPoteau.finitionMontantExt = finitionM4;
        }


        /// <summary>
        /// Fills the DXF title block fields, then passes two lists of key and text pairs to
        /// mesPlans.construireCartouche: one of structure characteristics and one of site
        /// information.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Circulaire";
            ecrireDxf.cartouche.ch_Hauteur = HauteurTout.ToString() + " m";
            ecrireDxf.cartouche.ch_Longueur = diametreImplentation.ToString() + " m";
            // The width field carries the outer false-mesh length rounded to centimetres, matching
            // the FM ext label.
            ecrireDxf.cartouche.ch_Largeur = Math.Round(mailleChoisie.longueurFMExterieur, 2).ToString() + " m";
            // Surface of the disc out to the facade line. Example: diameter 10 and gap 0.07415
            // give a radius of 5.07415 and about 80.89 m².
            ecrireDxf.cartouche.ch_Surface = Math.Round(Math.PI*((diametreImplentation + 2*distancePlancherFacade)/2)*((diametreImplentation + 2*distancePlancherFacade)/2), 2).ToString() + " m²";
            // LargeurStructure is only recomputed by construireListeTour, so here it holds
            // whatever the last build or copy left.
            List<System.Tuple<string, string>> carac = new List<System.Tuple<string, string>>();
            carac.Add(new System.Tuple<string, string>("diametreStructure", diametreImplentation.ToString() + " m"));
            carac.Add(new System.Tuple<string, string>("largeurStructure", LargeurStructure.ToString() + " m"));
            carac.Add(new System.Tuple<string, string>("hauteurStructure", HauteurTout.ToString() + " m"));
            carac.Add(new System.Tuple<string, string>("gardeCorpsStructure", typeGC));
            carac.Add(new System.Tuple<string, string>("diagoStructure", ""));
            carac.Add(new System.Tuple<string, string>("isBacheStructure", "test"));

            // Site information comes straight from the arguments, apart from the fixed material
            // type and agency values.
            List < System.Tuple<string, string>> carac_info = new List<System.Tuple<string, string>>();
            carac_info.Add(new System.Tuple<string, string>("clientChantier", nomClient));
            carac_info.Add(new System.Tuple<string, string>("nomChantier", nomChantier));
            carac_info.Add(new System.Tuple<string, string>("noPlanChantier", nomPlan));
            carac_info.Add(new System.Tuple<string, string>("dateChantier", date));
            carac_info.Add(new System.Tuple<string, string>("typeMaterielChantier", "Circulaire"));
            carac_info.Add(new System.Tuple<string, string>("adresseAgence", "AlsaZo"));

            mesPlans.construireCartouche(carac, carac_info);
        }

        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
            // Post heights depend on the floor height and must be computed before the foot block
            // reads hauteurPlancherBas.
            configPoteau.calculSR_Apres_select(HauteurPlancher);
            // Block loading must come before Insertion_Entitees because it sets BlocPied,
            // BlocVario and BlocCaleButon, which towers receive when they are built.
            ChargementCalquesBlocks();
            Insertion_Entitees();

            // Set before Cartouches and Vues, since both lay out their frames and viewports
            // according to portrait.
            ecrireDxf.portrait = true;
            Cartouches();
            // Vues runs after Insertion_Entitees because DimensionCoupeFlan reads
            // premiereTourSansEtage, which insertion assigns.
            Vues();

           ecrireDxf.GelerCalqueGabarit("MELVARIO");

            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Copies library blocks into the document and defines the composite blocks built at
        /// export: the foot block, the variopan block and, through LireFichierAmarrage, the tie and
        /// prop blocks. Each composite is also recorded in ecrireDxf.blocksImb together with the
        /// blocks it inserts.
        /// </summary>
        private void ChargementCalquesBlocks()
        {
            ecrireDxf.CopierFichier("maneton49", false);
            ecrireDxf.CopierFichier("cal2020", false);
            ecrireDxf.CopierFichier("calmad721", false);
            ecrireDxf.CopierFichier("blochmad721", false);
            // Tick suffixes make block names unique per generation, so repeated exports do not
            // collide with block names already in the document.
            BlocPied = "SC_Embase_" + DateTime.Now.Ticks;
            // Only these two jack names copy a jack block and set Bloc_Embase. For any other jack,
            // the foot block still inserts Verin.nomp by name.
            if (configurationPoteau.Verin.nomp == "25srfvis")
            {
                mesPlans.Bloc_Embase = "25srf";
                ecrireDxf.CopierFichier("25srfvis", false);
            }
            else if (configurationPoteau.Verin.nomp == "25srvis")
            {
                mesPlans.Bloc_Embase = "25sr";
                ecrireDxf.CopierFichier("25srvis", false);
            }
            // Foot block: the jack at the origin with the pin stacked above it.
            Block ManetonDixSeize = new Block(BlocPied);
            ManetonDixSeize.AddEntity(new Insert(configurationPoteau.Verin.nomp, 0, 0, 0));
            // The pin sits above the jack at the post's lower floor height, less the facade start
            // height and the wedge height.
            ManetonDixSeize.AddEntity(new Insert("maneton49", 0, 0, configurationPoteau.hauteurPlancherBas - configurationPoteau.HauteurDepartFacade - configurationPoteau.Cale.hauteur));
            ecrireDxf.documentDxf.blocks.addBlock(ManetonDixSeize);
            // Records the foot block together with the two blocks it inserts.
            Liste_Imbrik imb = new Liste_Imbrik(BlocPied, 0);
            imb.Add(new Liste_Imbrik(configurationPoteau.Verin.nomp, 1));
            imb.Add(new Liste_Imbrik("maneton49", 1));
            ecrireDxf.blocksImb.Add(imb);

            // mesPlans receives the same opening angle, in radians, that rotates the mobile leaves
            // below.
            mesPlans.angleVario = (float)mailleChoisie.angleOuvertureVario;

            BlocVario = "SC_variopan" + DateTime.Now.Ticks;
            ecrireDxf.CopierFichier("vario-fixe", false);
            ecrireDxf.CopierFichier("vario-mobile", false);
            Block variopan = new Block(BlocVario);
            variopan.AddEntity(new Insert("vario-fixe", 0, 0, 0, false, false, false, 0));
            // The mobile leaves are rotated by the opening angle, which is converted from radians;
            // the second leaf, at 1.5 m, is mirrored and rotated the opposite way.
            variopan.AddEntity(new Insert("vario-mobile", 0, 0, 0, false, false, false, (float)(mailleChoisie.angleOuvertureVario * 180 / Math.PI)));
            variopan.AddEntity(new Insert("vario-mobile", 1.5f, 0, 0, true, false, false, (float)(mailleChoisie.angleOuvertureVario * 180 / Math.PI * -1)));

            ecrireDxf.documentDxf.blocks.addBlock(variopan);
            Liste_Imbrik imb0sp = new Liste_Imbrik(BlocVario, 0);
            imb0sp.Add(new Liste_Imbrik("vario-fixe", 1));
            imb0sp.Add(new Liste_Imbrik("vario-mobile", 1));
            ecrireDxf.blocksImb.Add(imb0sp);

            ecrireDxf.CopierFichier("lc70", false);
            ecrireDxf.CopierFichier("lc150", false);
            ecrireDxf.CopierFichier("lc200", false);
            ecrireDxf.CopierFichier("lc250", false);
            ecrireDxf.CopierFichier("lc300", false);
            ecrireDxf.CopierFichier("25e27", false);
            ecrireDxf.CopierFichier("25m50", false);
            ecrireDxf.CopierFichier("25m100", false);
            ecrireDxf.CopierFichier("25m200", false);
            ecrireDxf.CopierFichier("25m300", false);
            ecrireDxf.CopierFichier("GCMDS100", false);
            ecrireDxf.CopierFichier("GCMDS70", false);
            ecrireDxf.CopierFichier("GCMDS150", false);
            ecrireDxf.CopierFichier("GCMDS200", false);
            ecrireDxf.CopierFichier("GCMDS250", false);
            ecrireDxf.CopierFichier("GCMDS300", false);
            ecrireDxf.CopierFichier("tam100", false);
            // Meshes over 4 m are drawn as two halves, so floor and diagonal blocks use half the
            // length. Example: 5 m gives 2.5.
            double laongueurTrappe = longueurMaille;
            if (longueurMaille > 4)
            {
                laongueurTrappe = Math.Round(longueurMaille/2 , 1);
            }
            LireFichierPlancher(laongueurTrappe);
            LireFichierDiago(laongueurTrappe);
            ecrireDxf.CopierFichier("25df", false);
            // This must run before Insertion_Entitees, which reads BlocCaleButon through
            // initTourCellule.
            LireFichierAmarrage(); 
            ecrireDxf.CopierFichier("TORT4049", false);
            ecrireDxf.CopierFichier("TORT2b4049", false);
            ecrireDxf.CopierFichier("t060", false);
            ecrireDxf.CopierFichier("t090", false);
            ecrireDxf.CopierFichier("t100", false);
            ecrireDxf.CopierFichier("t125", false);
            ecrireDxf.CopierFichier("t140", false);
            ecrireDxf.CopierFichier("t150", false);
            ecrireDxf.CopierFichier("t180", false);
            ecrireDxf.CopierFichier("t200", false);
            ecrireDxf.CopierFichier("t220", false);
            ecrireDxf.CopierFichier("t250", false);
            ecrireDxf.CopierFichier("t300", false);
            ecrireDxf.CopierFichier("planc100x3-6clous", true);
            ecrireDxf.CopierFichier("planc150x3-6clous", true);
            ecrireDxf.CopierFichier("planc200x3-6clous", true);
            ecrireDxf.CopierFichier("planc250x3-6clous", true);
            ecrireDxf.CopierFichier("pl70", false);
            ecrireDxf.CopierFichier("pl100", false);
            ecrireDxf.CopierFichier("pl150", false);
            ecrireDxf.CopierFichier("pl200", false);
            ecrireDxf.CopierFichier("pl250", false);
            ecrireDxf.CopierFichier("pl300", false);
            ecrireDxf.CopierFichier("d70200", false);
        }




        /// <summary>
        /// Returns one InfoConfigMaille per mesh size the diameter allows, in listeMaille order.
        /// Example: a diameter of 10 exceeds 7.1, 8.48 and 9.85 but not 11.23, so it yields
        /// configurations for 1.5, 2 and 2.5 m.
        /// </summary>
        public List<InfoConfigMaille> createListeInfoConfig(double diametre, double distancePlancherFacade, double angleCouvertureStructure)
        {
            int index = 0;
            List<InfoConfigMaille> out_listeConfig = new List<InfoConfigMaille>();
            // Keeps only mesh lengths whose minimum diameter the structure exceeds; the result is
            // empty for a diameter of 7.1 or less.
            while (index < listeMaille.Count())
            {
                InfoTailleCellule infoTaille = listeMaille[index];

                // The test is strict: a diameter of exactly 9.85 does not offer the 2.5 m mesh.
                if (diametre > infoTaille.diametreMax)
                {
                    InfoConfigMaille infoConfig = new InfoConfigMaille(diametre, distancePlancherFacade, angleCouvertureStructure, infoTaille.longueurMaille);
                    out_listeConfig.Add(infoConfig);
                }
                index++;
            }
            return out_listeConfig;
        }

        /// <summary>
        /// Pairs a mesh length with the diameter the structure must exceed for that length to be
        /// offered.
        /// </summary>
        public class InfoTailleCellule
        {
            public double longueurMaille;
            public double diametreMax;

            /// <summary>
            /// Leaves both fields at zero.
            /// </summary>
            public InfoTailleCellule()
            {

            }

            public InfoTailleCellule(double longueurMaille, double diametreMax)
            {
                this.longueurMaille = longueurMaille;
                this.diametreMax = diametreMax;
            }

        }

        /// <summary>
        /// Builds the ordered tower list for the ring. For each cell it adds one tower, or two
        /// half-length parts from 4 m, followed by one variopan. After the last cell of a closed
        /// valid ring it adds the false-mesh tower. It also updates LongueurStructure and
        /// LargeurStructure and flips isDiagoAC once per cell, so with an odd cell count the next
        /// call starts with the opposite diagonal direction.
        /// </summary>
        private List<TourCirculaire> construireListeTour()
        {
            List<TourCirculaire> resultat = new List<TourCirculaire>();
            int nbCellule = mailleChoisie.NbMailleCellule;
            double distance = 0.0;


            // Angles from the mesh layout are in radians; they are converted to degrees only where
            // a tower rotation is set.
            double rotationMaille = mailleChoisie.angleMaille;
            double rotationVario = mailleChoisie.angleVario;
            double rotationMailleTourDouble;

            // Example: angleMaille 0.1 and angleVario 0.05 give a step of 0.3 rad, so cells start
            // at 0, 0.3, 0.6 and so on.
            rotationMailleTourDouble = 2 * mailleChoisie.angleMaille + 2 * mailleChoisie.angleVario;

            // Angular position of the current cell, advanced at the end of each loop pass.
            double distanceVario = 0.0;
            // Radius at which towers are placed: tank radius plus gap plus mesh width. Example: a
            // 10 m diameter gives 5 + 0.07415 + 0.70 = 5.77415.
            distance = (diametreImplentation / 2) + distancePlancherFacade + largeurMaille;

            // Spacing between accesses in metres of outer perimeter. Example: perimeter 40 and
            // nbAcces 2 gives 20. An open or invalid ring divides by nbAcces + 1, so the accesses
            // fall between the two ends rather than on them.
            int nbAcceCellule = Convert.ToInt32(mailleChoisie.perimetreExtStructure / nbAcces);
            if(angleRotation != 360 || !isFMValide)
            {
                nbAcceCellule = Convert.ToInt32(mailleChoisie.perimetreExtStructure / (nbAcces + 1));
            }
            // Convert.ToInt32 rounds to nearest, so the product can pass the perimeter; stepping
            // down by one keeps nbAcces accesses within it.
            if (nbAcceCellule*nbAcces > mailleChoisie.perimetreExtStructure)
            {
                nbAcceCellule--;
            }

            //      On est dans le cas d'un double module
            int nbsurfaceRestant = 0;
            // Starting at nbAcceCellule - 1 means the first cell's counter already exceeds the
            // threshold after one step of 1.5 + longueurMaille, so on a full closed ring an access
            // comes early; an open ring starts at zero instead.
            double cpt = Convert.ToInt32(nbAcceCellule - 1);
            // nbsurfaceRestant counts the accesses placed for short meshes and feeds the last-cell
            // condition below.
            if (angleRotation != 360 || !isFMValide)
            {
                cpt = 0;
            }

            // The first cell gets its ties at the top.
            String position = "amarrageHaut";
            // Example: 40 m perimeter, one access, 1.5 m mesh, closed ring. nbAcceCellule is 40
            // and cpt starts at 39; after the first cell cpt is 42, so the second cell becomes the
            // access and cpt resets.
            for (int i = 0; i < nbCellule; i++)
            {
                TourCellule maTourCellule = null;
                // An access tower is forced when the running distance since the last access
                // exceeds nbAcceCellule, or on the last cell while fewer than nbAcces accesses
                // have been placed, so the count is met even if spacing never triggered it.
                if (cpt > nbAcceCellule || (i == nbCellule - 1 && nbsurfaceRestant < nbAcces)) // Il faut créer un acces
                {
                    // Within an access, the tower type follows the cell's place: the first cell of
                    // an open ring is depart, the last is arrivee, and all others are milieu.
                    if ((angleRotation != 360 && i == 0) || (!isFMValide && i == 0))
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "depart", true, position);
                    }
                    else if ((angleRotation != 360 && i == nbCellule - 1) || (!isFMValide && i == nbCellule - 1))
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "arrivee", true, position);
                    }
                    else
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "milieu", true, position);
                    }
                    // The counter is reset here only for short meshes; for meshes of 4 m or more
                    // the reset happens in the double-module branch below, and nbsurfaceRestant is
                    // not incremented there.
                    if (longueurMaille < 4) // Si la longueur de maille est inférieur à 4m, pas besoin de rallonge
                    {
                        cpt = 0;
                        nbsurfaceRestant++;
                    }
                }// Pas d'accés, donc pas d'echelle
                else
                {
                    // Same type choice as above, without a ladder.
                    if ((angleRotation != 360 && i == 0) || (!isFMValide && i == 0))
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "depart", false, position);
                    }
                    else if ((angleRotation != 360 && i == nbCellule - 1) || (!isFMValide && i == nbCellule - 1))
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "arrivee", false, position);
                    }
                    else
                    {
                        maTourCellule = createTourCelluleSimple(distance, distanceVario, longueurMaille, largeurMaille);
                        initTourCellule(maTourCellule, "milieu", false, position);

                    }
                }

                // Flipped on every cell, before the next initTourCellule reads it, so diagonals
                // alternate direction from one cell to the next.
                isDiagoAC = !isDiagoAC;
                // The half-part holders stay null for short meshes. The variopan built next sits
                // one mesh angle plus one vario angle past the cell's start.
                TourCelluleDoublePremierePartie maTourCelluleDoublePartie1 = null;
                TourCelluleDoubleDeuxiemePartie maTourCelluleDoublePartie2 = null;
                // Vario Sans Double Module
                TourVariopan monV = new TourVariopan(distance, distanceVario + rotationVario + rotationMaille, configurationPoteau, typeGC, BlocVario);

                //Début Double Module
                if (longueurMaille < 4) // Si la longueur de maille est inférieur à 4m, on ne va pas utiliser le module de double
                {
                    // Short meshes add the single tower built above; for long meshes that tower is
                    // not added to the list.
                    resultat.Add(maTourCellule);
                }
                else
                {
                    // Meshes of 4 m or more are split into two half-length parts; the ladder goes
                    // on the part that is not the ring's start or end.
                    if (cpt > nbAcceCellule) // Il faut créer un acces
                    {
                        // The ladder goes on whichever half is not the ring's open end; in the
                        // middle of the ring, the first half carries it.
                        if ((angleRotation != 360 && i == 0) || (!isFMValide && i == 0))
                        {
                            maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                            maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);


                            initTourCellule(maTourCelluleDoublePartie1, "depart", false, position);
                            initTourCellule(maTourCelluleDoublePartie2, "milieu", true, position);
                        }
                        else if ((angleRotation != 360 && i == nbCellule - 1) || (!isFMValide && i == nbCellule - 1))
                        {
                            maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                            maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);

                            initTourCellule(maTourCelluleDoublePartie1, "milieu", true, position);
                            initTourCellule(maTourCelluleDoublePartie2, "arrivee", false, position);
                        }
                        else
                        {
                            maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                            maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);

                            initTourCellule(maTourCelluleDoublePartie1, "milieu", true, position);
                            initTourCellule(maTourCelluleDoublePartie2, "milieu", false, position);
                        }
                        // Resetting here measures the next access distance from this cell.
                        cpt = 0;
                    }
                    else if ((angleRotation != 360 && i == 0) || (!isFMValide && i == 0))// Pas d'accés, donc pas d'echelle
                    {
                        // Without an access, the open ring's first and last cells still mark their
                        // outer half as depart or arrivee.
                        maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                        maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);

                        initTourCellule(maTourCelluleDoublePartie1, "depart", false, position);
                        initTourCellule(maTourCelluleDoublePartie2, "milieu", false, position);
                    }
                    else if ((angleRotation != 360 && i == nbCellule - 1) || (!isFMValide && i == nbCellule - 1))
                    {
                        maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                        maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);

                        initTourCellule(maTourCelluleDoublePartie1, "milieu", false, position);
                        initTourCellule(maTourCelluleDoublePartie2, "arrivee", false, position);
                    }
                    else
                    {
                        maTourCelluleDoublePartie1 = new TourCelluleDoublePremierePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);
                        maTourCelluleDoublePartie2 = new TourCelluleDoubleDeuxiemePartie(distance, distanceVario, longueurMaille / 2, largeurMaille);

                        initTourCellule(maTourCelluleDoublePartie1, "milieu", false, position);
                        initTourCellule(maTourCelluleDoublePartie2, "milieu", false, position);
                    }
                    // Half parts are added in order, then the variopan. Their rotation is set
                    // after initTourCellule so it replaces the angleMailleInt rotation with the
                    // mesh angle in degrees. Example: 0.1 rad gives about 5.73°.
                    resultat.Add(maTourCelluleDoublePartie1);
                    maTourCelluleDoublePartie1.rotationTourCelulle = (float)rotationMaille * 180 / (float)Math.PI;
                    resultat.Add(maTourCelluleDoublePartie2);
                    maTourCelluleDoublePartie2.rotationTourCelulle = (float)rotationMaille * 180 / (float)Math.PI;
                }
                //Fin Double Module

                resultat.Add(monV);

                // The false-mesh tower that closes the ring is appended only after the last cell
                // of a full valid 360° ring; Insertion_Entitees relies on it being the last
                // element.
                if (mailleChoisie.longueurFMExterieur > 0.1f && angleRotation == 360
                    && i == nbCellule - 1 && isFMValide)
                { // Longueur d'exterieur de FM existe et rotation = 360
                    // The false-mesh tower gets 0 as its angular argument, together with the outer
                    // and inner false-mesh lengths and angle from the mesh layout.
                    TourFausseMaille maTourFM = new TourFausseMaille(distance, 0, configurationPoteau, typeGC,
                                        (float)mailleChoisie.longueurFMExterieur, (float)mailleChoisie.longueurFMInterieur, (float)mailleChoisie.angleFM);
                    resultat.Add(maTourFM);
                }
                // Tie positions alternate between top and middle from cell to cell.
                if (position == "amarrageMilieu")
                {
                    position = "amarrageHaut";
                }
                else
                {
                    position = "amarrageMilieu";
                }

                // Each cell advances the counter by its length plus 1.5, so access spacing is
                // measured along the ring in metres.
                cpt += 1.5 + longueurMaille;
                // One cell and its variopan together span two mesh angles and two vario angles.
                distanceVario += rotationMailleTourDouble;
            }

            // Counted once per build, not once per cell.
            if (typeGC == "GC MDS")
            {
                addPieceCompteurs("250047-8", "Trappe de montage", 1, 0);
            }

            // Both plan extents are the tank diameter plus the floor-to-facade gap on each side.
            // Example: 10 + 2 × 0.07415 gives 10.15.
            LongueurStructure = (float)Math.Round(diametreImplentation + distancePlancherFacade * 2, 2);
            // Length and width take the same value because the plan is round.
            LargeurStructure = (float)Math.Round(diametreImplentation + distancePlancherFacade * 2, 2);
            return resultat;
        }
        /// <summary>
        /// Copies the structure-wide settings onto one tower and computes its tie placement. The
        /// tower gets the current isDiagoAC, the shared post and tie objects and the current block
        /// names, so all of these must be set before the tower list is built.
        /// </summary>
        private void initTourCellule(TourCellule tC, string typeTour, Boolean isEchelle, string typeAmarrageMontant)
        {
            tC.isDiagoAC = isDiagoAC;
            tC.typeGC = typeGC;
            tC.isGCMDS = isGCMDS;
            tC.isEchelle = isEchelle;
            tC.depart = configPoteau;
            tC.BlocPied = BlocPied;
            tC.typeDeTour = typeTour;
            tC.amarrage = amarrage;
            tC.distancePlancherFacade = (float)mailleChoisie.distanceMontantFacade;
            tC.posDiag = typeDiag;
            tC.blocCaleButon = BlocCaleButon;
            tC.choixGC = choixGC;

            // Default tie offset and floor block for coupler types other than raccord2.
            float distAmarrageFacade = 0.052f;
            string plancherPlus50 = "TORT2b4049";

            // raccord2 uses a slightly larger tie offset and the TORT4049 floor block; every other
            // type uses TORT2b4049, following the same rule as LireFichierAmarrage.
            if (amarrage.typeRaccord.idp == "raccord2")
            {
                distAmarrageFacade = 0.053f;
                plancherPlus50 = "TORT4049";
            }
            // Tower rotation in degrees from the inner mesh angle; construireListeTour overwrites
            // it for half parts.
            tC.rotationTourCelulle = (float)mailleChoisie.angleMailleInt * 180 / (float)Math.PI;
            // distanceMontantFacade receives the display value, while distancePlancherFacade above
            // received the raw post-to-facade distance.
            tC.distanceMontantFacade = (float)mailleChoisie.affichageMontantFacade;
            // Tie placement uses the raw post-to-facade distance, the tank diameter, the offset
            // and floor block chosen above, and the full mesh length, even for half parts.
            tC.positionAmarrage = new PositionnementAmarrage((float)mailleChoisie.distanceMontantFacade, (float)diametreImplentation, distAmarrageFacade,
                                amarrage, (float)longueurMaille, plancherPlus50);
        }

        /// <summary>
        /// Example: a 2 m mesh gets TourCelluleFaibleLongueur, a 2.5 m mesh TourCelluleSimple.
        /// </summary>
        private TourCelluleSimple createTourCelluleSimple(double distance, double rotationTour, double longueurCellule, double largeurCellule)
        {
            // This tests the field longueurMaille rather than the longueurCellule argument, so the
            // half-length parts of long meshes still get the normal tower type.
            if (longueurMaille > 2)
            {
                return new TourCelluleSimple(distance, rotationTour, longueurCellule, largeurCellule);
            }
            else
            {
                return new TourCelluleFaibleLongueur(distance, rotationTour, longueurCellule, largeurCellule);
            }
        }
        #region Dessin et calcul sur cdc

        /// <summary>
        /// Builds the tower list, draws the tank and each tower joined to its neighbours, picks the
        /// reference variopan for the dimensions, then adds tie and junction piece counts. The list
        /// order produced by construireListeTour is assumed throughout.
        /// </summary>
        private void Insertion_Entitees()
        {
            List<TourCirculaire> listeTour = construireListeTour();
            int nbtour = listeTour.Count;
            int compteur = 1;

            // The tank is drawn first, then the towers.
            DessinerCuveCirculaire();
            {
                // The first tower takes its own corner points, having no predecessor to join.
                listeTour.ElementAt(0).tracerBase(mesPlans, 0f, HauteurPlancher, listeTour.ElementAt(0).getA(), listeTour.ElementAt(0).getB(), listeTour.ElementAt(0).getC(), listeTour.ElementAt(0).getD());
                listeTour.ElementAt(0).tracerTour(mesPlans, HauteurPlancher);

                // Index limit for the neighbour loop, leaving out the false-mesh tower when
                // present. Example: three short cells on a closed valid ring give seven towers and
                // denierTour 5, so the loop draws indices 1 to 4.
                int denierTour = nbtour - 1;
                if (mailleChoisie.longueurFMExterieur > 0.1f && angleRotation == 360 && isFMValide)
                {
                    denierTour = nbtour - 2;
                }

                // Middle towers join the next tower's A and D with the previous tower's B and C.
                // The loop stops before the false-mesh tower, which is drawn separately.
                while (compteur + 1 <= denierTour)
                {
                    listeTour.ElementAt(compteur).tracerBase(mesPlans, 0f, HauteurPlancher,
                    listeTour.ElementAt(compteur + 1).getA(),
                    listeTour.ElementAt(compteur - 1).getB(),
                    listeTour.ElementAt(compteur - 1).getC(),
                    listeTour.ElementAt(compteur + 1).getD());
                    listeTour.ElementAt(compteur).tracerTour(mesPlans, HauteurPlancher);
                    compteur++;
                }
                // The cast relies on the list order: for short meshes index 1 is the first
                // variopan; for long ones two half-parts precede it, so it sits at index 2.
                // Changing the order in construireListeTour breaks this cast.
                if(longueurMaille < 4)
                {
                    premiereTourSansEtage = (TourVariopan)listeTour.ElementAt(1);
                }
                else
                {
                    premiereTourSansEtage = (TourVariopan)listeTour.ElementAt(2);
                }

                if (mailleChoisie.longueurFMExterieur > 0.1f && angleRotation == 360 && isFMValide)
                { // Longueur d'exterieur de FM existe et rotation = 360

                    // The false-mesh tower closes the ring between the last variopan's neighbour
                    // at nbtour - 3 and the first tower.
                    listeTour.ElementAt(nbtour - 1).tracerBase(mesPlans, 0f, HauteurPlancher,
                    listeTour.ElementAt(0).getA(),
                    listeTour.ElementAt(nbtour - 3).getB(),
                    listeTour.ElementAt(nbtour - 3).getC(),
                    listeTour.ElementAt(0).getD());
                    listeTour.ElementAt(nbtour - 1).tracerTour(mesPlans, HauteurPlancher);
                }

                // Ties are counted from the user-chosen count only when the cover type is still to
                // be determined.
                if (amarrage.typeBache.idp == "aDeterminer") // Si est non determiné, on met les pieces
                {
                    // Example: a display distance of 30 gives t040 for buteCale and emb600 for
                    // buteEmbase. Exactly 25 gives t015 for buteCale but emb600 for buteEmbase.
                    float distanceFacade = (float)mailleChoisie.affichageMontantFacade;
                    if(amarrage.typeAmarrage.idp == "demiMoise")
                    {
                        // Short ties are counted at the user's chosen number.
                        addPieceCompteurs("SC_Amarrage_court", "", nbAmarrageCHoixUser, 0);
                    }
                    else if(amarrage.typeAmarrage.idp == "buteEmbase")
                    {
                        string dimenssion = "150";
                        // These thresholds compare affichageMontantFacade against 10, 25 and 35,
                        // like LireFichierAmarrage.
                        if (distanceFacade > 10 && distanceFacade < 25)
                        {
                            dimenssion = "300";
                        }
                        else if (distanceFacade >= 25)
                        {
                            dimenssion = "600";
                        }
                        addPieceCompteurs("emb" + dimenssion, "", nbAmarrageCHoixUser, 0);
                    }
                    else if(amarrage.typeAmarrage.idp == "buteCale")
                    {
                        string dimenssion = "015";
                        if (distanceFacade > 10 && distanceFacade < 25)
                        {
                            dimenssion = "030";
                        }
                        else if (distanceFacade > 25 && distanceFacade < 35)
                        {
                            dimenssion = "040";
                        }
                        else if (distanceFacade >= 35)
                        {
                            dimenssion = "060";
                        }
                        addPieceCompteurs("t"+dimenssion, "", nbAmarrageCHoixUser, 0);
                    }
                }

                if(jonctionMontant.typeJonctionMontant.idp != "aucun")
                {
                    // One junction per counted post, so this must run after the tower pieces have
                    // been counted.
                    addPieceCompteurs(jonctionMontant.typeJonctionMontant.reference, "", decomptePoteau(), 0);
                    // A facade start adds four pieces of this reference on top of the junctions.
                    if (configurationPoteau.isDepartFacade)
                    {
                        addPieceCompteurs("270009-4", "", 4, 0);
                    }
                }
            }
        }
        /// <summary>
        /// Sums only the automatic counts of the four post references, leaving out user
        /// adjustments. Example: counters of 12 and 8 on two of them give 20.
        /// </summary>
        public int decomptePoteau()
        {
            int nb = 0;
            foreach (CompteurPiece cmp in mesCompteursPiece)
            {
                // Only these four references count as posts for the junction count.
                if(cmp.piece.Reference == "250101-3" || cmp.piece.Reference == "250102-1" || cmp.piece.Reference == "250103-9" || cmp.piece.Reference == "253027-7")
                {
                    nb += cmp.nombreAuto;
                }
            }
            return nb;
        }
        /// <summary>
        /// Called with the length from ChargementCalquesBlocks, which may be halved.
        /// </summary>
        private void LireFichierDiago(double longueurMaille)
        {
            // Block name built from the length in cm. Example: 1.5 gives "d150200".
            string bloc_diago = "d" + (longueurMaille * 100).ToString() + "200";
            ecrireDxf.CopierFichier(bloc_diago, false);
        }
        private void LireFichierPlancher(double longueurMaille)
        {
            // Both names use whole centimetres, from Math.Round of length and width times 100.
            // Example: 1.5 m by 0.70 m gives 150 and 70.
            string blocAcces485 = getBlocAcces((float)Math.Round(longueurMaille * 100), (float)Math.Round(largeurMaille * 100), typePlancher.plancherClassique);

            string blocTrappe485 = getBlocAcces((float)Math.Round(longueurMaille * 100), (float)Math.Round(largeurMaille * 100), typePlancher.panatrappe);
            ecrireDxf.CopierFichier(blocAcces485, true);
            ecrireDxf.CopierFichier(blocTrappe485, true);
        }
        private enum typePlancher
        {
            plancherClassique,
            panatrappe,
            trappe
        }
        /// <summary>
        /// Builds floor block names from the length L and width l in cm. Example: 150 by 70 gives
        /// "pl15070" for a plain floor and "pantb15060e" for a hatch floor.
        /// </summary>
        private string getBlocAcces(float L, float l, typePlancher idPanatrappe)
        {
            String nomBlocPlancher;
            if (idPanatrappe == typePlancher.panatrappe)
            {
                // Below 100 cm wide, the hatch name ignores l and embeds a fixed 60; only L = 100
                // changes the prefix from pantb to panta.
                if (l < 100)
                {
                    if (L == 100)
                    {
                        nomBlocPlancher = "panta" + L + "60e";
                    }
                    else
                    {
                        nomBlocPlancher = "pantb" + L + "60e";
                    }

                }
                else
                {
                    // From 100 cm wide, the hatch floor uses the pl naming with suffix t when L is
                    // 100 and a otherwise. Example: 150 by 100 gives pl150100a.
                    if (L == 100)
                    {
                        nomBlocPlancher = "pl" + L + l + "t";
                    }
                    else
                    {
                        nomBlocPlancher = "pl" + L + l + "a";
                    }
                }
            }
            else if (idPanatrappe == typePlancher.trappe)
            {
                // trappe gives the same panta name as panatrappe for L = 100 under 100 cm wide;
                // otherwise it uses the t suffix.
                if (L == 100 && l < 100)
                {
                    nomBlocPlancher = "panta" + L + "60e";
                }
                else
                {
                    nomBlocPlancher = "pl" + L + l + "t";
                }
            }
            else
            {
                nomBlocPlancher = "pl" + L + l;
            }
            return nomBlocPlancher;
        }
        /// <summary>
        /// The plan dimensions use the extents set by construireListeTour and the floor height, not
        /// the total height.
        /// </summary>
        protected override void initDimensionPlan()
        {
            dxfLongueur = LongueurStructure;
            dxfLargeur = LargeurStructure;
            dxfHauteur = HauteurPlancher;
        }
        #endregion


        /// <summary>
        /// Lays out three model viewports on the sheet at one common scale: the main plan view, a
        /// narrow one beside it and a wide one below it. It then adds the dimensions at their
        /// centres. Example in portrait for a 10.15 m plan and a 4.2 m floor: the scale is min(18 /
        /// 16.85, 20.2 / 20.35) ≈ 0.993, the main viewport is about 13.05 by 7.15, the side one
        /// 4.95 wide and the lower one 13.05 tall.
        /// </summary>
        private void Vues()
        {
            float XVue1 = 0, YVue1 = 0;
            // Views are centred at half the total height.
            float ZVue1 = (HauteurPlancher + 1f) / 2;
            float ViewPortHauteur1, ViewPortLargeur1;
            // Portrait and landscape swap the two available extents.
            if (ecrireDxf.portrait)
            {
                ViewPortHauteur1 = 18;
                ViewPortLargeur1 = 20.2f;
            }
            else
            {
                ViewPortHauteur1 = 20.2f;
                ViewPortLargeur1 = 18f;
            }

            float XVue2 = XVue1 + 0.1f - (float)longueurMaille / 2f, YVue2 = YVue1 + 0.1f - ((float)longueurMaille + 1f) / 2f;
            float XVue_Haut = YVue1 + 0.5f;

            // VueTout
            float VueDessinLongueur = LongueurStructure + 3;
            // Each drawing extent gets a 3 m margin.
            float VueDessinLargeur = LargeurStructure + 3f;
            float VueDessinHauteur = HauteurPlancher + 3;

            {
                // One scale fits both the plan, plus the mesh width and a margin, into the
                // viewport height and the elevation plus plan into its width.
                float echelle1 = Math.Min(ViewPortHauteur1 / (VueDessinLongueur + (float)largeurMaille + 3f), ViewPortLargeur1 / (VueDessinHauteur + VueDessinLargeur));

                float VueTout_viewport_Longueur = VueDessinLongueur * echelle1;
                float VueLargeur_viewport = ViewPortHauteur1 - VueTout_viewport_Longueur;

                float VueTout_viewport_Hauteur = VueDessinHauteur * echelle1;
                float VueHautteur_viewport = ViewPortLargeur1 - VueTout_viewport_Hauteur;

                float VueToutViewportX1, VueToutViewportY1;

                if (ecrireDxf.portrait)
                {
                    // The main viewport's vertical centre is half its height plus 0.5 below 27.7
                    // in portrait or 19 in landscape; its horizontal centre is half its width plus
                    // 0.5 from the left.
                    VueToutViewportY1 = 27.7f - VueTout_viewport_Hauteur / 2f - 0.5f;
                }
                else
                {
                    VueToutViewportY1 = 19f - VueTout_viewport_Hauteur / 2f - 0.5f;
                }
                VueToutViewportX1 = VueTout_viewport_Longueur / 2f + 0.5f;



                List<string> blocksLayoutOrTable = new List<string>();
                string zeGele = null;

                // Layers found in the table are added as frozen in every viewport, so these names
                // must match the template.
                foreach (Element entity in ecrireDxf.documentDxf.tables.elements[0].elements)
                {
                    // In a DXF table entry, group 2 is the name and group 5 the handle. The
                    // handles collected here are written as group 331 entries, which freeze those
                    // layers in a viewport.
                    object nomElement = entity.GetDataFor(2).value;
                    if ((string)nomElement == "YTexteMR")
                    {
                        // recup du calque dans the block record
                        blocksLayoutOrTable.Add((string)entity.GetDataFor(5).value);
                    }
                    if ((string)nomElement == "YFlecheplanDiagCrab")
                    {
                        blocksLayoutOrTable.Add((string)entity.GetDataFor(5).value);
                    }
                    if ((string)nomElement == "MelvaRio")
                    {
                        zeGele = (string)entity.GetDataFor(5).value;
                    }
                }

                // In the DXF viewport entity, groups 10 and 20 give the centre on the sheet, 40
                // and 41 the width and height, and 45 the view height in drawing units.
                Viewport bigViewport_1 = new Viewport(XVue1, YVue1, ZVue1, 16);
                bigViewport_1.AddReplace(10, VueToutViewportX1);
                bigViewport_1.AddReplace(20, VueToutViewportY1);
                bigViewport_1.AddReplace(40, VueTout_viewport_Longueur);
                bigViewport_1.AddReplace(41, VueTout_viewport_Hauteur);
                bigViewport_1.AddReplace(44, XVue2);
                bigViewport_1.AddReplace(45, VueDessinHauteur);
                bigViewport_1.AddReplace(331, ecrireDxf.CalqueGele[0]);
                // Both of the first two viewports freeze the first entry of CalqueGele, the
                // MelvaRio layer when found, and the layers collected above.
                if (zeGele != null)
                {
                    bigViewport_1.AddData(331, zeGele);
                }
                foreach (string icalque in blocksLayoutOrTable)
                {
                    bigViewport_1.AddData(331, icalque);
                }
                ecrireDxf.documentDxf.entities.AddEntity(bigViewport_1);
                // The side viewport sits directly right of the main one: its centre is the main
                // centre plus half of each width.
                Viewport smallViewport_2 = new Viewport(XVue1, YVue1, ZVue1, 26);
                smallViewport_2.AddReplace(10, VueToutViewportX1 + VueTout_viewport_Longueur / 2 + VueLargeur_viewport / 2);
                smallViewport_2.AddReplace(20, VueToutViewportY1);
                smallViewport_2.AddReplace(17, LargeurStructure / 2);
                smallViewport_2.AddReplace(40, VueLargeur_viewport);
                smallViewport_2.AddReplace(41, VueTout_viewport_Hauteur);
                smallViewport_2.AddReplace(43, XVue_Haut);
                smallViewport_2.AddReplace(44, YVue2);
                smallViewport_2.AddReplace(45, VueDessinHauteur);
                smallViewport_2.AddReplace(331, ecrireDxf.CalqueGele[0]);
                if (zeGele != null)
                {
                    smallViewport_2.AddData(331, zeGele);
                }
                foreach (string icalque in blocksLayoutOrTable)
                {
                    smallViewport_2.AddData(331, icalque);
                }
                smallViewport_2.AddReplace(90, 22);

                ecrireDxf.documentDxf.entities.AddEntity(smallViewport_2);

                // The lower viewport shares the main viewport's horizontal centre and width and
                // fills the remaining sheet height below it.
                Viewport smallViewport_3_highHeightViewport = new Viewport(XVue1, YVue1, ZVue1, 36);

                smallViewport_3_highHeightViewport.AddReplace(10, VueToutViewportX1);
                smallViewport_3_highHeightViewport.AddReplace(20, VueToutViewportY1 - VueTout_viewport_Hauteur / 2 - VueHautteur_viewport / 2);
                smallViewport_3_highHeightViewport.AddReplace(40, VueTout_viewport_Longueur);
                smallViewport_3_highHeightViewport.AddReplace(41, VueHautteur_viewport);
                // The plan height is scaled so this viewport keeps the same scale as the main one.
                smallViewport_3_highHeightViewport.AddReplace(45, VueDessinHauteur * VueHautteur_viewport / VueTout_viewport_Hauteur);
                smallViewport_3_highHeightViewport.AddReplace(36, 1);
                smallViewport_3_highHeightViewport.AddReplace(331, ecrireDxf.CalqueGele[0]);
                // This viewport also freezes the fourth entry of CalqueGele and does not freeze
                // the collected layers.
                smallViewport_3_highHeightViewport.AddData(331, ecrireDxf.CalqueGele[3]);
                if (zeGele != null)
                {
                    smallViewport_3_highHeightViewport.AddData(331, zeGele);
                }
                smallViewport_3_highHeightViewport.AddReplace(90, 835616);

                ecrireDxf.documentDxf.entities.AddEntity(smallViewport_3_highHeightViewport);
                // Dimensions are placed at the centres of the lower and side viewports and scaled
                // by the same factor.
                DimensionCoupeDessus(echelle1, VueToutViewportX1, VueToutViewportY1 - VueTout_viewport_Hauteur / 2 - VueHautteur_viewport / 2, ecrireDxf.portrait);
                DimensionCoupeFlan(echelle1, VueToutViewportX1 + VueTout_viewport_Longueur / 2 + VueLargeur_viewport / 2, VueToutViewportY1, ecrireDxf.portrait);

            }
        }
        /// <summary>
        /// Draws a vertical dimension centred on the lower viewport, spanning the tank diameter
        /// plus both gaps at the plan scale. Example: a radius of 5.07415 at scale 0.993 spans
        /// about 5.04 on each side of the centre.
        /// </summary>
        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            float XVue = xVue;
            float X1Cot = 0, Y1Cot = 0, X2Cot = 0, Y2Cot = 0;
            X2Cot = X1Cot = XVue;
            Y1Cot = yVue - (float)(diametreImplentation / 2 + distancePlancherFacade) * Coef;
            Y2Cot = yVue + (float)(diametreImplentation / 2 + distancePlancherFacade) * Coef;
            // The dimension label adds the gap once, while its drawn span adds it on each side.
            AjouterBlockCotationGauche(ecrireDxf.documentDxf, "diametre", (float)(diametreImplentation + distancePlancherFacade), X1Cot, Y1Cot, X2Cot, Y2Cot);
        }
        /// <summary>
        /// Adds the side-view dimensions: the overall height, the mesh width along the bottom, then
        /// a column of level heights read from premiereTourSansEtage, stacked downward from the
        /// top.
        /// </summary>
        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            // Définition des cotes selon le plan réel
            float XVue = xVue;
            float X1Cot = 0, Y1Cot = 0, X2Cot = 0, Y2Cot = 0;
            float X1Cot1 = 0, Y1Cot1 = 0, X2Cot1 = 0, Y2Cot1 = 0;
            float X1Cot2 = 0, Y1Cot2 = 0, X2Cot2 = 0, Y2Cot2 = 0;

            X2Cot1 = X1Cot1 = X2Cot = X1Cot = xVue + 0.55f * Coef;
            // Example: a floor of 4.2 puts the lower end 2.6 below the centre and the upper end
            // 2.5804 above it, both scaled by Coef.
            Y1Cot = yVue + (-0.5f - HauteurPlancher / 2) * Coef;
            // The structure dimension runs from 0.5 below the floor to the top rail; the printed
            // value is the floor height plus 1.
            Y2Cot = yVue + (0.4804f + HauteurPlancher / 2) * Coef;
            // The height dimension's reference line extends one scaled unit to the right.
            X2Cot1 = X1Cot1 + 1f * Coef;

           // This block is named Hauteur structure, distinct from the numbered level blocks that
           // follow.
           AjouterBlockCotationGauche(ecrireDxf.documentDxf, "Hauteur structure", HauteurPlancher + 1, X1Cot1, Y1Cot, X2Cot1, Y2Cot);

            // Cotes qui sont deja en retrait du coef
            Y1Cot2 = Y2Cot2 = yVue - (HauteurPlancher + 2) / 2 * Coef;
            // The width dimension starts at the view centre and spans one mesh width.
            X1Cot2 = XVue;
            X2Cot2 = XVue + (float)largeurMaille * Coef;
            AjouterBlockCotationBas(ecrireDxf.documentDxf, "Largeur structure", (float)largeurMaille, X1Cot2, Y1Cot2, X2Cot2, Y2Cot2);
            // The level column starts 1 m below the top of the height dimension, set slightly left
            // and right of X1Cot1.
            float X1Cot0 = 0, Y1Cot0 = 0, X2Cot0 = 0, Y2Cot0 = 0;
            X2Cot0 = X1Cot1 + 0.6f * Coef;
            Y2Cot0 = Y2Cot - 1f * Coef;
            X1Cot0 = X1Cot1 - 0.25f * Coef;
            Y1Cot0 = Y2Cot - 1f * Coef;

            int cmp = 1;
            // Raised for one call so the first dimension covers the top 1 m segment, labelled 100,
            // then lowered back.
            Y1Cot0 += 1f * Coef;
            AjouterBlockCotationGauche(ecrireDxf.documentDxf, "Hauteur structure" + "0", 1f, X1Cot0, Y2Cot0, X2Cot0, Y1Cot0);
            Y1Cot0 -= 1f * Coef;
            // Each level gets a 2 m dimension unless its height falls strictly inside one of the
            // 0.5-step bands below 2. Values exactly on a band edge keep 2. Dimensions are stacked
            // downward.
            foreach (double vario in premiereTourSansEtage.listeHauteurNiv)
            {
                // Example: levels of 1.7, 0.8 and 2.0 give dimensions of 1.5, 0.5 and 2, each
                // starting where the previous one ended.
                double distanceCote = 2;
                if (vario - 2 < 0 && vario - 1.5 > 0)
                {
                    distanceCote = 1.5;
                }
                else if (vario - 1.5 < 0 && vario - 1 > 0)
                {
                    distanceCote = 1;
                }
                else if (vario - 1 < 0 && vario - 0.5 > 0)
                {
                    distanceCote = 0.5;
                }
                Y1Cot0 -= (float)(distanceCote * Coef);
                // Each level gets its own block name through cmp, since every call defines a new
                // block.
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "Hauteur structure" + cmp.ToString(), (float)distanceCote, X1Cot0, Y1Cot0, X2Cot0, Y2Cot0);
                cmp++;
                Y2Cot0 = Y1Cot0;
            }
        }
        /// <summary>
        /// Draws a horizontal dimension as a named block with two extension lines, a dimension
        /// line, two solid arrowheads and a centred label, then adds a Dimension entity that refers
        /// to that block. Callers give each call its own block name.
        /// </summary>
        private void AjouterBlockCotationBas(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block blockCotationBas = new Block(blockName);
            // Ligne verticale de gauche
            blockCotationBas.AddElement(new Line("1Cotation", X1, Y1 - 0.1f, X1, Y2 - 0.1f));

            // Ligne verticale de droite
            blockCotationBas.AddElement(new Line("1Cotation", X2, Y1 - 0.1f, X2, Y2 - 0.1f));

            // Ligne horizontale
            blockCotationBas.AddElement(new Line("1Cotation", X1, Y2, X2, Y2));

            // Flèche de gauche
            blockCotationBas.AddElement(new Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));

            // Flèche de droite
            blockCotationBas.AddElement(new Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));


            float milieu = X1 + (X2 - X1) / 2;

            // The label is in centimetres. Values of 0.5 m or less get smaller text so they fit
            // between the arrows.
            MText textTest = new MText(Math.Round(100 * longueur, 0).ToString(), milieu, Y2 + 0.15f, true);
            if (longueur <= 0.5)
            {
                textTest.AddReplace(40, 0.12f);
            }
            blockCotationBas.AddElement(textTest);

            MonPlanDxf.blocks.addBlock(blockCotationBas);
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y2, milieu, Y2 + 0.1f, X1, Y1));
        }
        /// <summary>
        /// Vertical counterpart of AjouterBlockCotationBas. The extension lines run from X1 + 0.15
        /// to X2 + 0.1, the dimension line lies at X2, and the label sits 0.15 to its left at
        /// mid-height.
        /// </summary>
        private void AjouterBlockCotationGauche(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block blockCotationGauche = new Block(blockName);
            // Ligne horizontale sup
            blockCotationGauche.AddElement(new Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));

            // Ligne horizontale inf
            blockCotationGauche.AddElement(new Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));

            // Ligne verticale
            blockCotationGauche.AddElement(new Line("1Cotation", X2, Y1, X2, Y2));

            // Flèche du haut
            blockCotationGauche.AddElement(new Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));

            // Flèche du bas
            blockCotationGauche.AddElement(new Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));



            float milieu = Y1 + (Y2 - Y1) / 2;

            // Label in centimetres. Example: 5.2 m gives 520.
            MText textTest = new MText(Math.Round(100 * longueur, 0).ToString(), X2 - 0.15f, milieu, false);
            if (longueur <= 0.5)
            {
                textTest.AddReplace(40, 0.12f);
            }
            blockCotationGauche.AddElement(textTest);
            MonPlanDxf.blocks.addBlock(blockCotationGauche);
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y1, X2 - 0.1f, milieu, X1, Y2, 90));
        }
        /// <summary>
        /// Places the four title frames in paper space. Portrait puts the schema frame at x 6.5,
        /// the client frame at 12.75, the A4 frame at 0 and the characteristics frame at 19.
        /// Landscape stacks them at x 27.7, with the A4 frame rotated 90°.
        /// </summary>
        private void Cartouches()
        {
            Insert cartPlan;
            Insert cartEntreprise;
            Insert cartA4;
            float cart_PlanM = 12.75f;
            float cart_EntM = 6.5f;
            float cart_A4M = 19f;

            // Suivit du format A3
            if (ecrireDxf.portrait)
            {
                cart_A4M = 19f;
                cartPlan = new Insert("cart_cadre_schema", cart_EntM, 0f, 0f);
                cartEntreprise = new Insert("cart_cadre_client", cart_PlanM, 0f, 0f);
                cartA4 = new Insert("cart_cadre_A4", 0, 0, 0f);
            }
            else
            {
                cart_A4M = 27.3f;
                cartPlan = new Insert("cart_cadre_schema", cart_A4M + 0.4f, (cart_PlanM - 0.4f), 0f);
                cartEntreprise = new Insert("cart_cadre_client", cart_A4M + 0.4f, (cart_EntM - 0.4f), 0f);
                cartA4 = new Insert("cart_cadre_A4", cart_A4M + 0.4f, 0, 0f, 90f);
            }

            Insert cart;
            if (ecrireDxf.portrait)
            {
                cart = new Insert("cart_cadre_caracteristique", cart_A4M, 0, 0);
            }
            else
            {
                cart = new Insert("cart_cadre_caracteristique", cart_A4M + 0.4f, 0, 0);
            }

            // Group 67 set to 1 puts these frames in paper space rather than model space.
            cartPlan.InsertData(2, new Data(67, 1));
            cartEntreprise.InsertData(2, new Data(67, 1));
            cart.InsertData(2, new Data(67, 1));
            cartA4.InsertData(2, new Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(cartPlan);
            ecrireDxf.documentDxf.entities.AddEntity(cartEntreprise);
            ecrireDxf.documentDxf.entities.AddEntity(cart);
            ecrireDxf.documentDxf.entities.AddEntity(cartA4);
        }
        //*************************************
        //          ECRITURE BLOCK AMARRAGE
        //*************************************
        private void LireFichierAmarrage()
        {
            // Builds the tie blocks SC_Amarrage_long and SC_Amarrage_court from the coupler chosen
            // by typeRaccord and passes the same choice to mesPlans. For buteEmbase or buteCale it
            // also loads the prop blocks, and the buteCale case defines BlocCaleButon for the
            // towers.
            string resultat;
            Boolean TORT4049 = true;

            // The ground thickness constant offsets the ring and bar inserts along Y in both ties.
            float ecaisseurSol = ConstEpaisseurSol;
            // raccord2 selects TORT4049 and clears the flag passed to mesPlans; any other type
            // uses TORT2B4049.
            if (amarrage.typeRaccord.idp == "raccord2")
            {
                ecrireDxf.CopierFichier("TORT4049", false);
                resultat = "TORT4049";
                TORT4049 = false;
            }
            else
            { 
                ecrireDxf.CopierFichier("TORT2B4049", false);
                resultat = "TORT2B4049";
            }
            
            ecrireDxf.CopierFichier("demi-moise50", false);
            ecrireDxf.CopierFichier("AnneauAncCrab", false);
            string lc100 = "lc100";

            ecrireDxf.CopierFichier(lc100, false);
            Block acrLong = new Block("SC_Amarrage_long");
            Block acrCourt = new Block("SC_Amarrage_court");
            // Both ties start with the anchor ring at the same position, rotated 90°.
            acrLong.AddEntity(new Insert("AnneauAncCrab", 0.053f, ecaisseurSol - 0.05f, -0.086f, 90));
            acrCourt.AddEntity(new Insert("AnneauAncCrab", 0.053f, ecaisseurSol - 0.05f, -0.086f, 90));

            acrLong.AddEntity(new Insert(resultat, 0f, 0, Z_Decalage_am, 90.0f));
            // The long tie carries a second coupler one mesh width further out, which is why it is
            // listed with a count of 2.
            acrLong.AddEntity(new Insert(resultat, 0f, (float)-largeurMaille, Z_Decalage_am, 90.0f));
            acrCourt.AddEntity(new Insert(resultat, 0f, 0, Z_Decalage_am, 90.0f));

            // The long tie uses the lc100 bar where the short tie uses the half moise. Both share
            // the same insertion point and a -90° rotation.
            acrLong.AddEntity(new Insert(lc100, 0.053f, (ecaisseurSol + 0.02975f - 0.05f), -0.086f, -90f));

            acrCourt.AddEntity(new Insert("demi-moise50", 0.053f, ecaisseurSol + 0.02975f - 0.05f, -0.086f, -90f));

            // mesPlans gets the same flag, bar and thickness for both tie types.
            mesPlans.setAmarageLong(TORT4049, lc100, ecaisseurSol);
            mesPlans.setAmarageCourt(TORT4049, lc100, ecaisseurSol);
            acrLong.AddEntity(new Insert("repamlong", 0.0f, (float)-largeurMaille, Z_Decalage_am, 41, -1.0f));
            acrCourt.AddEntity(new Insert("repamcourt", 0.0f, (float)-largeurMaille, Z_Decalage_am, 41, -1.0f));


            ecrireDxf.documentDxf.blocks.addBlock(acrLong);
            ecrireDxf.documentDxf.blocks.addBlock(acrCourt);
            Liste_Imbrik imblong = new Liste_Imbrik("SC_Amarrage_long", 0);
            imblong.Add(new Liste_Imbrik(resultat, 2));
            imblong.Add(new Liste_Imbrik(lc100, 1));
            imblong.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            ecrireDxf.blocksImb.Add(imblong);

            Liste_Imbrik imbCourt = new Liste_Imbrik("SC_Amarrage_court", 0);
            imbCourt.Add(new Liste_Imbrik("demi-moise50", 1));
            imbCourt.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            imbCourt.Add(new Liste_Imbrik(resultat, 1));
            ecrireDxf.blocksImb.Add(imbCourt);

            // emb150, emb300 and emb600 are all copied; Insertion_Entitees picks the size that is
            // counted.
            if (amarrage.typeAmarrage.idp == "buteEmbase")
            {
                ecrireDxf.CopierFichier("emb150", false);
                ecrireDxf.CopierFichier("emb300", false);
                ecrireDxf.CopierFichier("emb600", false);
            }
            if (amarrage.typeAmarrage.idp == "buteCale")
            {
                string dimenssion = "015";
                float distanceFacade = (float)mailleChoisie.affichageMontantFacade;
                // Here the wedge size follows affichageMontantFacade, as in Insertion_Entitees
                // when it counts pieces.
                if (distanceFacade > 10 && distanceFacade < 25)
                {
                    dimenssion = "030";
                }
                else if (distanceFacade > 25 && distanceFacade < 35)
                {
                    dimenssion = "040";
                }
                else if (distanceFacade >= 35)
                {
                    dimenssion = "060";
                }



                ecrireDxf.CopierFichier("t" + dimenssion, false);
                ecrireDxf.CopierFichier("cal2020", false);
                // Block
                BlocCaleButon = "BUTONCALE"+ dimenssion;
                // Example: a display distance of 30 names the block BUTONCALE040, holding the t040
                // prop.
                Block butCaleBlock = new Block(BlocCaleButon);
                Insert calibre = new Insert("cal2020", 0, 0, 0, false, false, false, 90);
                // Groups 210, 220 and 230 set the gauge insert's extrusion direction along the X
                // axis.
                calibre.AddData(new Data(210,1));
                calibre.AddData(new Data(220, 0));
                calibre.AddData(new Data(230, 0));
                butCaleBlock.AddEntity(calibre);
                // The prop is inserted at the origin, rotated 180°.
                butCaleBlock.AddEntity(new Insert("t" + dimenssion, 0f, 0, 0, 180.0f));

                ecrireDxf.documentDxf.blocks.addBlock(butCaleBlock);
                Liste_Imbrik imbCaleButs = new Liste_Imbrik(BlocCaleButon, 0);
                imbCaleButs.Add(new Liste_Imbrik("t" + dimenssion, 1));
                imbCaleButs.Add(new Liste_Imbrik("cal2020", 1));
                ecrireDxf.blocksImb.Add(imbCaleButs);
            }

        }
        #region cuve
        protected void DessinerCuveCirculaire()
        {
            // The tank is drawn 2 m taller than the floor height.
            float XCuve = 0f, YCuve = 0f, ZCuve = 0f, HauteurCuve = this.HauteurPlancher + 2f;
            // Example: a floor height of 4.2 and a diameter of 10 draw a tank 6.2 m tall and 10 m
            // across, placed at the origin.
            float DiametreCuve;
            DiametreCuve = (float)diametreImplentation;
            DessinerCuver(XCuve, YCuve, ZCuve, HauteurCuve, DiametreCuve);
        }
        private void DessinerCuver(float XCuve, float YCuve, float zCuve, float hauteurCuve, float diametreCuve)
        {
            // Delegates to mesPlans.AddCuve under the block name BlockCuve.
            mesPlans.AddCuve("BlockCuve", XCuve, YCuve, zCuve, diametreCuve, hauteurCuve);
        }
        #endregion
        /// <summary>
        /// Builds an independent copy. The parameterless constructor first applies Initialisation;
        /// the listed fields are then overwritten and the setting objects copied. Fields not
        /// assigned here, such as isFMValide, largeurMaille and premiereTourSansEtage, keep the new
        /// object's defaults.
        /// </summary>
        public override om_Structure copier()
        {
            om_Circulaire c = new om_Circulaire();
            c.HauteurPlancher = HauteurPlancher;
            c.cataloguePiece = cataloguePiece;
            c.collecPiece = collecPiece;
            c.isLock = isLock;
            c.NomMateriel = NomMateriel;
            c.Commentaire = Commentaire;
            c.FichierPlan3D = FichierPlan3D;
            c.NomStructure = NomStructure;
            c.NbStructures = NbStructures;
            c.loaded = loaded;
            c.ListeVide = ListeVide;
            c.LargeurStructure = LargeurStructure;
            c.LongueurStructure = LongueurStructure;
            c.HauteurPlancher = HauteurPlancher;
            c.BlocCaleButon = BlocCaleButon;

            c.diametreImplentation = diametreImplentation;
            c.angleRotation = angleRotation;
            c.distancePlancherFacade = distancePlancherFacade;
            // The mesh is rebuilt from the copied parameters rather than shared.
            c.mailleChoisie = mailleChoisie.copier(diametreImplentation, distancePlancherFacade, angleRotation, longueurMaille);
            c.longueurMaille = longueurMaille;
            c.isGCMDS = isGCMDS;
            c.isDiagoAC = isDiagoAC;
            // Generated block names are carried over even though they are not serialised.
            c.BlocPied = BlocPied;
            c.typeGC = typeGC;
            c.typeDiag = typeDiag;
            c.BlocVario = BlocVario;
            c.idGoupilles = idGoupilles;
            c.typeCalage = typeCalage;
            c.nbAcces = nbAcces;
            c.choixGC = choixGC;
            // Setting objects are copied through their own copier methods rather than shared with
            // the source.
            c.typeRaccord = typeRaccord.copier();
            c.amarrage = amarrage.copier();
            c.jonctionMontant = jonctionMontant.copier();
            // The post configuration copy is given the floor height.
            c.configurationPoteau = configurationPoteau.copier(HauteurPlancher);
            c.nbAmarrageCHoixUser = nbAmarrageCHoixUser;

            // Counters are recreated with the copy as owner, keeping both automatic and user
            // counts.
            foreach (CompteurPiece cpt in mesCompteursPiece)
            {
                CompteurPiece cLoc = new CompteurPiece(c, cpt.piece);
                cLoc.nombreAuto = cpt.nombreAuto;
                cLoc.nombreUser = cpt.nombreUser;
                c.mesCompteursPiece.Add(cLoc);
            }
            return c;
        }

        #endregion
    }

}
