/*
 * Models a façade scaffold as bays (mailles) of stacked levels and writes its DXF plan with a
 * title block, three viewports and dimension blocks. Initialisation builds a default of one
 * StructureFacadier with four 250 cm bays of three levels each, matching inner and outer
 * placeholder bays, and default part choices. CreerDocumentDxf runs a fixed sequence:
 * ChargementCalquesBlocks defines the anchor and base blocks and sets BlocPied; monterStructure
 * then places the jacks and configures every level; structure.tracer draws; Cartouches and Vues
 * lay out the sheet. monterStructure computes LongueurStructure and HauteurPlancher, which the
 * sheet layout and InitCartouche read afterwards. The ajouterDiag* and ajouterAmarrage methods
 * only set flags on bays and levels in repeating patterns, and copier builds a new instance that
 * carries these settings.
 */
using Noemi.DXF;
using Noemi.Metier.Facadier;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /// <summary>
    /// The public fields are what XML serialization writes. Members marked XmlIgnore are rebuilt by
    /// Initialisation or during DXF generation.
    /// </summary>
    [Serializable()]
    public class om_Facadier : om_Structure
    {
        /// <summary>
        /// Stockage des piéces dans une variable, pour ne les avoir qu'une seule fois en mémoire, lors du changement des configFacadier.
        /// Utile dans le formulaire de module facadier, pour ne pas recharger les fichier
        /// </summary>
        [XmlIgnore]
        public List<ConfigurationFacadier> listeConfigF;

        /// <summary>
        /// On laisse les deux type car ça facilite le changement de configuration.
        /// Au niveau de la création du KVL il y a une boucle qui regarde s'il s'agit d'une config classique ou MDS :
        ///         ( si on veut combiner les deux l'objet ne peut pas hériter des deux listes => gestion compliquée )
        /// </summary>
        public ConfigurationFacadier configFacadier;

        #region variables

        //
        //Type du plancher : mixte ou métal
        /// <summary>
        /// Type de plancher : métal ou mixte. 
        /// Les formulaires chargent la liste des pièces à afficher dans les prefolw et editorList en fonction de cette variable.
        /// </summary>
        public string typePlancher;

        //Différence dans la fonction addPlancher des classes NiveauFacadier pour ajouter les différents type de planchers et
        //Pour déterminer où les planches vont se mettre
        //typePlancher: "mixte", "métal"
        //typeGC: "ext", "extInt"
        //typeDiag: "ext", "extInt"

        //Nombre de mailles
        public int nbMaille;
        /// <summary>
        /// Name of the base block that LireFichierVerin creates on every DXF generation. It must be
        /// set before monterStructure calls tracerVerin, which inserts it by this name.
        /// </summary>
        [XmlIgnore]
        public string BlocPied;
        /// <summary>
        /// Vertical offset given to every anchor insert placed inside the anchor blocks built by
        /// LireFichierAmarrage.
        /// </summary>
        protected const float Z_Decalage_am = -0.1f;
        /// <summary>
        /// Green RGB colour returned through getColor for this equipment type.
        /// </summary>
        public static readonly System.Drawing.Color color = System.Drawing.Color.FromArgb(13, 148, 68);

        /// <summary>
        /// Si oui, pour un passage piéton avec la structure extérieure au trottoir, le cadre de tête sera retiré
        /// sauf pour les garde-corps antichute
        /// </summary>
        public bool retirerCadreTete;

        /// <summary>
        /// choix = ["ext","extInt"]
        /// chosi du type de GC (cf dessinRechangeDepart) ou NiveauFacadier pour le dessin de la grille via les propriétés cles GC
        /// </summary>
        public string typeGC;
        /// <summary>
        /// Like typeGC, "ext" or "extInt". monterStructure copies it onto every level, and
        /// InitCartouche labels it "Ext." for "ext" and "Ext./Int." for any other value.
        /// </summary>
        public string typeDiag;
        #endregion

        /// <summary>
        /// Initialisation assigns the same literal to NomMateriel.
        /// </summary>
        public const string NomMat = "FACADIER";
        public float hauteurBase;
        public float hauteurTotale;
        public float largeurBase;
        public float hauteurBaseGauche;
        public float hauteurBaseDroite;
        public float largeurCoteGauche;
        public float ecartMurFacadier;
        public int nbEtages;
        public bool facadierSimple;
        /// <summary>
        /// For a pedestrian passage, the width becomes 1.6 m instead of 0.8 m. The jacks on the
        /// near side move from y 0 to y -0.8, the plan dimensions shift by the same amount, and the
        /// start-level diagonal pattern repeats every 2 bays instead of every 3.
        /// </summary>
        public bool isPassagePieton;

        /// <summary>
        /// Exposes the shared static colour to the base class.
        /// </summary>
        public override System.Drawing.Color getColor => color;
        /// <summary>
        /// Initialisation always puts exactly one entry here. All drawing and pattern code works on
        /// index 0 only.
        /// </summary>
        public List<StructureFacadier> ListeStructure { get; set; }

        /// <summary>
        /// Retourne la première structure de la liste de StructureFacadier
        /// Equivalent structures[0]
        /// </summary>
        public StructureFacadier structure
        {
            // Shortcut to index 0. Like any List indexer, it throws if ListeStructure is empty.
            get
            {
                return ListeStructure[0];
            }
            // Replaces the first structure in place and leaves the list length unchanged.
            set
            {
                ListeStructure[0] = value;
            }
        }
        /// <summary>
        /// Holds the tarp, connector and anchor choices. LireFichierAmarrage reads typeRaccord.idp
        /// from it to choose between the long and the short anchor block.
        /// </summary>
        public Amarrage amarrage { get; set; }
        public JonctionMontant jonctionMontant { get; set; }

        /// <summary>
        /// Initialisation sets this to the "raccord2" entry of amarrage.listeTypeRaccord, so it
        /// starts as the element found in that list.
        /// </summary>
        public TypeRaccord typeRaccord { get; set; }

        /// <summary>
        /// Block name for the outer uprights. It is copied into the DXF whenever an outer console
        /// level needs uprights.
        /// </summary>
        public const string blocMontant = "45M100";
        public float hauteurPlancherBas;

        #region CalculsHauteurs
        /// <summary>
        /// Hauteur plancher + 1 pour avoir la hauteur du facadier du point le plus bas au point le plus haut
        /// </summary>
        public float HauteurTout
        {
            // Example: with HauteurPlancher at 5 m, this gives 6 m. InitCartouche uses it for the
            // printed height and surface, and Vues uses half of it as the view centre Z.
            get
            {
                return HauteurPlancher + 1;
            }
        }

        /// <summary>
        /// Set to 6.2 by Initialisation and passed on by copier.
        /// </summary>
        public float HauteurFacade;
        /// <summary>
        /// Supplies the jack and wedge (Cale) choices and the base heights. tracerVerin,
        /// LireFichierVerin and DimensionCoupeFlan read it, and monterStructure uses
        /// hauteurPlancherBas as each bay's starting Z.
        /// </summary>
        public DepartConfigFacadier departConfigFacadier;
        #endregion

        #region Propriétés Omateriel
        
        /// <summary>
        /// These overrides say that this equipment has DXF and SKP plans and shows its height but
        /// not its length or width.
        /// </summary>
        public override bool AUnPlanDXF
        {
            get { return true; }
        }

        public override bool AUnPlanSKP
        {
            get { return true; }
        }

        public override bool AfficherHauteur
        {
            get { return true; }
        }

        public override bool AfficherLongueurLargeur
        {
            get { return false; }
        }

        #endregion
        /// <summary>
        /// variable créé pour unité d'ouvrage KF21-150-RECLAS
        /// </summary>
        public bool isDiagContrePale = true;
        /// <summary>
        /// variable pour unité d'ouvrage KF21-150-RECLASPLUS.
        /// pas du diagonal, si diago classique
        /// </summary>
        public int pasDiagoEnsemble = 3;
        /// <summary>
        /// variable pour unité d'ouvrage KF21-150-RECLASPLUS
        /// pas de la montée, si diago classique
        /// </summary>
        public int pasMonteeEnsemble = 3;

        /// <summary>
        /// The value of the float 0.8 widened to double, the same depth as the 0.8f structure
        /// width. LireFichierAmarrage uses it as the y offset of the second anchor and of the
        /// marker inserts.
        /// </summary>
        public double largeurMaille = 0.8000000119209290;

        /// <summary>
        /// XML deserialization needs a public parameterless constructor. copier also uses this one
        /// to start its copy from a fully initialised default.
        /// </summary>
        public om_Facadier() : base()
        {
            Initialisation();
        }

        /// <summary>
        /// Passes the index and the part collections to the base class, then builds the same
        /// default model.
        /// </summary>
        public om_Facadier(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
               : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        /// <summary>
        /// Builds the default model. Each of 4 bays gets a bottom, a middle and a top level, each
        /// 250 cm wide and 200 cm high. Bay 1 is marked as the access bay. Default anchor, junction
        /// and base choices are selected, and the diagonal flags are seeded.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = "FACADIER";
            HauteurFacade = 6.2f;
            // isPassagePieton has not been assigned anywhere by this point, so the start
            // configuration is built with the field's current value.
            departConfigFacadier = new DepartConfigFacadier(isPassagePieton);
            #region Initialisation Structure
            ListeStructure = new List<StructureFacadier>();
            ListeStructure.Add(new StructureFacadier());
            // This single configuration object is shared by every level created below. It is a
            // different instance from the "classiqueMDS" entry added to listeConfigF later.
            ConfigurationFacadier uneConf = new ConfigurationFacadier("classiqueMDS", "départ sans MDS");
            configFacadier = uneConf;
            

            #region Construction mailles
            // Each pass adds one main bay to structure.mailles, plus a matching inner bay and
            // outer bay at the same index in intMailles and extMailles.
            for (int i = 0; i < 4; i++) //Ajout d'une maille
            {
                #region Ajout niveau 0 1 2 //3+
                StructureMaille maille = new StructureMaille();
                StructureMaille intMaille = new StructureMaille();
                StructureMaille extMaille = new StructureMaille();

                // Lengths are in centimetres. Other methods divide them by 100 to get metres, so
                // 250 becomes 2.5 m.
                maille.cmLongeurMaille = 250;
                intMaille.cmLongeurMaille = 250;
                extMaille.cmLongeurMaille = 250;

                maille.hauteurMaille = 0;
                intMaille.hauteurMaille = 0;
                extMaille.hauteurMaille = 0;

                maille.isTour = true; // Permet de dire si la config comporte deux rectangletours
                intMaille.isTour = true;
                extMaille.isTour = true;

                // Only bay 1, the second bay, gets access on its bottom level and an access floor.
                NiveauFacadierBas niveau0 = new NiveauFacadierBas();
                niveau0.cmLargeurMaille = 250;
                niveau0.configFacadier = uneConf;
                niveau0.cmHauteurNiveau = 200;
                if (i == 1)
                {
                    niveau0.isAcces = true;
                    niveau0.isPlancher = true;
                }
                maille.niveaux.Add(niveau0);

                // One placeholder object fills all three level slots of both the inner and outer
                // bays. This keeps level j of those bays aligned with level j of the main bay,
                // which monterStructure reads by the same index.
                NiveauFacadierVide niveauVidePourInt = new NiveauFacadierVide();
                niveauVidePourInt.configFacadier = uneConf;
                intMaille.niveaux.Add(niveauVidePourInt);
                extMaille.niveaux.Add(niveauVidePourInt);

                // The middle level carries access on bay 1 but gets no isPlancher flag, unlike the
                // bottom level.
                NiveauFacadier niveauCommun = new NiveauFacadier();
                niveauCommun.cmLargeurMaille = 250;
                niveauCommun.cmHauteurNiveau = 200;
                if (i == 1)
                {
                    niveauCommun.isAcces = true;
                }
                
                niveauCommun.configFacadier = uneConf;
                maille.niveaux.Add(niveauCommun);
                intMaille.niveaux.Add(niveauVidePourInt);
                extMaille.niveaux.Add(niveauVidePourInt);

                // NiveauFacadierHaut makes monterStructure set isArriveeNiveau, and
                // DimensionCoupeFlan counts only half of its height.
                NiveauFacadierHaut niveauHaut = new NiveauFacadierHaut();
                niveauHaut.cmLargeurMaille = 250;
                niveauHaut.cmHauteurNiveau = 200;
                niveauHaut.configFacadier = uneConf;
                if (i == 1)
                {
                    niveauHaut.isAcces = true;
                }
                maille.niveaux.Add(niveauHaut);
                intMaille.niveaux.Add(niveauVidePourInt);
                extMaille.niveaux.Add(niveauVidePourInt);



                // The structure property resolves to ListeStructure[0], created just above.
                structure.mailles.Add(maille);
                structure.intMailles.Add(intMaille);
                structure.extMailles.Add(extMaille);
                #endregion
            }

            // At this point isPassagePieton is still at its initial value, so the period is 3:
            // bays 0 and 3 get isDiag on level 0, and bays 1 and 2 do not.
            ajouterDiagDepartNonMDS();
            #endregion
            #endregion
            #region Initialisation des pièces
            // Each default is picked by a substring of its idp. List.Find returns null when no
            // entry matches.
            amarrage = new Amarrage();
            amarrage.typeBache = amarrage.listeTypeBache.Find(x => x.idp.Contains("nonBache"));
            amarrage.typeRaccord = amarrage.listeTypeRaccord.Find(x => x.idp.Contains("raccord1"));
            amarrage.typeAmarrage = amarrage.listeTypeAmarrage.Find(x => x.idp.Contains("buteCale"));
            jonctionMontant = new JonctionMontant();
            jonctionMontant.typeJonctionMontant = jonctionMontant.listeTypeJonctionMontant.Find(x => x.idp.Contains("goupilles"));
            typeRaccord = new TypeRaccord();
            typeRaccord = amarrage.listeTypeRaccord.Find(x => x.idp.Contains("raccord2"));
            departConfigFacadier.Verin = departConfigFacadier.listeVerin.Find(x=>x.idp.Contains("srfv"));
            departConfigFacadier.Cale = departConfigFacadier.listeCale.Find(x=>x.idp.Contains("mad"));

            // The two configurations offered for selection. copier finds the copy's current
            // configuration in its own list by idConfig.
            listeConfigF = new List<ConfigurationFacadier>();
            listeConfigF.Clear();

            ConfigurationFacadier configDepartMDS = new ConfigurationFacadier("departMDS", "départ avec MDS");
            listeConfigF.Add(configDepartMDS);

            ConfigurationFacadier configClassiqueMDS = new ConfigurationFacadier("classiqueMDS", "départ sans MDS");
            listeConfigF.Add(configClassiqueMDS);
            #endregion
            #region valeurs initialisation
            // Defaults: mixed floor, guard rails and diagonals on the outer side only.
            typePlancher = "mixte";
            typeGC = "ext";
            typeDiag = "ext";
            // The final base choices are no wedge (height 0) and the "25srfvis" jack. "25srfvis"
            // is one of the two names that LireFichierVerin turns into an embase block.
            departConfigFacadier.Cale = new PieceDepartOption("aucun", "aucun", 0, maRM.GetString("Aucun"));
            departConfigFacadier.Verin = new PieceDepartOption("srfv", "25srfvis", 0.04f, "Socle Grande Sortie");
            #endregion
            // Runs after the bays exist. With 4 bays it marks bays 0 and 3 with isDiag.
            ajouterDiagClassique();
        }

        /// <summary>
        /// Initialise les variables pour le dessin dxf et crée le fichier dxf
        /// </summary>
        public override void CreerDocumentDxf()
        {
            #region Initialisation variables
            // monterStructure adds each bay's length to LongueurStructure. Resetting it here stops
            // a second generation from doubling the length.
            LongueurStructure = 0;
            // A pedestrian passage doubles the plan depth from 0.8 m to 1.6 m. The cartouche, the
            // view centres and the dimension blocks all use this value.
            if (isPassagePieton)
            {
                LargeurStructure = 1.6f;
            }
            else
            {
                LargeurStructure = 0.80000f;
            }
            #endregion

            base.CreerDocumentDxf();

            #region Dessin du plan
            // The order matters. Blocks and BlocPied must exist before monterStructure inserts
            // jacks. monterStructure must set LongueurStructure and HauteurPlancher and position
            // every level before tracer draws. portrait must be set before Cartouches and Vues
            // read it.
            ChargementCalquesBlocks();
            monterStructure();
            #region Ajout module
            structure.tracer(mesPlans);
            #endregion
            // Forced to portrait here, so the landscape branches in Cartouches and Vues only run
            // if portrait is changed elsewhere.
            ecrireDxf.portrait = true;
            Cartouches();
            Vues();
            #endregion

            ecrireDxf.GelerCalqueGabarit("MELVARIO");
            ecrireDxf.lastCodeDXF = Noemi.Constante.LastCodeDXF;
        }

        /// <summary>
        /// Charge dans le dxf le cartouche contenant toutes les variables sur le facadier monté
        /// </summary>
        /// <param name="nomPlan">nom et numéro du projet</param>
        /// <param name="date">date au jour de la création</param>
        /// <param name="nomClient">ville ou nom du client</param>
        /// <param name="nomChantier">nom de la ville ou se trouve le chantier</param>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            // Reads LongueurStructure and HauteurTout, so the values are meaningful only after
            // monterStructure has run. Example: 10 m long and 6 m high gives a surface of "60 m²",
            // rounded to one decimal.
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Alsazo";
            // Settings singleton whose "Agence" parameter fills the agency line of the project
            // information.
            S_WinReg unWSrPrefs = S_WinReg.Instance;
            ecrireDxf.cartouche.ch_Diago = typeDiag;
            ecrireDxf.cartouche.ch_TypeGC = typeGC;
            ecrireDxf.cartouche.ch_Surface = Math.Round(LongueurStructure * HauteurTout, 1) + " m²";
            ecrireDxf.cartouche.ch_Longueur = LongueurStructure + " m";
            ecrireDxf.cartouche.ch_Largeur = LargeurStructure + " m";
            ecrireDxf.cartouche.ch_Hauteur = Math.Round(HauteurTout, 1) + " m";
            List<Tuple<string, string>> mesValeurs = new List<Tuple<string, string>>();
            mesValeurs.Add(new Tuple<string, string>("longueurStructure", LongueurStructure + " m"));
            mesValeurs.Add(new Tuple<string, string>("largeurStructure", LargeurStructure + " m"));
            mesValeurs.Add(new Tuple<string, string>("hauteurStructure", HauteurTout + " m"));
            // Any typeGC other than "ext" is printed as the inner-and-outer variant.
            mesValeurs.Add(new Tuple<string, string>("gardeCorpsStructure", (typeGC == "ext") ? ("GC Ext.") : ("GC Ext./Int.")));
            mesValeurs.Add(new Tuple<string, string>("diagoStructure", (typeDiag == "ext") ? ("Ext.") : ("Ext./Int.")));
            mesValeurs.Add(new Tuple<string, string>("isBacheStructure", "test"));
            List<Tuple<string, string>> mesInfosProjet = new List<Tuple<string, string>>();
            mesInfosProjet.Add(new Tuple<string, string>("clientChantier", nomClient));
            mesInfosProjet.Add(new Tuple<string, string>("nomChantier", nomChantier));
            mesInfosProjet.Add(new Tuple<string, string>("noPlanChantier", nomPlan));
            mesInfosProjet.Add(new Tuple<string, string>("dateChantier", date));
            mesInfosProjet.Add(new Tuple<string, string>("typeMaterielChantier", "Alsazo"));
            mesInfosProjet.Add(new Tuple<string, string>("adresseAgence", unWSrPrefs.getParamReg("Agence")));
            // Key/value pairs: the first list describes the structure and the second the project.
            // Both are handed to mesPlans to fill the title block.
            mesPlans.construireCartouche(mesValeurs, mesInfosProjet);
        }

        /// <summary>
        /// permet à MELVARIO de savoir ce qu'il doit charger. 
        /// Charge les blocs avec la fonction CopierFichier pour les calques en fonctions de la configuration et en fonction de la structure
        /// </summary>
        private void ChargementCalquesBlocks()
        {
            //Calques pour tous les composants
            ecrireDxf.CopierFichier("maneton49", false);
            ecrireDxf.CopierFichier("cal2020", false);
            ecrireDxf.CopierFichier("calmad721", false);
            ecrireDxf.CopierFichier("blochmad721", false);
            ecrireDxf.CopierFichier("45CD80", false);
            ecrireDxf.CopierFichier("45CT80", false);
            ecrireDxf.CopierFichier("45CC80", false);
            // These two calls define the composite anchor blocks and the base block. The base
            // block name BlocPied is needed later by tracerVerin.
            LireFichierAmarrage();
            LireFichierVerin();
        }

        /// <summary>
        /// Á l'aide de la variable "portrait" du module ecrireDxf ( false = paysacte, true = portrait ) ajoute les blocks moodel 
        /// en fonction de leurs noms dans la librairy FACADIER (cf noemiclass) 
        /// </summary>
        private void Cartouches()
        {
            // Places the four title-block frames. In portrait they sit on the x axis: A4 at 0,
            // schema at 6.5, client at 12.75 and characteristics at 19. In landscape all four sit
            // at x 27.7 and stack in y: schema at 12.35, client at 6.1, and A4 (rotated 90°) and
            // characteristics at 0.
            Insert cart;
            float longueurCartSchema = 12.75f;
            float longueurCartClient = 6.5f;
            float longueurCartCarac = 19;

            if (!ecrireDxf.portrait)
            {
                longueurCartCarac = 27.3f;
                cart = new Insert("cart_cadre_schema", longueurCartCarac + 0.4f, longueurCartSchema - 0.4f, 0f);
            }
            else
            {
                cart = new Insert("cart_cadre_schema", longueurCartClient, 0f, 0f);
            }

            Insert carta;

            if (!ecrireDxf.portrait)
            {
                carta = new Insert("cart_cadre_client", longueurCartCarac + 0.4f, longueurCartClient - 0.4f, 0f);
            }
            else
            {
                carta = new Insert("cart_cadre_client", longueurCartSchema, 0f, 0f);
            }

            Insert cartA4;
            if (!ecrireDxf.portrait)
            {
                cartA4 = new Insert("cart_cadre_A4", longueurCartCarac + 0.4f, 0, 0f, 90);
            }
            else
            {
                cartA4 = new Insert("cart_cadre_A4", 0, 0, 0f);
            }

            Insert cart2;
            if (!ecrireDxf.portrait)
            {
                cart2 = new Insert("cart_cadre_caracteristique", longueurCartCarac + 0.4f, 0, 0f);
            }
            else
            {
                cart2 = new Insert("cart_cadre_caracteristique", longueurCartCarac, 0, 0f);
            }

            // DXF group code 67 with value 1 puts each frame in paper space, where the viewports
            // are placed.
            cart.InsertData(2, new Data(67, 1));
            carta.InsertData(2, new Data(67, 1));
            cart2.InsertData(2, new Data(67, 1));
            cartA4.InsertData(2, new Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(cart);
            ecrireDxf.documentDxf.entities.AddEntity(carta);
            ecrireDxf.documentDxf.entities.AddEntity(cart2);
            ecrireDxf.documentDxf.entities.AddEntity(cartA4);
        }

        /// <summary>
        /// Ajoute les vues du facadier (élévation MR, plan et dessus) dans le cartouche.
        /// </summary>
        private void Vues()
        {
            // All three viewports look at the centre of the structure's bounding box.
            // HauteurPlancher + 1 equals HauteurTout.
            float centerX = LongueurStructure / 2; //correspond au centre X de la vue en plan, soit la moyenne de la longueur du Facadier.
            float centerY = LargeurStructure / 2; //correspond au centre Y de la vue en plan, soit la moyenne de la largeur du Facadier.
            float centerZ = ((HauteurPlancher) + 1) / 2; //correspond au centre Z de la vue en plan, soit la moyenne de la Hauteur_Totale du Facadier.

            float largeurCartouche, hauteurCartouche; //Largeur et Hauteur du cartouche donc disponible


            // Sums the lengths of the bays before the tallest one, not including it. Example: four
            // 250 cm bays with the tallest at index 1 give lonFacade 2.5. With LongueurStructure
            // 10 this gives dec_Marge_MR = 5 - 2.5 - 0.1 = 2.4.
            int maxMaille = getMaillePlusHaute();
            float lonFacade = 0;

            if (ecrireDxf.portrait)
            {
                largeurCartouche = 18f;
                hauteurCartouche = 20.2f;
            }
            else
            {
                largeurCartouche = 20.2f;
                hauteurCartouche = 18f;
            }

            //Pre-Requis : 
            //Longueur maille plus haute
            for (int i = 0; i < maxMaille; i++)
            {
                lonFacade += structure.mailles[i].cmLongeurMaille / 100f;
            }

            float dec_Marge_MR = centerX - lonFacade - 0.1f; // le décalage de la marge pour la vue en coupe élévation (MR).
            #region Agrandissement Longueur - Largeur - Hauteur
            // The names are swapped: Largeur holds the length and Longueur the depth, each with 3
            // m of margin. The paper must fit length + depth across and height + depth down, and
            // the smaller of the two scales wins.
            float Largeur = LongueurStructure + 3; //prendre en compte la longueur plus les emprises.
            float Longueur = LargeurStructure + 3; //Prendre en compte la largeur plus les emprises.
            float Hauteur = HauteurPlancher + 3; //Prendre en compte la hauteur plus les emprises.
            #endregion

            // Worked example in portrait (18 × 20.2) with length 10, depth 0.8 and HauteurPlancher
            // 4: Largeur 13, Longueur 3.8, Hauteur 7. coef = 18/16.8 ≈ 1.071 and coef2 = 20.2/10.8
            // ≈ 1.870, so coef_final ≈ 1.071.
            float coef = largeurCartouche / (Largeur + Longueur);
            float coef2 = hauteurCartouche / (Hauteur + Longueur);

            float coef_final = Math.Min(coef, coef2);

            // Continuing the example: the elevation takes 13.93 × 7.5 on paper. That leaves MargeX
            // ≈ 4.07 to its right for the plan view and MargeY ≈ 12.7 below it for the top view.
            float Largeur2 = Largeur * coef_final;
            float MargeX = largeurCartouche - Largeur2;

            float Longueur2 = Hauteur * coef_final;
            float MargeY = hauteurCartouche - Longueur2;

            float Marge2_x; //Marge de Largeur
            float Marge2_y; //Marge de Longueur

            // Centres the elevation 0.5 from the left edge and 0.5 below the top edge. The top
            // edge is 27.7 in portrait and 19 in landscape. In the example this gives (7.46,
            // 23.45).
            if (ecrireDxf.portrait)
            {
                Marge2_x = Largeur2 / 2 + 0.5f;
                Marge2_y = 27.7f - Longueur2 / 2 - 0.5f;
            }
            else
            {
                Marge2_x = Largeur2 / 2 + 0.5f;
                Marge2_y = 19f - Longueur2 / 2 - 0.5f;
            }

            List<string> CalqueToAdd = new List<string>();

            string MelvaRioNExt = null;

            // Scans the first DXF table. Group code 2 is an entry's name and group code 5 its
            // handle. The handles of three named layers are collected so the viewports can freeze
            // them.
            foreach (var ele in ecrireDxf.documentDxf.tables.elements[0].elements)
            {
                if ((string)ele.GetDataFor(2).value == "YTexteMR")
                {
                    CalqueToAdd.Add((string)ele.GetDataFor(5).value);
                }
                if ((string)ele.GetDataFor(2).value == "YFlecheplanDiagCrab")
                {
                    CalqueToAdd.Add((string)ele.GetDataFor(5).value);
                }

                if ((string)ele.GetDataFor(2).value == "MelvaRio")
                {
                    MelvaRioNExt = (string)ele.GetDataFor(5).value;
                }
            }
            #region Drawing des viewport des differentes vues sur le cartouche orientée suivant biais de flèche en Z
            #region MR
            // The elevation viewport takes the top-left area. Group code 331 holds the handles of
            // layers frozen in a viewport: AddReplace sets the first one and AddData appends the
            // rest.
            Viewport MR = new Viewport(centerX, centerY, centerZ, 26);  //Ajout de la QuatriemeVue Coté Maille de Reference MR = ViewPort26
            MR.AddReplace(10, Marge2_x); //Ajout du noeud 10 du X de la référence pour le ViewPort 26

            MR.AddReplace(20, Marge2_y); //Ajout du noeud 20 du Y de la référence pour le ViewPort 26

            MR.AddReplace(40, Largeur2); //Largeur du ViewPort 26

            MR.AddReplace(41, Longueur2); //longueur du ViewPort 26

            MR.AddReplace(44, centerY - LargeurStructure); //Distance entre l'altitude de la vue en coupe et de la vue en plan

            MR.AddReplace(45, Hauteur); //Zoom du ViewPort 26
            MR.AddReplace(331, ecrireDxf.CalqueGele[1]);
            MR.AddData(331, ecrireDxf.CalqueGele[2]);
            if (MelvaRioNExt != null)
            {
                MR.AddData(331, MelvaRioNExt);
            }

            foreach (string nomCalque in CalqueToAdd)
            {
                MR.AddData(331, nomCalque);
            }

            ecrireDxf.documentDxf.entities.AddEntity(MR);
            #endregion
            #region Plan
            // The plan viewport is centred in the leftover horizontal margin, right of the
            // elevation, and uses the elevation's height. In the example its centre x is 7.46 +
            // 6.96 + 2.04 = 16.46.
            Viewport Plan = new Viewport(centerX, centerY, centerZ, 16); //Ajout de la Premiere Vue en Plan = ViewPort16
            Plan.AddReplace(10, Marge2_x + Largeur2 / 2 + MargeX / 2); //Ajout du noeud 10 du X de la référence pour le ViewPort 16
            Plan.AddReplace(20, Marge2_y); //Ajout du noeud 20 du Y de la référence pour le ViewPort 16
            Plan.AddReplace(40, MargeX); //Largeur du ViewPort 16
            Plan.AddReplace(41, Longueur2); //longueur du ViewPort 16
            Plan.AddReplace(44, dec_Marge_MR); //Distance entre l'altitude de la vue en coupe et de la vue en plan
            Plan.AddReplace(45, Hauteur); //Zoom du ViewPort 16
            Plan.AddReplace(331, ecrireDxf.CalqueGele[0]);
            if (MelvaRioNExt != null)
            {
                Plan.AddData(331, MelvaRioNExt);
            }

            foreach (string nomCalque in CalqueToAdd)
            {
                Plan.AddData(331, nomCalque);
            }

            ecrireDxf.documentDxf.entities.AddEntity(Plan);
            #endregion
            #region Dessus
            // The top viewport is centred in the leftover vertical margin under the elevation. Its
            // view height is scaled by MargeY / Longueur2 so it keeps the elevation's scale: 7 ×
            // 12.7 / 7.5 ≈ 11.85.
            Viewport Dessus = new Viewport(centerX, centerY, centerZ, 36); //Ajout de la QuatriemeVue en Dessus = ViewPort36
            Dessus.AddReplace(10, Marge2_x); //Ajout du noeud 10 du X de la référence pour le ViewPort 36
            Dessus.AddReplace(20, Marge2_y - Longueur2 / 2 - MargeY / 2); //Ajout du noeud 20 du Y de la référence pour le ViewPort 36
            Dessus.AddReplace(40, Largeur2); //Largeur du ViewPort 36
            Dessus.AddReplace(41, MargeY); //longueur du ViewPort 36
            Dessus.AddReplace(45, Hauteur * MargeY / Longueur2); //Zoom du ViewPort 36
            //Redressement du ViewPort Dessus (ecrireDxf.ViewportDessus) 
            Dessus.AddReplace(36, 1); // ajout du noeud 36 avec une valeur = à 1
            Dessus.AddReplace(331, ecrireDxf.CalqueGele[0]);
            Dessus.AddData(331, ecrireDxf.CalqueGele[3]);
            if (MelvaRioNExt != null)
            {
                Dessus.AddData(331, MelvaRioNExt);
            }

            Dessus.AddReplace(90, 835616);
            ecrireDxf.documentDxf.entities.AddEntity(Dessus);
            #endregion
            #endregion
            // Both dimension sets use the centres of the top and plan viewports and the same
            // scale, so the dimension blocks line up with those views.
            DimensionCoupeDessus(coef_final, Marge2_x, Marge2_y - Longueur2 / 2 - MargeY / 2, ecrireDxf.portrait);

            DimensionCoupeFlan(coef_final, Marge2_x + Largeur2 / 2 + MargeX / 2, Marge2_y, ecrireDxf.portrait);
        }

        /// <summary>
        /// Créé les cotations sous la vue en Coupe Plan
        /// </summary>
        /// <param name="Coef"></param>
        /// <param name="xVue"></param>
        /// <param name="yVue"></param>
        /// <param name="portrait"></param>
        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            #region Initialisation Variables

            // larInf and longInf are the paper coordinates of the plan's lower-left corner: the
            // view centre minus half the scaled depth and length.
            int cptBloc = 0;
            float larInf = yVue - LargeurStructure * Coef / 2;
            float longInf = xVue - LongueurStructure * Coef / 2;

            float X1 = 0;
            float X2 = 0;
            float Y1 = 0;
            float Y2 = 0;

            // Per-bay dimensions are chained: X1 and X2 are the start and end of the current bay,
            // and the dimension line sits 0.45 below the structure.
            X2 = X1 = longInf;
            Y1 = larInf;
            Y2 = Y1 - 0.450f;

            #endregion

            #region Dimensions Mailles
            foreach (StructureMaille item in structure.mailles)
            {
                float mailleStructure = item.cmLongeurMaille / 100f;
                float mailleStructDessin = mailleStructure * Coef;
                X2 += mailleStructDessin;
                // The pedestrian structure reaches 0.8 m further toward negative y, where
                // tracerVerin puts the near jacks. The dimension moves down by that amount at
                // drawing scale.
                if (isPassagePieton)
                {
                    //Valeur (-0.8f * Coef) permettent de déplacer la cotation vers le côté
                    AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + cptBloc, mailleStructure, X1, Y1 - 0.8f * Coef, X2, Y2 - 0.8f * Coef);
                }
                else
                {
                    // The "*DD" prefix with a counter gives each dimension block in this view a
                    // unique name, which the Dimension entity refers to.
                    AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + cptBloc, mailleStructure, X1, Y1, X2, Y2);
                }
                cptBloc++;

                X1 += mailleStructDessin;
            }
            #endregion
            #region Dimension Global
            // The overall length is drawn only when there are at least 2 bays. It reuses X2 from
            // the loop, which now ends at the structure's end, and sits 0.85 below so it clears
            // the per-bay line.
            if (structure.mailles.Count > 1)
            {
                X1 = longInf;
                Y1 = larInf;
                Y2 = Y1 - 0.850f;
                if (isPassagePieton)
                {
                    AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + cptBloc, LongueurStructure, X1, Y1 - 1 * Coef, X2, Y2 - 1 * Coef);
                }
                else
                {
                    AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + cptBloc, LongueurStructure, X1, Y1, X2, Y2);
                }
                cptBloc++;
            }
            #endregion
            #region Dimension Largeur
            // The depth dimension starts at the right end of the structure, 0.45 to its right. It
            // is always labelled 0.8 m ("80"), drawn 0.8 × scale tall.
            Y2 = Y1 = larInf;
            X1 = X2;
            X2 += 0.450f;
            float FForBlock = 0.800f;
            float TForBlock = 0.800f;

            float decalT = FForBlock * Coef;
            Y2 += decalT;
            AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + cptBloc, FForBlock, X1, Y1, X2, Y2);
            // For a pedestrian passage, a second 0.8 m dimension is stacked below the first to
            // cover the extra depth.
            if (isPassagePieton)
            {
                cptBloc++;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + cptBloc, TForBlock, X1, Y1 - 0.8f * Coef, X2, Y1);
            }

            cptBloc++;

            Y1 += decalT;

            // The overall depth, labelled with LargeurStructure (0.8 or 1.6), is added only for
            // multi-bay structures, 0.85 to the right. Y2 still holds the top of the first depth
            // dimension.
            if (structure.mailles.Count > 1)
            {
                Y1 = larInf;
                X2 = X1 + 0.850f;
                if (isPassagePieton)
                {
                    AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + cptBloc, LargeurStructure, X1, Y1 - 0.8f * Coef, X2, Y2);
                }
                else
                {
                    AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + cptBloc, LargeurStructure, X1, Y1, X2, Y2);
                }
                cptBloc++;
            }
            #endregion
        }

        /// <summary>
        /// Stocke la valeur de la maille qui a le plus de niveaux soit la maille la plus haute
        /// </summary>
        /// <returns></returns>
        public int getMaillePlusHaute()
        {
            // Counts the levels that are not placeholders in each bay and keeps the first bay with
            // the highest count, because the comparison is strict. Example: counts 3, 3, 4, 2 give
            // index 2. With no bays it returns 0.
            int maxMaille = 0;
            int nbNiveauxMax = 0;
            int cptMaille = 0;
            foreach (StructureMaille maille in structure.mailles)
            {
                int nbNiveaux = 0;
                foreach (INiveau niveau in maille.niveaux)
                {
                    if (!(niveau is NiveauFacadierVide))
                    {
                        nbNiveaux++;
                    }
                }

                if (nbNiveaux > nbNiveauxMax)
                {
                    nbNiveauxMax = nbNiveaux;
                    maxMaille = cptMaille;
                }
                cptMaille++;
            }
            return maxMaille;
        }
        
        /// <summary>
        /// Créé les cotations sous la vue en Coupe MR
        /// </summary>
        /// <param name="Coef"></param>
        /// <param name="xVue"></param>
        /// <param name="yVue"></param>
        /// <param name="portrait"></param>
        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            //Pré-requis pour le dessin.
            float epaisAmSol = departConfigFacadier.Cale.hauteur + departConfigFacadier.Verin.hauteur;

            // Ground thickness under the structure: wedge height plus jack height. It shifts the
            // dimension chain's start below the plan's lower edge.
            int cptBloc = 0;
            int maxMaille = getMaillePlusHaute();

            float larInf = xVue - LargeurStructure * Coef / 2;
            float longInf = yVue - HauteurPlancher * Coef / 2;

            float Y1 = 0;
            float Y2 = 0;
            float X1 = 0;
            float X2 = 0;

            // The vertical chain starts at the bottom of the scaled view minus the ground
            // thickness, 0.45 to the right of the structure.
            Y1 = Y2 = longInf - epaisAmSol * Coef;
            X1 = larInf + LargeurStructure * Coef;
            X2 = X1 + 0.450f;
            
            int cptNiveau = 0;

            #region dimensions séparées
            //Dimension en cours par niveau
            foreach (INiveau niveau in structure.mailles[maxMaille].niveaux)
            {
                // A top level contributes half its height. Example: levels of 200, 200 and 200 cm
                // with the last one NiveauFacadierHaut give chained dimensions of 2, 2 and 1 m.
                float hauteurNiveauM = niveau.cmHauteurNiveau / 100f;
                if (niveau is NiveauFacadierHaut)
                {
                    hauteurNiveauM = hauteurNiveauM / 2;
                }
                float hauteurNiveauDessin = hauteurNiveauM * Coef;
                if (!(niveau is NiveauFacadierVide)) // il faut que le niveau soit visible pour additioner sa hauteur au total
                {
                    Y1 += hauteurNiveauDessin;//Donne la hauteur du niveau
                }

                if (niveau is NiveauFacadierVide)
                {
                    HauteurPlancher -= 2;
                }
                if (!(niveau is NiveauFacadierVide))
                {
                    // A pedestrian start level gets two fixed dimensions, labelled 0.82 and 2.64,
                    // split at 0.79751 × scale below the level top, whatever the level's own
                    // height.
                    if (niveau is NiveauDepartPassagePieton)
                    {
                        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + cptBloc, 0.820f, X1, Y1 - 0.79751f * Coef, X2, Y1);
                        cptBloc++;
                        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + cptBloc, 2.640f, X1, Y2 - 0.46f * Coef, X2, Y1 - 0.79751f * Coef);
                    }
                    else
                    {
                        AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + cptBloc, hauteurNiveauM, X1, Y2, X2, Y1);
                    }
                }

                // The counter also advances for placeholder levels, so "*DF" names can skip
                // numbers but never repeat.
                cptBloc++;

                if (!(niveau is NiveauFacadierVide))
                {
                    Y2 += hauteurNiveauDessin;
                }
                cptNiveau++;
            }
            #endregion

            #region dimension globale Hauteur Facadier
            //Dimension globale du Facadier Y2
            Y2 = longInf - (structure.mailles[maxMaille].niveaux[0].Z + epaisAmSol) * Coef;

            X2 = X1 + 0.850f;
            // The pedestrian overall dimension moves 0.4 further out, is labelled 0.15 more, and
            // starts 0.1476 × scale lower.
            if (isPassagePieton)
            {
                X2 += 0.400f;
            }

            if (!isPassagePieton)
            {
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + cptBloc, HauteurPlancher, X1, Y2, X2, Y1);
            }
            else
            {
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + cptBloc, (HauteurPlancher) + 0.15f, X1, Y2 - 0.1476f * Coef, X2, Y1);
            }
            cptBloc++;
            #endregion
        }

        /// <summary>
        /// Création des block dmensions largeur et longueur en vu en coupe en plan
        /// </summary>
        /// <param name="MonPlanDxf"></param>
        /// <param name="blockName"></param>
        /// <param name="longueur"></param>
        /// <param name="X1"></param>
        /// <param name="Y1"></param>
        /// <param name="X2"></param>
        /// <param name="Y2"></param>
        private void AjouterBlockCotationBas(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            // Builds a horizontal dimension as a named block. It has two extension lines running
            // from 0.15 off the object to 0.1 past the dimension line, a line at Y2, and two
            // filled triangles 0.15 long and 0.08 wide as arrowheads.
            Block cotationBloc = new Block(blockName);

            cotationBloc.AddElement(new Line("1Cotation", X1, Y1 - 0.15f, X1, Y2 - 0.1f));
            cotationBloc.AddElement(new Line("1Cotation", X2, Y1 - 0.15f, X2, Y2 - 0.1f));
            cotationBloc.AddElement(new Line("1Cotation", X1, Y2, X2, Y2));

            cotationBloc.AddElement(new Solid(X1 + 0.15f, Y2 + 0.04f, X1 + 0.15f, Y2 - 0.04f, X1, Y2));
            cotationBloc.AddElement(new Solid(X2 - 0.15f, Y2 + 0.04f, X2 - 0.15f, Y2 - 0.04f, X2, Y2));

            float x3 = X1 + ((X2 - X1) / 2);

            // The label is the length in centimetres, rounded to a whole number: 2.5 m prints
            // "250". Lengths of 0.5 m or less use a 0.12 text height.
            MText t = new MText(Math.Round(100 * longueur, 0) + "", x3, Y2 + 0.15f, true);
            if (longueur <= 0.5f)
                t.AddReplace(40, 0.12f);

            cotationBloc.AddElement(t);

            // The block is added to the document, then a Dimension entity refers to it by name.
            // For that reason the callers give every block a distinct name.
            MonPlanDxf.blocks.addBlock(cotationBloc);
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y2, x3, Y2 + 0.1f, X1, Y1));
        }

        /// <summary>
        /// Création des blocks dimensions largeur et longueur en vu en coupe en plan
        /// </summary>
        /// <param name="MonPlanDxf"></param>
        /// <param name="blockName"></param>
        /// <param name="longueur"></param>
        /// <param name="X1"></param>
        /// <param name="Y1"></param>
        /// <param name="X2"></param>
        /// <param name="Y2"></param>
        private void AjouterBlockCotationGauche(Noemi.DXF.Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            // Vertical counterpart of AjouterBlockCotationBas. The extension lines are horizontal,
            // the dimension line runs at X2, the label sits 0.15 left of its midpoint, and the
            // Dimension entity is rotated 90.
            Block cotationBloc = new Block(blockName);
            //Lignes
            cotationBloc.AddElement(new Line("1Cotation", X1 + 0.15f, Y2, X2 + 0.1f, Y2));
            cotationBloc.AddElement(new Line("1Cotation", X1 + 0.15f, Y1, X2 + 0.1f, Y1));
            cotationBloc.AddElement(new Line("1Cotation", X2, Y1, X2, Y2));

            //flèches
            cotationBloc.AddElement(new Solid(X2 - 0.04f, Y1 + 0.15f, X2 + 0.04f, Y1 + 0.15f, X2, Y1));
            cotationBloc.AddElement(new Solid(X2 - 0.04f, Y2 - 0.15f, X2 + 0.04f, Y2 - 0.15f, X2, Y2));

            float y3 = Y1 + (Y2 - Y1) / 2;
            MText t = new MText(Math.Round(100 * longueur, 0) + "", X2 - 0.15f, y3, false);
            if (longueur <= 0.5f)
            {
                t.AddReplace(40, 0.12f);
            }

            cotationBloc.AddElement(t);
            MonPlanDxf.blocks.addBlock(cotationBloc);
            MonPlanDxf.entities.AddEntity(new Dimension(blockName, X2, Y1, X2 - 0.1f, y3, X1, Y2, 90));
        }

        /// <summary>
        /// Fonction où il y a tous les en-tête pour la création des blocks des différentes pièces.
        /// A ajouter les pièces pour la première maille
        /// </summary>
        public void monterStructure()
        {
            // Walks every bay left to right and every level bottom to top. It inserts the jacks,
            // gives each level its neighbour flags, position and type settings, and accumulates
            // LongueurStructure and HauteurPlancher. The local nbMaille is the bay index. The
            // field of the same name receives the bay count.
            float X = 0; // variable X du dxf

            int nbMaille = 0;
            HauteurPlancher = 0;

            this.nbMaille = ListeStructure[0].mailles.Count;
            foreach (StructureMaille maille in ListeStructure[0].mailles)
            {
                // Each bay's floor height starts from the base height and grows by each level's
                // height below.
                maille.hauteurPlancherMaille = departConfigFacadier.hauteurPlancherBas;
                LongueurStructure += maille.cmLongeurMaille / 100f;
                bool gauche = false;
                bool droite = false;
                int nivo = 0;
                float Z = departConfigFacadier.hauteurPlancherBas;

                // The first bay also gets the jacks at its left end. Every bay gets those at its
                // right end.
                tracerVerin(X, maille.cmLongeurMaille, nbMaille == 0);

                int etg = 0;
                INiveau niveauPred = null;

                foreach (INiveau niveauCourant in maille.niveaux)
                {
                    // A level counts as a left edge in the first bay, or when the previous bay's
                    // level at the same index is a placeholder. The neighbouring bays must have at
                    // least as many levels, or this index access throws.
                    if (nbMaille == 0)
                    {
                        gauche = true;
                    }
                    else
                    {
                        if (ListeStructure[0].mailles[nbMaille - 1].niveaux[nivo] is NiveauFacadierVide)
                        {
                            gauche = true;
                        }
                    }

                    // The right edge mirrors this: the last bay, or a placeholder in the next bay
                    // at the same level index.
                    if (nbMaille == ListeStructure[0].mailles.Count - 1)
                    {
                        droite = true;
                    }
                    else
                    {
                        if (ListeStructure[0].mailles[nbMaille + 1].niveaux[nivo] is NiveauFacadierVide)
                        {
                            droite = true;
                        }
                    }
                    // Example: base height b with three 200 cm levels ends at b + 6 after the
                    // loop.
                    maille.hauteurPlancherMaille = maille.hauteurPlancherMaille + niveauCourant.cmHauteurNiveau / 100f;

                    bool niveauDepart = nivo == 0;
                    bool niveauArrivee = false;
                    // This reads the same object as niveauCourant, so it is true exactly when the
                    // current level is a top level.
                    if (ListeStructure[0].mailles[nbMaille].niveaux[nivo] is NiveauFacadierHaut)
                    {
                        niveauArrivee = true;
                    }
                    bool niveauVoisinHaut = false;
                    // Tells the level whether the next bay's level at the same height is a top
                    // level. The last bay never gets it.
                    if (nbMaille < ListeStructure[0].mailles.Count - 1 && ListeStructure[0].mailles[nbMaille + 1].niveaux[nivo] is NiveauFacadierHaut)
                    {
                        niveauVoisinHaut = true;
                    }

                    niveauCourant.typePlancher = typePlancher;
                    niveauCourant.typeDiag = typeDiag;
                    niveauCourant.typeGC = typeGC;

                    niveauCourant.niveauVoisinHaut = niveauVoisinHaut;
                    niveauCourant.isMailleDebut = gauche;
                    niveauCourant.isArriveeMaille = droite;
                    niveauCourant.isDepartNiveau = niveauDepart;
                    niveauCourant.isArriveeNiveau = niveauArrivee;
                    // Inner guard rails are requested when the global type is "extInt", when
                    // retirerCadreTete is set, or when the level asks for them itself.
                    niveauCourant.isGCExt = (typeGC == "extInt") || retirerCadreTete || ListeStructure[0].mailles[nbMaille].niveaux[nivo].gcInt;
                    niveauCourant.ecrireDxf = ecrireDxf;
                    niveauCourant.etage = etg;
                    niveauCourant.X = X;
                    niveauCourant.Z = Z;
                    // Only levels above the first get a link to the level below them.
                    if (etg != 0)
                    {
                        niveauCourant.niveauDessous = niveauPred;
                    }

                    // Called only after every property above is assigned, because the level's own
                    // setup reads them.
                    niveauCourant.initNiveau();

                    NiveauConsole nivoInt = null;
                    NiveauConsole nivoExt = null;

                    // A console level expects a NiveauConsole at the same index in the inner or
                    // outer bay. Any other type there makes this cast throw.
                    if (niveauCourant.isConsoleInt)
                    {
                        nivoInt = (NiveauConsole)ListeStructure[0].intMailles[nbMaille].niveaux[nivo];
                        nivoInt.cmLargeurMaille = niveauCourant.cmLargeurMaille;
                        nivoInt.configFacadier = niveauCourant.configFacadier;
                        nivoInt.isArriveeMaille = droite;
                        nivoInt.isMailleDebut = gauche;
                        nivoInt.typeGC = typeGC;
                        nivoInt.typePlancher = typePlancher;
                        nivoInt.X = X;
                        nivoInt.Z = Z;
                        nivoInt.longueurMaille = maille.cmLongeurMaille;
                        nivoInt.ecrireDxf = ecrireDxf;
                        nivoInt.niveauLie = niveauCourant;
                    }


                    if (niveauCourant.isConsoleExt)
                    {
                        nivoExt = (NiveauConsole)ListeStructure[0].extMailles[nbMaille].niveaux[nivo];
                        nivoExt.cmLargeurMaille = niveauCourant.cmLargeurMaille;
                        nivoExt.configFacadier = niveauCourant.configFacadier;
                        nivoExt.X = X;
                        nivoExt.Z = Z;
                    }
                    // On a right edge, the outer console gets its right guard rail, toe board and
                    // both right uprights, and the upright block is copied into the file.
                    if (droite && niveauCourant.isConsoleExt)
                    {
                        nivoExt.addGCCoteD(false);
                        nivoExt.addPlintheCoteD(false);
                        nivoExt.blocMontant = blocMontant;
                        nivoExt.addMontantDProche(false);
                        nivoExt.addMontantDEloigne(false);
                        ecrireDxf.CopierFichier(blocMontant, false);  //Lire le fichier de montant Exterieur
                    }
                    // On a left edge, the outer console gets the same pieces on the left, plus the
                    // left console itself.
                    if (gauche && niveauCourant.isConsoleExt)
                    {
                        nivoExt.addGCCoteG(false);
                        nivoExt.addPlintheCoteG(false);
                        nivoExt.blocMontant = blocMontant;
                        nivoExt.addMontantGEloigne(false);
                        nivoExt.addMontantGProche(false);
                        ecrireDxf.CopierFichier(blocMontant, false);//Lire le fichier de montant Exterieur
                        nivoExt.addConsoleGauche(false);
                    }
                    // Above the first level, the outer console also gets its outer guard rail, toe
                    // board, far upright and floor. It takes the main level's floor block only
                    // when the outer console size is 80.
                    if ((etg != 0) && (niveauCourant.isConsoleExt))
                    {
                        nivoExt.addGCExt();
                        nivoExt.blocPlinthe = niveauCourant.blocPlinthe;
                        nivoExt.addPlintheExt();
                        nivoExt.blocMontant = blocMontant;
                        nivoExt.addMontantDEloigne(false);
                        ecrireDxf.CopierFichier(blocMontant, false);//Lire le fichier de montant Exterieur
                        if ((niveauCourant.tailleConsoleExt == 80))
                        {
                            nivoExt.blocPlancher = niveauCourant.blocPlancher;
                        }
                        nivoExt.addPlancher(false);
                    }
                    if (niveauCourant.isConsoleInt)
                    {
                        nivoInt.initNiveau();
                    }

                    niveauPred = niveauCourant;
                    nivo += 1;
                    // The next level starts at this level's top. Heights are converted from
                    // centimetres.
                    Z = Z + (niveauCourant.cmHauteurNiveau / 100f);
                    etg += 1;
                } //Fin du Foreach : Niveau

                X = X + maille.cmLongeurMaille / 100f;
                nbMaille += 1;

                // HauteurPlancher becomes the largest bay floor height minus 1 m. Example: base 0
                // and three 200 cm levels give 6 - 1 = 5. HauteurTout then adds the metre back.
                if (HauteurPlancher < maille.hauteurPlancherMaille - 1)
                {
                    HauteurPlancher = maille.hauteurPlancherMaille - 1;
                }

            }
        }

        /// <summary>
        /// pièces pour festonner le Facadier, mais pas dans les formulaires du configurateur, on veut pas de l'amarrage pour le moment.
        /// </summary>
        public void ajouterLisseAcces()
        {
            // Goes down from the top level to index 2 of each bay. Each access level puts an outer
            // access rail on the level just below it, and also an inner one when inner rails
            // apply. Levels 0 and 1 are never checked as access levels.
            for (int i = 0; i < ListeStructure[0].mailles.Count; i++)
            {
                for (int j = ListeStructure[0].mailles[i].niveaux.Count - 1; j > 1; j--)
                {
                    if (ListeStructure[0].mailles[i].niveaux[j].isAcces)
                    {
                        ListeStructure[0].mailles[i].niveaux[j - 1].addLisseAccesExt();
                        if ((typeGC == "extInt") || (ListeStructure[0].mailles[i].niveaux[j].gcInt))
                        {
                            ListeStructure[0].mailles[i].niveaux[j - 1].addLisseAccesInt();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Est exécuté dans la fonction ChargementCalquesBlocks()
        /// </summary>
        private void LireFichierAmarrage()
        {
            // The "raccord2" connector selects the long anchor block TORT4049. Any other connector
            // selects TORT2B4049 and the short variant. The anchor length comes from the base
            // class's ground thickness constant.
            string amarrage;
            bool isAmarrageCourt = true;
            float longAmarrage = ConstEpaisseurSol;

            if (this.amarrage.typeRaccord.idp == "raccord2")
            {
                ecrireDxf.CopierFichier("TORT4049", false);
                amarrage = "TORT4049";
                isAmarrageCourt = false;
            }
            else
            {
                ecrireDxf.CopierFichier("TORT2B4049", false);
                amarrage = "TORT2B4049";
            }

            ecrireDxf.CopierFichier("demi-moise50", false);
            ecrireDxf.CopierFichier("AnneauAncCrab", false);

            string nomLc = "lc150";
            ecrireDxf.CopierFichier(nomLc, false);

            // Two composite blocks are defined. The long one holds two anchors, one at y 0 and one
            // at -largeurMaille, with an lc150 piece. The short one holds one anchor with a half
            // clamp. Both also hold a ring.
            Block amarLong = new Block("SC_Amarrage_long");
            Block amarCourt = new Block("SC_Amarrage_court");

            amarLong.AddEntity(new Insert("AnneauAncCrab", 0.053f, longAmarrage - 0.05f, -0.086f, 90));

            amarCourt.AddEntity(new Insert("AnneauAncCrab", 0.053f, longAmarrage - 0.05f, -0.086f, 90));

            amarLong.AddEntity(new Insert(amarrage, 0, 0, Z_Decalage_am, 90));
            amarLong.AddEntity(new Insert(amarrage, 0, (float)(-largeurMaille), Z_Decalage_am, 90));
            amarCourt.AddEntity(new Insert(amarrage, 0, 0, Z_Decalage_am, 90));
            amarLong.AddEntity(new Insert(nomLc, 0.053f, longAmarrage + 0.02975f - 0.05f, -0.086f, -90));
            amarCourt.AddEntity(new Insert("demi-moise50", 0.053f, longAmarrage + 0.02975f - 0.05f, -0.086f, -90));

            // Tells mesPlans which anchor variant applies and with which piece name and length.
            mesPlans.setAmarrageLongFacadier(isAmarrageCourt);
            mesPlans.setAmarageCourt(isAmarrageCourt, nomLc, longAmarrage);

            amarLong.AddEntity(new Insert("repamlong", 0, (float)(-largeurMaille), Z_Decalage_am, 41, -1));
            amarCourt.AddEntity(new Insert("repamcourt", 0, (float)(-largeurMaille), Z_Decalage_am, 41, -1));

            ecrireDxf.documentDxf.blocks.addBlock(amarLong);
            ecrireDxf.documentDxf.blocks.addBlock(amarCourt);

            //Imbrikation
            Liste_Imbrik blocAmar1 = new Liste_Imbrik("SC_Amarrage_long", 0);
            blocAmar1.Add(new Liste_Imbrik(amarrage, 2));
            blocAmar1.Add(new Liste_Imbrik(nomLc, 1));
            blocAmar1.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            ecrireDxf.blocksImb.Add(blocAmar1);

            Liste_Imbrik blocAmar2 = new Liste_Imbrik("SC_Amarrage_court", 0);
            blocAmar2.Add(new Liste_Imbrik("demi-moise50", 1));
            blocAmar2.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            blocAmar2.Add(new Liste_Imbrik(amarrage, 1));
            ecrireDxf.blocksImb.Add(blocAmar2);
        }

        /// <summary>
        /// Fonction aidant à lire le fichier verrin et charge donc le block des départs en fonction de la valeur des calques
        /// </summary>
        private void LireFichierVerin()
        {
            ecrireDxf.CopierFichier("maneton49", false);
            ecrireDxf.CopierFichier("cal2020", false);
            ecrireDxf.CopierFichier("calmad721", false);
            ecrireDxf.CopierFichier("blochmad721", false);


            // The tick count gives each generation a new block name, so BlocPied changes on every
            // call.
            BlocPied = "SC_Embase_" + DateTime.Now.Ticks;

            // Only these two jack names are recognised. For any other name, no embase file is
            // copied and mesPlans.Bloc_Embase is left as it was.
            if (departConfigFacadier.Verin.nomp == "25srfvis")
            {
                mesPlans.Bloc_Embase = "25srf";
                ecrireDxf.CopierFichier("25srfvis", false);
            }
            else if (departConfigFacadier.Verin.nomp == "25srvis")
            {
                mesPlans.Bloc_Embase = "25sr";
                ecrireDxf.CopierFichier("25srvis", false);
            }

            Block embase = new Block(BlocPied);
            embase.AddEntity(new Insert(departConfigFacadier.Verin.nomp, 0, 0, 0));
            // The pin sits at the base height minus the façade start height and the wedge height.
            // tracerVerin gives mesPlans.h_Embase the same value.
            embase.AddEntity(new Insert("maneton49", 0, 0, departConfigFacadier.hauteurPlancherBas - departConfigFacadier.hauteurDepartFacade - departConfigFacadier.Cale.hauteur));
            ecrireDxf.documentDxf.blocks.addBlock(embase);

            //Imbrikation Socle
            Liste_Imbrik blocSocle = new Liste_Imbrik(BlocPied, 0);
            blocSocle.Add(new Liste_Imbrik(departConfigFacadier.Verin.nomp, 1));
            blocSocle.Add(new Liste_Imbrik("maneton49", 1));
            ecrireDxf.blocksImb.Add(blocSocle);
        }

        /// <summary>
        /// Fonction qui trace le verrin en fonction de la taille du calque et de la hauteur de plateforme
        /// </summary>
        /// <param name="X"></param>
        /// <param name="cmLongueurMaille"></param>
        /// <param name="isMailleDepart"></param>
        public void tracerVerin(float X, int cmLongueurMaille, bool isMailleDepart)
        {
            // Places a wedge with the base block on top of it, raised by the wedge height, at both
            // ends of the bay depth. Near side is y 0 (or -0.8 for a pedestrian passage), far side
            // is y 0.8. Example: four 250 cm bays give jack lines at x 0, 2.5, 5, 7.5 and 10.
            mesPlans.h_Embase = departConfigFacadier.hauteurPlancherBas - departConfigFacadier.hauteurDepartFacade - departConfigFacadier.Cale.hauteur;
            if (isMailleDepart)
            {
                if (!isPassagePieton)
                {
                    mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X, 0, 0, 0);
                    mesPlans.AddEntity(BlocPied, X, 0, departConfigFacadier.Cale.hauteur, 0);
                }
                else
                {
                    mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X, -0.8f, 0, 0);
                    mesPlans.AddEntity(BlocPied, X, -0.8f, departConfigFacadier.Cale.hauteur, 0);
                }


                mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X, 0.8f, 0, 0);
                mesPlans.AddEntity(BlocPied, X, 0.8f, departConfigFacadier.Cale.hauteur, 0);
            }

            if (!isPassagePieton)
            {
                mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X + (cmLongueurMaille / 100f), 0, 0, 0);
                mesPlans.AddEntity(BlocPied, X + (cmLongueurMaille / 100f), 0, departConfigFacadier.Cale.hauteur, 0);
            }
            else
            {
                mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X + (cmLongueurMaille / 100f), -0.8f, 0, 0);
                mesPlans.AddEntity(BlocPied, X + (cmLongueurMaille / 100f), -0.8f, departConfigFacadier.Cale.hauteur, 0);
            }

            mesPlans.AddEntity(departConfigFacadier.Cale.nomp, X + (cmLongueurMaille / 100f), 0.8f, 0, 0);
            mesPlans.AddEntity(BlocPied, X + (cmLongueurMaille / 100f), 0.8f, departConfigFacadier.Cale.hauteur, 0);
            mesPlans.h_Embase = departConfigFacadier.hauteurPlancherBas - departConfigFacadier.hauteurDepartFacade - departConfigFacadier.Cale.hauteur;
        }

        public override om_Structure copier()
        {
            // The new instance runs Initialisation first, so it starts with the default four-bay
            // structure. Each source structure then overwrites index 0, so the last one in the
            // list is the one kept.
            om_Facadier unAutre = new om_Facadier();
            foreach (StructureFacadier item in this.ListeStructure)
            {
                unAutre.ListeStructure[0] = item.copier();
            }
            // The copy takes the entry of its own list with the same id, as the editor selects it in that list.
            unAutre.configFacadier = unAutre.listeConfigF.Find(x => x.idConfig == this.configFacadier.idConfig);
            unAutre.isDiagContrePale = this.isDiagContrePale;
            unAutre.pasDiagoEnsemble = this.pasDiagoEnsemble;
            unAutre.pasMonteeEnsemble = this.pasMonteeEnsemble;
            unAutre.typePlancher = this.typePlancher;
            unAutre.typeGC = this.typeGC;
            // The copy gets its own anchor object with the source's anchor settings.
            unAutre.amarrage = this.amarrage.copier();
            unAutre.jonctionMontant = this.jonctionMontant.copier();
            unAutre.typeRaccord = this.typeRaccord.copier();
            unAutre.departConfigFacadier = this.departConfigFacadier.copier();
            unAutre.typeDiag = this.typeDiag;
            unAutre.isLock = this.isLock;
            unAutre.cataloguePiece = this.cataloguePiece;
            unAutre.collecPiece = this.collecPiece;
            unAutre.NomMateriel = this.NomMateriel;
            unAutre.Commentaire = this.Commentaire;
            unAutre.FichierPlan3D = this.FichierPlan3D;
            unAutre.NomStructure = this.NomStructure;
            unAutre.NbStructures = this.NbStructures;
            unAutre.loaded = this.loaded;
            unAutre.ListeVide = this.ListeVide;
            unAutre.LargeurStructure = this.LargeurStructure;
            unAutre.LongueurStructure = this.LongueurStructure;
            unAutre.HauteurPlancher = this.HauteurPlancher;
            unAutre.HauteurFacade = this.HauteurFacade;
            unAutre.idGoupilles = this.idGoupilles;
            unAutre.typeCalage = this.typeCalage;
            unAutre.isPassagePieton = this.isPassagePieton;

            // Part counters are rebuilt with the copy as owner and keep both the automatic and the
            // user counts.
            foreach (CompteurPiece item in mesCompteursPiece)
            {
                CompteurPiece compteur = new CompteurPiece(unAutre, item.piece);
                compteur.nombreAuto = item.nombreAuto;
                compteur.nombreUser = item.nombreUser;
                unAutre.mesCompteursPiece.Add(compteur);
            }
            return unAutre;
        }

        /// <summary>
        /// Sets bay-level isDiag every third bay, starting with the first: bays 0, 3, 6 and so on.
        /// </summary>
        public void ajouterDiagClassique()
        {
            int pas_Test = 0;

            for (int i = 0; i < structure.mailles.Count; i++)
            {
                if (pas_Test == 0)
                {
                    structure.mailles[i].isDiag = true;
                }
                else
                {
                    structure.mailles[i].isDiag = false;
                }

                if (pas_Test < 2)
                {
                    pas_Test = pas_Test + 1;
                }
                else
                {
                    pas_Test = 0;
                }
            }
        }

        /// <summary>
        /// Sets isDiag on level 0 of each bay. The period is 3 (bays 0, 3, 6) for a normal
        /// structure and 2 (bays 0, 2, 4) for a pedestrian passage.
        /// </summary>
        public void ajouterDiagDepartNonMDS()
        {
            int pas_Test = 0;

            for (int i = 0; i < structure.mailles.Count; i++)
            {
                if (pas_Test == 0)
                {
                    structure.mailles[i].niveaux[0].isDiag = true;
                }
                else
                {
                    structure.mailles[i].niveaux[0].isDiag = false;
                }

                if (isPassagePieton == false)
                {
                    if (pas_Test < 2)
                    {
                        pas_Test = pas_Test + 1;
                    }
                    else
                    {
                        pas_Test = 0;
                    }
                }
                else
                {
                    if (pas_Test == 0)
                    {
                        pas_Test += 1;
                    }
                    else
                    {
                        pas_Test = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Staggers level diagonals from bay to bay. A level j gets isDiag when j mod pasTest
        /// equals sens mod pasTest. sens rises by one per bay while envt is true and falls while it
        /// is false. Every hauteurPic bays the direction flips and sens holds for one bay.
        /// isDiagInverse marks the falling phase.
        /// </summary>
        public void ajouterDiagChelou(int pasTest, int hauteurPic)
        {
            int pasNiveau = 0;
            bool envt = true;
            int pasSouhaite = pasTest;
            int pasTest_ = 0;
            int sens = 0;

            for (int i = 0; i < structure.mailles.Count; i++)
            {
                pasTest_ = 0;
                // The last level of each bay is never touched, and pasTest must not be 0, or the
                // modulo throws.
                for (int j = 0; j < structure.mailles[i].niveaux.Count - 1; j++)
                {

                    // Example with pasTest 3 and hauteurPic 2: bay 0 marks levels 0 and 3, bays 1
                    // and 2 mark level 1 (bay 2 as inverse), and bay 3 marks level 0. If sens
                    // becomes negative, C#'s % returns a negative remainder that matches no level,
                    // so that bay gets no diagonal.
                    if (pasTest_ == (sens % pasSouhaite))
                    {
                        structure.mailles[i].niveaux[j].isDiag = true;
                    }
                    else
                    {
                        structure.mailles[i].niveaux[j].isDiag = false;
                    }
                    structure.mailles[i].niveaux[j].isDiagInverse = !envt;
                    pasTest_ = (pasTest_ + 1) % pasSouhaite;
                }

                pasNiveau = pasNiveau + 1;

                if (pasNiveau == hauteurPic)
                {
                    pasNiveau = 0;
                    envt = !envt;
                }
                else
                {
                    if (envt)
                    { 
                        sens = sens + 1;
                    }
                    else
                    {
                        sens = sens - 1;
                    }
                }
            }
        }

        /// <summary>
        /// Sets anchor flags from the top level down to level 1; level 0 is skipped. Left-edge
        /// levels alternate isAmarrageG starting with an anchor. Right-edge levels alternate
        /// isAmarrage the same way. Interior levels use a counter that starts at pasAmarrage in
        /// even bays and at pasAmarrage / 2 in odd bays.
        /// </summary>
        public void ajouterAmarrage(int pasAmarrage)
        {

            int pas_Amarrage = pasAmarrage;

            for (int i = 0; i < structure.mailles.Count; i++)
            {
                int pasMaillePaire = 0;
                int testHB = 4;
                int testBG = 4;

                if (i % 2 == 0)
                {
                    pasMaillePaire = pas_Amarrage;
                }
                else
                {
                    pasMaillePaire = pas_Amarrage / 2;
                }

                for (int j = structure.mailles[i].niveaux.Count - 1; j > 0; j--)
                {
                    if (!(structure.mailles[i].niveaux[j] is NiveauFacadierVide))
                    {
                        if (i == 0 || (i > 0 && structure.mailles[i - 1].niveaux[j] is NiveauFacadierVide))
                        {
                            if (testHB >= 4)
                            {
                                structure.mailles[i].niveaux[j].isAmarrageG = true;
                                testHB = 2;
                            }
                            else
                            {
                                structure.mailles[i].niveaux[j].isAmarrageG = false;
                                testHB += 2;
                            }
                        }
                        if (i == structure.mailles.Count - 1 || (i < structure.mailles.Count - 1 && structure.mailles[i + 1].niveaux[j] is NiveauFacadierVide))
                        {
                            if (testBG >= 4)
                            {
                                structure.mailles[i].niveaux[j].isAmarrage = true;
                                testBG = 2;
                            }
                            else
                            {
                                structure.mailles[i].niveaux[j].isAmarrage = false;
                                testBG += 2;
                            }
                        }
                        else
                        {
                            if (pasMaillePaire >= pas_Amarrage)
                            {
                                structure.mailles[i].niveaux[j].isAmarrage = true;
                            }
                            else
                            {
                                structure.mailles[i].niveaux[j].isAmarrage = false;
                            }
                        }
                    }

                    // The counter advances by 2 per level, placeholders included, and drops back
                    // to 2 after reaching pasAmarrage. Example with pasAmarrage 4: an even bay
                    // gives anchor, none, anchor and so on from the top, while an odd bay starts
                    // at 2 and gives none, anchor, which staggers anchors between adjacent bays.
                    if (pasMaillePaire == pas_Amarrage)
                    {
                        pasMaillePaire = 2;
                    }
                    else
                    {
                        pasMaillePaire = pasMaillePaire + 2;
                    }

                }
            }
        }
    }
}
