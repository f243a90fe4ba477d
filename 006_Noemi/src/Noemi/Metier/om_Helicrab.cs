/*
 * Builds the DXF plan of a square 1.5 m by 1.5 m structure whose flights turn round its centre one
 * side at a time, and records the extra parts it needs. om_Helicrab holds four corner points, an
 * untouched copy of them, the centre and a rotation angle. CreerDocumentDxf first loads block
 * files and defines the foot block. Insertion_Entitees then picks the exit face from the floor
 * height, relabels the corners to match it, and places feet, floor, uprights, flights, landings,
 * rails and the exit. Cartouches and Vues lay out the frames, three viewports and the dimension
 * blocks. Most placement goes through mesPlans.AddEntity, and decomptePoteau reads the part
 * counters back after the tracing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Noemi.DXF;
using System.Windows;
using Noemi.Utilitaires;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /// <summary>
    /// Structure type whose geometry is fixed at 1.5 m square. Only HauteurPlancher and the depart,
    /// amarrage, jonction and flag settings change the plan.
    /// </summary>
    public class om_Helicrab : om_Structure
    {
        #region Dimensions
        /// <summary>
        /// Added to LargeurStructure to give the Y position of the ground block in DessinerSol.
        /// With the default width of 1.5 this gives 2.5.
        /// </summary>
        protected const float ConstXSol = 1.0f;
        /// <summary>
        /// Used in three places: the wall's Y offset from the structure, the height of HMGC above
        /// the exit in tracerSortie2M, and the depth of the arrow solids in TracerCotationLargeur.
        /// Changing it moves all three.
        /// </summary>
        protected const float DistanceMur = 0.15f;
        #endregion Dimensions
        
        #region variables normale
        public const string NomMat = "HELICRAB";
        /// <summary>
        /// Name of the foot block defined in ChargementCalquesBlocks. It is rebuilt from the clock
        /// ticks on every generation and then inserted at each corner by tracerBasePoint.
        /// </summary>
        public string BlocPied;
        public bool isMDS;
        public bool isPlancherClassique;
        /// <summary>
        /// Set to true by trouverSortie only when the exit face is DA. It is not reset there, so
        /// once true it stays true on this object; copier carries it over.
        /// </summary>
        private bool isFaceMur;
        public bool isGrutage;

        /// <summary>
        /// Accumulated rotation for the current plan. Insertion_Entitees turns it once per
        /// generation, and reinitPointRotation puts it back to 0.
        /// </summary>
        private Helicrab.Angle angleRotation;
        /// <summary>
        /// Exits of the structure. The property sortie always reads the last entry, so at least one
        /// must be present before any drawing.
        /// </summary>
        public List<Helicrab.Sortie> listeSortie;
        #endregion

        #region Constante

        /// <summary>
        /// Vertical spacing used by the diagonal bracing. Pieces go at the current height plus this
        /// value (2 m), and the room checks use twice it (4 m) or twice it less 0.5 (3.5 m).
        /// </summary>
        public const float ECARTGARDECORPS = 2.0f;

        /// <summary>
        /// Largest climb between landings that calculProchainPalier returns (5). The diagonal
        /// methods lower their first brace by 1 m when the landing counter equals this value plus
        /// one.
        /// </summary>
        public const float HAUTEURPALIERMAX = 5f;

        #endregion

        #region Constructeurs
        /// <summary>
        /// Used by copier and by deserialisation. It sets the geometry but leaves depart, amarrage,
        /// jonctionMontant and listeSortie unassigned, so they must be filled before drawing.
        /// </summary>
        public om_Helicrab()
            : base()
        {
            Initialisation();
        }

        /// <summary>
        /// Initialisation runs first so that HauteurPlancher is already 4.2 when the first Sortie
        /// is built below.
        /// </summary>
        public om_Helicrab(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection)
        {
            Initialisation();
            depart = new Helicrab.Depart();
            // List.Find returns null when no idp contains the text. A missing "srfv", "aucun" or
            // other entry would leave the property null, and later reads such as depart.Cale.idp
            // would then throw.
            depart.Verin = depart.listeVerin.Find(x => x.idp.Contains("srfv"));
            depart.Cale = depart.listeCale.Find(x => x.idp.Contains("aucun"));
            depart.isDepartFacade = true;
            amarrage = new Amarrage();
            amarrage.typeBache = amarrage.listeTypeBache.Find(x => x.idp.Contains("nonBache"));
            amarrage.typeRaccord = amarrage.listeTypeRaccord.Find(x => x.idp.Contains("raccord2"));
            amarrage.typeAmarrage = amarrage.listeTypeAmarrage.Find(x => x.idp.Contains("demiMoise"));
            jonctionMontant = new JonctionMontant();
            jonctionMontant.typeJonctionMontant = jonctionMontant.listeTypeJonctionMontant.Find(x => x.idp.Contains("goupilles"));
            isGrutage = false;
            isMDS = true;
            isPlancherClassique = true;
            isFaceMur = false;
            // The initial exit starts at the default floor height of 4.2 on face AB. trouverSortie
            // later overwrites both its height and its face.
            Helicrab.Sortie maSortie = new Helicrab.Sortie(HauteurPlancher, true, Helicrab.faceSortie.AB);
            listeSortie = new List<Helicrab.Sortie>();
            listeSortie.Add(maSortie);
        }

        /// <summary>
        /// Resets the square to its base position. The corners are A(0,0), B(1.5,0), C(1.5,1.5) and
        /// D(0,1.5), the centre is (0.75,0.75) and the angle is 0.
        /// </summary>
        private void Initialisation()
        {
            this.NomMateriel = NomMat;
            this.LongueurStructure = 1.5f;
            this.LargeurStructure = 1.5f;
            this.HauteurPlancher = 4.2f;
            this.A.X = 0;
            this.A.Y = 0;
            this.B.X = 1.5f;
            this.B.Y = 0;
            this.C.X = 1.5f;
            this.C.Y = 1.5f;
            this.D.X = 0;
            this.D.Y = 1.5f;
            // The avantRotation copies are written only here. They keep the unrotated corners, so
            // pieces placed from them stay in the base frame whatever exit face was chosen.
            this.avantRotationA.X = 0;
            this.avantRotationA.Y = 0;
            this.avantRotationB.X = 1.5f;
            this.avantRotationB.Y = 0;
            this.avantRotationC.X = 1.5f;
            this.avantRotationC.Y = 1.5f;
            this.avantRotationD.X = 0;
            this.avantRotationD.Y = 1.5f;
            // The centre of a square is unchanged by any quarter-turn relabelling of its corners.
            // Pieces placed at centre therefore need no relabelling.
            this.centre.X = 0.75f;
            this.centre.Y = 0.75f;
            this.angleRotation = new Helicrab.Angle(0);
        }
        #endregion


        #region Accesseurs
        public override System.Drawing.Color getColor
        {
            get { return color; }
        }
        public Helicrab.Depart depart { get; set; }
        public Amarrage amarrage { get; set; }
        public JonctionMontant jonctionMontant { get; set; }
        /// <summary>
        /// Last() throws if listeSortie is empty, and a null list also fails. Every drawing method
        /// that reads sortie depends on the list being filled.
        /// </summary>
        public Helicrab.Sortie sortie
        {
            get { return listeSortie.Last(); }
        }

        /// <summary>
        /// XmlSerializer skips ForeColor. The colour is a static constant and does not need to be
        /// stored.
        /// </summary>
        [XmlIgnore]
        public override System.Drawing.Color ForeColor
        {
            get { return color; }
        }

        public override bool AfficherHauteur
        {
            get { return true; }
        }

        public override bool AfficherLongueurLargeur
        {
            get { return true; }
        }

        public override bool AUnPlanDXF
        {
            get { return true; }
        }

        public override bool AUnPlanSKP
        {
            get { return true; }
        }

        public override bool AUnPlanRVT
        {
            get { return true; }
        }

        public override string Plan_champ_nom_diago
        {
            get { return ""; }
        }

        #endregion


        #region Plan

        /// <summary>
        /// Fills the title block fields from the current dimensions after the base class has set
        /// its own. The surface is length times width, so 1.5 × 1.5 gives "2.25 m²". The numbers
        /// use float.ToString and so follow the current culture's decimal separator.
        /// </summary>
        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
            ecrireDxf.cartouche.ch_Materiel = "Helicrab";
            ecrireDxf.cartouche.ch_Hauteur = HauteurPlancher.ToString() + " m";
            ecrireDxf.cartouche.ch_Longueur = LongueurStructure.ToString() + " m";
            ecrireDxf.cartouche.ch_Largeur = LargeurStructure.ToString() + " m";
            ecrireDxf.cartouche.ch_Surface = (LongueurStructure * LargeurStructure).ToString() + " m²";
            ecrireDxf.cartouche.ch_TypeGC = (isMDS ? "MDS" : "Moise Diago");

            S_WinReg instanceWinReg = S_WinReg.Instance;
            // Key/value pairs handed to construireCartouche together with the client pairs below.
            // The keys are the names of the fields being filled.
            List<Tuple<string, string>> paramCarac = (new List<Tuple<string, string>>
            {
                new Tuple<string, string>("longueurStructure", LongueurStructure.ToString() + " m"),
                new Tuple<string, string>("largeurStructure", LargeurStructure.ToString() + " m"),
                new Tuple<string, string>("hauteurStructure", HauteurPlancher.ToString() + " m"),
                new Tuple<string, string>("gardeCorpsStructure", ""),
                new Tuple<string, string>("diagoStructure", ""),
                new Tuple<string, string>("isBacheStructure", "test")
            });
            List<Tuple<string, string>> paramCartouche = (new List<Tuple<string, string>>
            {
                new Tuple<string, string>("clientChantier", nomClient),
                new Tuple<string, string>("nomChantier", nomChantier),
                new Tuple<string, string>("noPlanChantier", nomPlan),
                new Tuple<string, string>("dateChantier", date),
                new Tuple<string, string>("typeMaterielChantier", "Hélicrab"),
                new Tuple<string, string>("adresseAgence", instanceWinReg.getParamReg("Agence"))
            });

            mesPlans.construireCartouche(paramCarac,paramCartouche);
        }
        /// <summary>
        /// The order matters. The blocks must be defined before Insertion_Entitees inserts them,
        /// and portrait is set before Vues reads it. Insertion_Entitees changes the corners and the
        /// angle in place, so reinitPointRotation must run before a second generation on the same
        /// object.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
            // Defines the foot block and copies every block file that the tracing methods insert
            // by name.
            ChargementCalquesBlocks();
            Insertion_Entitees();
            ecrireDxf.portrait = true;
            Cartouches();
            Vues();

            ecrireDxf.GelerCalqueGabarit("MELVARIO");
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Each CopierFichier brings one named block into the document. The foot block is then
        /// built from the chosen jack and "maneton49" and registered with its nesting in blocksImb.
        /// </summary>
        private void ChargementCalquesBlocks()
        {
            // The clock ticks keep the block name distinct between generations.
            BlocPied = "SC_Embase_" + System.DateTime.Now.Ticks.ToString();
            // Only these two jack names set Bloc_Embase and copy a jack file here. Any other nomp
            // gets neither.
            if(depart.Verin.nomp == "25srfvis")
            {
                mesPlans.Bloc_Embase = "25srf";
                ecrireDxf.CopierFichier("25srfvis", false);
            }
            else if (depart.Verin.nomp == "25srvis")
            {
                mesPlans.Bloc_Embase = "25sr";
                ecrireDxf.CopierFichier("25srvis", false);
            }
            //Création du block embase
            Block blocEmbase = new Block(BlocPied);
            blocEmbase.AddEntity(new Insert(depart.Verin.nomp, 0, 0, 0));
            // The block is later inserted at z = Cale.hauteur in tracerBasePoint. Subtracting that
            // height here puts "maneton49" at hauteurPlancherBas - HauteurDepartFacade in absolute
            // terms, the same height used for "25df" and h_Embase. For example, with a floor at
            // 0.4 m, a facade depth of 0.2 m and a 0.05 m wedge, it sits at 0.15 m inside the
            // block and at 0.2 m on the plan.
            blocEmbase.AddEntity(new Insert("maneton49", 0, 0, depart.hauteurPlancherBas-depart.HauteurDepartFacade-depart.Cale.hauteur));
            ecrireDxf.documentDxf.blocks.addBlock(blocEmbase);
            // The nesting record lists the foot block at level 0 and its two inserted blocks at
            // level 1.
            Liste_Imbrik listeImbrikBlockEmbase = new Liste_Imbrik(BlocPied, 0);
            listeImbrikBlockEmbase.Add(new Liste_Imbrik(depart.Verin.nomp, 1));
            listeImbrikBlockEmbase.Add(new Liste_Imbrik("maneton49", 1));
            ecrireDxf.blocksImb.Add(listeImbrikBlockEmbase);

            ecrireDxf.CopierFichier("cal2020", false);
            ecrireDxf.CopierFichier("calmad721", false);

            ecrireDxf.CopierFichier("maneton49", false);
            ecrireDxf.CopierFichier("blochmad721", false);
            ecrireDxf.CopierFichier("blochmad721", false);
            ecrireDxf.CopierFichier("25df", false);

            ecrireDxf.CopierFichier("lc150", false);
            ecrireDxf.CopierFichier("pl150150", true);
            ecrireDxf.CopierFichier("lcr150", false);
            ecrireDxf.CopierFichier("pl15030", false);
            ecrireDxf.CopierFichier("pl15070", true);

            ecrireDxf.CopierFichier("25piqm", false);
            ecrireDxf.CopierFichier("U1étrier", false);
            ecrireDxf.CopierFichier("57sc", false);

            ecrireDxf.CopierFichier("25m50", false);
            ecrireDxf.CopierFichier("25m100", false);
            ecrireDxf.CopierFichier("25m200", false);
            ecrireDxf.CopierFichier("25m300", false);

            ecrireDxf.CopierFichier("d150100", false);
            ecrireDxf.CopierFichier("d150200", false);

            ecrireDxf.CopierFichier("HGCMDS", false);
            ecrireDxf.CopierFichier("HV2M", false);
            ecrireDxf.CopierFichier("HV3M", false);
            ecrireDxf.CopierFichier("HMGC", false);
            ecrireDxf.CopierFichier("hbe", false);
            ecrireDxf.CopierFichier("Hnipple", false);

            ecrireDxf.CopierFichier("pan7020", false);
            ecrireDxf.CopierFichier("panan70", false);
            ecrireDxf.CopierFichier("pan7030", false);
            ecrireDxf.CopierFichier("lc70", false);
            ecrireDxf.CopierFichier("esccpiq", false);
            ecrireDxf.CopierFichier("GCMDS70", false);
            ecrireDxf.CopierFichier("pl70", false);
            ecrireDxf.CopierFichier("pl150", false);
            ecrireDxf.CopierFichier("TORT4049", false);
            ecrireDxf.CopierFichier("t090", false);
            // Reads the ground and wall blocks that DessinerSol and DessinerMurHelicrab insert.
            ecrireDxf.LireFichierSolMur();
        }

        /// <summary>
        /// Draws all entities and adds the extra part counts. Ground and wall are placed first, in
        /// the unrotated frame. trouverSortie then picks the exit face, and the corner fields are
        /// relabelled for it before any piece that uses A to D is placed.
        /// </summary>
        private void Insertion_Entitees()
        {
            Point pointSortie = C;
            int nombreNC = 0;
            // isSol and isMur are public fields that default to true, so both are drawn unless a
            // caller turns them off.
            if (isSol)
            {
                DessinerSol();
            }
            if (isMur)
            {
                DessinerMurHelicrab();
            }
            // Must run before the relabelling below, because that relabelling switches on
            // sortie.faceDeSortie.
            trouverSortie();
            // For face AB the corners are swapped two by two: A takes C's values, C takes A's, B
            // takes D's and D takes B's. The points are changed with modifierPoint, so the field
            // objects stay the same and only their coordinates move. pointSortie then refers to
            // the A object, which now holds (1.5,1.5).
            if(sortie.faceDeSortie == Helicrab.faceSortie.AB)
            {
                this.angleRotation.tourner(2);
                Point pointTemporaire = new Point();
                pointTemporaire.modifierPoint(A);
                Point pointTemporaireBis = new Point();
                pointTemporaireBis.modifierPoint(B);
                A.modifierPoint(C);
                B.modifierPoint(D);
                C.modifierPoint(pointTemporaire);
                D.modifierPoint(pointTemporaireBis);
                pointSortie = A;
            }
            else if(sortie.faceDeSortie == Helicrab.faceSortie.DA)
            {
                // For face DA the corners shift one place: A takes D, D takes C, C takes B and B
                // takes the old A. pointSortie refers to D, which now holds the old C value
                // (1.5,1.5).
                this.angleRotation.tourner(3);
                Point pointTemporaire = new Point();
                pointTemporaire.modifierPoint(A);
                A.modifierPoint(D);
                D.modifierPoint(C);
                C.modifierPoint(B);
                B.modifierPoint(pointTemporaire);
                pointSortie = D;
            }
            else if(sortie.faceDeSortie == Helicrab.faceSortie.BC)
            {
                // For face BC the corners shift the other way: A takes B, B takes C, C takes D and
                // D takes the old A. pointSortie refers to B, which again holds (1.5,1.5). For
                // face CD nothing moves and pointSortie stays C. So in every case pointSortie is
                // the corner object holding (1.5,1.5).
                this.angleRotation.tourner(1);
                Point pointTemporaire = new Point();
                pointTemporaire.modifierPoint(A);
                A.modifierPoint(B);
                B.modifierPoint(C);
                C.modifierPoint(D);
                D.modifierPoint(pointTemporaire);
                pointSortie = B;
            }
            // Every method from here on receives the already turned angleRotation and reads the
            // relabelled corners.
            tracerBase(angleRotation);

            if(isPlancherClassique)
            {
                tracerPlancher(angleRotation);
            }
            else
            {
                tracerPlancherRenforce(angleRotation);
            }
            // pointSortie is passed by reference. tracerMontants compares it by identity with the
            // corner fields to find which upright stops at floor height.
            tracerMontants(angleRotation,pointSortie);
            tracerEscaliers(angleRotation);
            // trouverSortie sets isSortie3marches from the fractional part of the climb, and the
            // exit pieces are chosen from that flag.
            if(sortie.isSortie3marches)
            {
                tracerSortie3M(angleRotation);
            }
            else
            {
                tracerSortie2M(angleRotation);
            }
            // The anchor count comes from amarrage for the span between the lower floor and
            // HauteurPlancher. It drives both the anchor parts below and the cartouche text.
            nombreNC = this.amarrage.calculNombreNC(HauteurPlancher, this.depart.hauteurPlancherBas);

            if(isMDS)
            {
               addPieceCompteurs("250047-8", "Trappe de montage", 1);            
            }
            if (isGrutage)
            {
                addPieceCompteurs("198949-0", "", 4);
                addPieceCompteurs("023641-4", "", 4);
            }

            // decomptePoteau reads the counters filled by the tracing above, so the number of
            // joint parts equals the uprights already counted. Four more of "270009-4" are added
            // when the start is at the facade.
            if (jonctionMontant.typeJonctionMontant.idp != "aucun")
            {
                addPieceCompteurs(jonctionMontant.typeJonctionMontant.reference, "", decomptePoteau());
                if (depart.isDepartFacade)
                    addPieceCompteurs("270009-4", "", 4);
            }
            // Each anchor uses one of each of the two fixed references plus one of the chosen
            // fitting. With zero anchors none are added, but the cartouche still reports 0.
            if (nombreNC > 0)
            {
                addPieceCompteurs("NC1001", "", nombreNC);
                addPieceCompteurs("NC1002", "", nombreNC);
                addPieceCompteurs(this.amarrage.typeRaccord.reference, "",  nombreNC);
            }
            ecrireDxf.cartouche.ch_Amarrage = "Nb d'amarrages : " + nombreNC.ToString();
        }

        /// <summary>
        /// Inserts the four frame blocks at fixed paper X positions 6.5, 12.75, 19.0 and 0.
        /// </summary>
        private void Cartouches()
        {
            Insert cadreSchema, cadreClient, cadreA4, cadreCaracteristique;

            float largeurCadreClient, largeurCadreSchemaMoins6, largeurCadreCaracteristique;

            largeurCadreClient = 12.75f;
            largeurCadreSchemaMoins6 = 6.5f;
            largeurCadreCaracteristique = 19.0f;

            cadreSchema = new Insert("cart_cadre_schema", largeurCadreSchemaMoins6, 0.0f, 0.0f);
            cadreClient = new Insert("cart_cadre_client", largeurCadreClient, 0.0f, 0.0f);
            cadreCaracteristique = new Insert("cart_cadre_caracteristique", largeurCadreCaracteristique, 0.0f, 0.0f);
            cadreA4 = new Insert("cart_cadre_A4", 0.0f, 0.0f, 0.0f);
            // DXF group code 67 with value 1 marks an entity as lying in paper space, so each
            // frame is placed on the sheet rather than in the model.
            cadreSchema.InsertData(2, new Data(67,1));
            cadreClient.InsertData(2, new Data(67,1));
            cadreCaracteristique.InsertData(2, new Data(67, 1));
            cadreA4.InsertData(2, new Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(cadreSchema);
            ecrireDxf.documentDxf.entities.AddEntity(cadreClient);
            ecrireDxf.documentDxf.entities.AddEntity(cadreCaracteristique);
            ecrireDxf.documentDxf.entities.AddEntity(cadreA4);
        }

        /// <summary>
        /// The drawn height is one metre above the floor, matching the top of the MDS uprights,
        /// which run to HauteurPlancher + 1.
        /// </summary>
        protected override void initDimensionPlan()
        {
            float h = HauteurPlancher+1;
            dxfLongueur = LongueurStructure;
            dxfLargeur = LargeurStructure;
            dxfHauteur = h;
        }

        /// <summary>
        /// Sizes and places three viewports in a paper area 18 wide and 20.2 high, offset by 0.5 in
        /// X and 7 in Y. The top view and the left side view share the left column, stacked. The
        /// face view sits to the right of the top view.
        /// </summary>
        private void Vues()
        {
            float l1 = 18.0f; //Longueur cadre Client
            float l2 = 20.2f; //Longueur cadre Client

            float eCadreDessus = 1.0f,
              eCadreFace = 1.0f,
              eCadreFlan = 6.5f; //cadre fiche d'identification 6.5, cadre client 1

            float hDessus,
              LDessus,
              LFace,
              indentLFace,

              CoefF,
              Res1, Res2;
            // With the default 1.5 × 1.5 × 4.2 structure, these give LDessus 2.5, LFace 2.5 and
            // hDessus 6.2. After the frame margins below, they become 3.5, 3.5 and 7.2.
            LDessus = LongueurStructure + 1;
            LFace = LargeurStructure + 1;
            hDessus = HauteurPlancher + 2;
            float CentreX = LongueurStructure / 2;
            float CentreY = LargeurStructure / 2;
            float CentreZ = (HauteurPlancher + 1) / 2;

            float hdessus1;
            float ldessus1;
            float Ydessus1 = CentreX - 0.07f;
            float hflan1 = 0.0f;

            LFace = LFace + eCadreFace;
            LDessus = LDessus + eCadreDessus;
            hDessus = hDessus + eCadreFace;

            //on calcule le coefficient pour garder le format A4 paysage 1/x 
            Res1 = (LDessus + LFace) / l1;
            Res2 = (hDessus + LFace) / l2;
            // The larger model-to-paper ratio becomes the scale, so both stacks fit. For the
            // default structure, Res1 is 7/18 ≈ 0.389 and Res2 is 10.7/20.2 ≈ 0.530, so CoefF ≈
            // 0.530. hflan1 is then LFace's share of 20.2, 3.5/10.7 × 20.2 ≈ 6.607.
            if (Res1 > Res2)
            {
                CoefF = Res1;
                 hflan1 = LFace / (LDessus + LFace) * l1;
            }
            else
            {
                CoefF = Res2;
                hflan1 = LFace / (hDessus + LFace) * l2;
            }
            // The side share splits the paper. The top view gets hdessus1 = 18 - 6.607 ≈ 11.393
            // wide and ldessus1 = 20.2 - 6.607 ≈ 13.593 high. The face view and the side view take
            // the remaining 6.607.
            indentLFace = hflan1;
            hdessus1 = l1 - indentLFace;
            ldessus1 = l2 - hflan1;
            //Fenetre Vue de Dessus
            Viewport vueDessus = new Viewport(CentreX, CentreY, CentreZ,26);
            // For the default structure the centre works out to about (6.197, 20.40). That is half
            // the view plus the 0.5 margin in X, and in Y it also adds the side view height and
            // the 6.5 frame.
            vueDessus.AddReplace(40, hdessus1); //Largeur Viewport
            vueDessus.AddReplace(41, ldessus1); //Hauteur Viewport
            vueDessus.AddReplace(10, (hdessus1 / 2 + 0.5f));    //Coordonnee en X du centre
            vueDessus.AddReplace(20, (ldessus1 / 2 + indentLFace + eCadreFlan + 0.5f));    //Coordonnee en Y du centre
            vueDessus.AddReplace(43, 6.117521f); //Largeur fenetre rectangle qui cache
            vueDessus.AddReplace(44, 0.45f); //Hauteur fenetre rectangle qui cache
            // Paper height times the scale returns the model height. When Res2 wins, 13.593 ×
            // 0.530 ≈ 7.2, which is hDessus, so the whole height including its margins is shown.
            vueDessus.AddReplace(45, ldessus1 * CoefF);  // Zoom fixé par l'echelle
            vueDessus.AddReplace(90, 22);
            ecrireDxf.documentDxf.entities.AddEntity(vueDessus);
            //Fenetre Vue de Face
            Viewport vueFace = new Viewport(CentreX, CentreY, CentreZ, 16);
            // Same height and Y centre as the top view, placed just to its right. For the default
            // structure its X centre is 11.393 + 3.30 + 0.5 ≈ 15.197.
            vueFace.AddReplace(40, indentLFace);
            vueFace.AddReplace(41, ldessus1);
            vueFace.AddReplace(45, ldessus1 * CoefF);
            vueFace.AddReplace(44, Ydessus1);
            vueFace.AddReplace(10, hdessus1 + indentLFace / 2 + 0.5f);
            vueFace.AddReplace(20, ldessus1 / 2 + indentLFace + eCadreFlan + 0.5f);
            vueFace.AddReplace(90, 835620);
            ecrireDxf.documentDxf.entities.AddEntity(vueFace);
            // Below the top view, with the same width. Its view height hflan1 × CoefF gives back
            // LFace (3.5 for the default structure). The frozen layer comes from entry 3 of
            // CalqueGele, so that list needs at least four entries.
            Viewport vueFlanG = new Viewport(CentreX, CentreY, CentreZ, 36);
            vueFlanG.AddReplace(40, hdessus1);
            vueFlanG.AddReplace(41, hflan1);
            vueFlanG.AddReplace(45, hflan1 * CoefF);
            vueFlanG.AddReplace(10, hdessus1 / 2 + 0.5f);
            vueFlanG.AddReplace(20, indentLFace / 2 + eCadreFlan + 0.5f);
            vueFlanG.AddReplace(36, 1);
            // Both values are taken round the floor height relative to CentreZ. With 4.2 and
            // CentreZ 2.6 they are 3.55 and -0.35.
            vueFlanG.AddReplace(43, HauteurPlancher - CentreZ + 1.95f);
            vueFlanG.AddReplace(44, HauteurPlancher - CentreZ - 1.95f);
            vueFlanG.AddReplace(90, 0);
            vueFlanG.AddReplace(331, ecrireDxf.CalqueGele[3]);
            ecrireDxf.documentDxf.entities.AddEntity(vueFlanG);

            // Both dimension methods work in paper units: a model length divided by the scale
            // gives its paper length.
            DimensionsCoupeDessus(CoefF, hdessus1, hflan1, ecrireDxf.portrait);
            DimensionsCoupeFlan(CoefF, indentLFace, ldessus1, hdessus1, hflan1, ecrireDxf.portrait);
        }

        /// <summary>
        /// Adds the exit-to-facade dimension and the width dimension beside the top view. For the
        /// default structure, 1.5 m becomes 1.5/0.530 ≈ 2.832 on paper. The caller passes hflan1 as
        /// HtVue, so YVue is hflan1/2 + 7 ≈ 10.30.
        /// </summary>
        private void DimensionsCoupeDessus(float Coef, float largVue, float HtVue, bool portrait)
        {
            float mEcartSortieFacade = 1.5f,
              mTableauBojoLargeur = LargeurStructure,
              mTableauBojoLongueur = LongueurStructure,
              cotationFacadeMur = 0.5f;

            float XVue, YVue, XDef, YDef, YLef;

            float xMilieufenetre; 
            float xFinfenetre = 0.0f;
            
            xFinfenetre = (mEcartSortieFacade / Coef);

            xMilieufenetre = largVue / 2 + 0.5f;
            YVue = HtVue / 2 + 6.5f + 0.5f;

            // XVue is the left edge of the 1.5 m structure on paper, 6.197 - 1.416 ≈ 4.781. YDef
            // sits 0.5 below its lower edge, 10.30 - 1.416 - 0.5 ≈ 8.388.
            XVue = xMilieufenetre - mTableauBojoLongueur/ Coef / 2;
            YDef = YVue - mTableauBojoLargeur / Coef / 2 - cotationFacadeMur;

            XDef = XVue + xFinfenetre;
            YLef = YDef - 0.10f;
            ecrireDxf.AjouterBlockCotationCoupeDessus(mEcartSortieFacade, xFinfenetre, XVue, XDef, YLef, YDef, 0);

            // The width dimension spans the structure's full paper height, from YVue + 1.416 down
            // to YVue - 1.416, at the X where the facade dimension ends (≈ 7.613).
            YDef = YVue + mTableauBojoLargeur / Coef / 2;
            YLef = YDef - mTableauBojoLargeur / Coef;

            TracerCotationLargeur(XDef, YDef, YLef, mTableauBojoLargeur, 0, Coef, 1);
        }

        /// <summary>
        /// Adds the height dimension beside the face view, with its text rounded to the centimetre.
        /// </summary>
        private void DimensionsCoupeFlan(float Coef, float largVueGauche, float HtVueFace, float LargeVueFacade, float HtVueDessus, bool portrait)
        {
            float tableauBojoLargeur = LargeurStructure;
            // Gives the paper Y of the structure's base in the face view: the view's Y centre
            // minus half the drawn height (HauteurPlancher + 1) on paper. For the default
            // structure this is 20.404 - 2.6/0.530 ≈ 15.495.
            float YVue = 7 + (HtVueDessus + HtVueFace / 2) - (HauteurPlancher + 1) / 2 / Coef;

            float XMur, YMurF, YMur, l1;

            // The X of the dimension line: half the face view plus the top view width plus half
            // the structure on paper, about 3.804 + 11.393 + 1.416 ≈ 16.613 for the default
            // structure.
            l1 = 0.5f + largVueGauche / 2;
            l1 = l1 + LargeVueFacade + tableauBojoLargeur /Coef / 2;

            YMur = HauteurPlancher;
            // The top of the dimension is the base plus the floor height on paper, 15.495 +
            // 4.2/0.530 ≈ 23.42. XMur is the average of these two Y values.
            YMurF = YVue + YMur / Coef;
            XMur = (YMurF + YVue) / 2;

            // The floor height in centimetres, so 4.2 gives "420".
            string bibi = Math.Round(HauteurPlancher * 100).ToString(); // Valeur cotation arrondie au centimetre

            ecrireDxf.AjouterBlockCotationCoupeFlan(l1, l1+0.5f, YVue, XMur, YMurF, bibi,0);
        }

        #endregion Plan

        #region Methode



        /// <summary>
        /// Places feet at all four corners with the current angle. The feet sit at the same points
        /// whatever the labels are; only the angle changes.
        /// </summary>
        private void tracerBase(Helicrab.Angle rotation)
        {
            tracerBasePoint(A,rotation);
            tracerBasePoint(B, rotation);
            tracerBasePoint(C, rotation);
            tracerBasePoint(D, rotation);
        }


        /// <summary>
        /// The floor sits at depart.hauteurPlancherBas. Rails go on A, D and C, the centre pieces
        /// sit 20 mm and 38 mm above the floor, and a plate goes at B. The angles are offsets
        /// combined with the current rotation through addAngleRotation.
        /// </summary>
        private void tracerPlancher(Helicrab.Angle rotation)
        {
            float hauteurPlancher = depart.hauteurPlancherBas;
            mesPlans.AddEntity("lcr150", A.X, A.Y, hauteurPlancher, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", A.X, A.Y, hauteurPlancher, (float)angleRotation.addAngleRotation(90,rotation.angleRotation));
            mesPlans.AddEntity("lcr150", D.X, D.Y, hauteurPlancher, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", C.X, C.Y, hauteurPlancher, (float)angleRotation.addAngleRotation(270, rotation.angleRotation));

            mesPlans.AddEntity("57sc", centre.X, centre.Y, depart.hauteurPlancherBas+0.038f,(float)rotation.angleRotation);
            mesPlans.AddEntity("cal2020", centre.X, centre.Y, depart.hauteurPlancherBas +0.020f, (float)rotation.angleRotation);
            mesPlans.AddEntity("pl150150", B.X, B.Y, hauteurPlancher, (float)angleRotation.addAngleRotation(90, rotation.angleRotation));
        }

        /// <summary>
        /// Same four rails as the plain floor, plus a centre piece and a cross member with two
        /// clamps and two plates. The cross member's direction depends on the combined angle for
        /// offset 90. When that is 90 or 270, the pieces lie along Y at fixed angles 90 and 270;
        /// otherwise they lie along X at 0 and 180. The angles are absolute, not combined with the
        /// rotation.
        /// </summary>
        private void tracerPlancherRenforce(Helicrab.Angle rotation)
        {
            float hauteurPlancher = depart.hauteurPlancherBas;
            mesPlans.AddEntity("lcr150", A.X, A.Y, hauteurPlancher, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", A.X, A.Y, hauteurPlancher, (float)angleRotation.addAngleRotation(90, rotation.angleRotation));
            mesPlans.AddEntity("lcr150", D.X, D.Y, hauteurPlancher, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", C.X, C.Y, hauteurPlancher, (float)angleRotation.addAngleRotation(270, rotation.angleRotation));

            mesPlans.AddEntity("25piqm", centre.X, centre.Y, hauteurPlancher, (float)rotation.angleRotation);
            if((angleRotation.addAngleRotation(90, rotation.angleRotation) == 90) || (angleRotation.addAngleRotation(90, rotation.angleRotation) == 270))
            {
                mesPlans.AddEntity("lcr150", centre.X, centre.Y - 0.75f, hauteurPlancher, 90);
                mesPlans.AddEntity("U1étrier", centre.X, centre.Y - 0.75f, hauteurPlancher, 90);
                mesPlans.AddEntity("U1étrier", centre.X, centre.Y + 0.75f, hauteurPlancher, 270);
                mesPlans.AddEntity("pl15070", centre.X + 0.75f, centre.Y - 0.75f, hauteurPlancher, 90);
                mesPlans.AddEntity("pl15070", centre.X - 0.05f, centre.Y - 0.75f, hauteurPlancher, 90);
            }
            else
            {
                mesPlans.AddEntity("lcr150", centre.X-0.75f, centre.Y, hauteurPlancher, 0);
                mesPlans.AddEntity("U1étrier", centre.X - 0.75f, centre.Y, hauteurPlancher, 0);
                mesPlans.AddEntity("U1étrier", centre.X + 0.75f, centre.Y, hauteurPlancher, 180);
                mesPlans.AddEntity("pl15070", centre.X - 0.75f, centre.Y - 0.75f, hauteurPlancher, 0);
                mesPlans.AddEntity("pl15070", centre.X - 0.75f, centre.Y + 0.05f, hauteurPlancher, 0);

            }
        }
        
        /// <summary>
        /// Stacks upright sections at the four corners from a start height up to a top height. The
        /// first section is always 3 m; the remaining height is then filled in sections of 2, 1 or
        /// 0.5 m.
        /// </summary>
        private void tracerMontants(Helicrab.Angle rotation, Point baisserMontant)
        {
            float hauteurDepartMontant;
            // The uprights start 0.25 m above the lower floor for a facade start, or 0.25 m below
            // it otherwise.
            if (!depart.isDepartFacade)
            {
                hauteurDepartMontant = depart.hauteurPlancherBas - 0.25f;
            }
            else
            {
                hauteurDepartMontant = depart.hauteurPlancherBas + 0.25f;
            }
            float hauteurMaxMontant;
            // With MDS every upright rises to one metre above the floor. Without it, the
            // per-corner tops are set below.
            if (!isMDS)
                hauteurMaxMontant = HauteurPlancher;
            else
                hauteurMaxMontant = HauteurPlancher + 1;
            tracerHauteurPoint("25m300",A, hauteurDepartMontant, rotation);
            tracerHauteurPoint("25m300", B, hauteurDepartMontant, rotation);
            tracerHauteurPoint("25m300", C, hauteurDepartMontant, rotation);
            tracerHauteurPoint("25m300", D, hauteurDepartMontant, rotation);

            float hauteurEnCoursMontant;
            float resteMontageMontant = 0.0f;
            hauteurEnCoursMontant = hauteurDepartMontant + 3;
            // Section choice by the remaining height r: r ≤ 0.5 takes 0.5 m, 0.5 < r < 1.5 takes 1
            // m, and any other value (r ≥ 1.5) takes 2 m. For example, starting at 0.65 with a top
            // of 5.2, the 3 m section reaches 3.65, r = 1.55 takes 2 m and the stack ends at 5.65.
            // The last section may run past the top.
            if(isMDS)
            {
                while (hauteurEnCoursMontant < hauteurMaxMontant)
                {
                    resteMontageMontant = hauteurMaxMontant - hauteurEnCoursMontant;
                    if (resteMontageMontant <= 0.5 && resteMontageMontant > 0)
                    {
                        tracerHauteurPoint("25m50", A, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m50", B, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m50", C, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m50", D, hauteurEnCoursMontant, rotation);
                        hauteurEnCoursMontant += 0.5f;
                    }
                    else if ((resteMontageMontant < 1.5 && resteMontageMontant >= 1) || (resteMontageMontant < 1f && resteMontageMontant > 0.5))
                    {
                        tracerHauteurPoint("25m100", A, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m100", B, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m100", C, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m100", D, hauteurEnCoursMontant, rotation);
                        hauteurEnCoursMontant += 1;
                    }
                    else
                    {
                        tracerHauteurPoint("25m200", A, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m200", B, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m200", C, hauteurEnCoursMontant, rotation);
                        tracerHauteurPoint("25m200", D, hauteurEnCoursMontant, rotation);
                        hauteurEnCoursMontant += 2;
                    }
                }
            }
            else
            {
                // Without MDS, three uprights go to HauteurPlancher + 1. The one whose object is
                // pointSortie stops at HauteurPlancher. The last else catches D, which is correct
                // because pointSortie is always one of the four fields.
                float hauteurMaxMontantA = HauteurPlancher + 1;
                float hauteurMaxMontantB = HauteurPlancher + 1;
                float hauteurMaxMontantC = HauteurPlancher + 1;
                float hauteurMaxMontantD = HauteurPlancher + 1;
                // This is reference equality on the Point class. It works because pointSortie was
                // assigned from one of these same fields.
                if (baisserMontant == A)
                    hauteurMaxMontantA = HauteurPlancher;
                else if (baisserMontant == B)
                    hauteurMaxMontantB = HauteurPlancher;
                else if (baisserMontant == C)
                    hauteurMaxMontantC = HauteurPlancher;
                else
                    hauteurMaxMontantD = HauteurPlancher;

                tracerMontantSansMDS(hauteurMaxMontantA, rotation, A, hauteurDepartMontant);
                tracerMontantSansMDS(hauteurMaxMontantB, rotation, B, hauteurDepartMontant);
                tracerMontantSansMDS(hauteurMaxMontantC, rotation, C, hauteurDepartMontant);
                tracerMontantSansMDS(hauteurMaxMontantD, rotation, D, hauteurDepartMontant);
            }
        }
        /// <summary>
        /// Same 3 m base and 2/1/0.5 m section choice as the MDS loop, for a single corner and its
        /// own top. For example, a top of 4.2 from a start of 0.65: 3.65 then r = 0.55 takes 1 m
        /// and ends at 4.65.
        /// </summary>
        private void tracerMontantSansMDS(float hauteurMax, Helicrab.Angle rotation, Point p, float hauteurDepartMontant)
        {
            float hauteurEnCoursMontant;
            float resteMontageMontant=0.0f;
            hauteurEnCoursMontant = hauteurDepartMontant + 3;
            while (hauteurEnCoursMontant < hauteurMax)
            {
                resteMontageMontant = hauteurMax - hauteurEnCoursMontant;
                if (resteMontageMontant <= 0.5 && resteMontageMontant > 0)
                {
                    tracerHauteurPoint("25m50", p, hauteurEnCoursMontant, rotation);
                    hauteurEnCoursMontant += 0.5f;
                }
                else if ((resteMontageMontant < 1.5 && resteMontageMontant >= 1) || (resteMontageMontant < 1f && resteMontageMontant > 0.5))
                {
                    tracerHauteurPoint("25m100", p, hauteurEnCoursMontant, rotation);
                    hauteurEnCoursMontant += 1;
                }
                else
                {
                    tracerHauteurPoint("25m200", p, hauteurEnCoursMontant, rotation);
                    hauteurEnCoursMontant += 2;
                }
            }
        }

        /// <summary>
        /// Places the exit pieces at fixed coordinates and fixed angles at sortie.hauteurSortie,
        /// with the rail post at centre + 0.25. Which set of guard pieces follows depends on isMDS.
        /// </summary>
        private void tracerSortie3M(Helicrab.Angle rotation)
        {
            mesPlans.AddEntity("HMGC", centre.X, centre.Y, sortie.hauteurSortie + 0.25f, 0);
            mesPlans.AddEntity("pan7030", 0.0f, 0.82f, sortie.hauteurSortie, 0.0f);
            mesPlans.AddEntity("pan7030", 0, 1.12f, sortie.hauteurSortie, 0);
            mesPlans.AddEntity("pl70", centre.X - 0.05f, centre.Y +0.05f, sortie.hauteurSortie, 90);
            mesPlans.AddEntity("pl150", 0, 1.5f, sortie.hauteurSortie, 270);
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie, 90);
            mesPlans.AddEntity("esccpiq", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie-0.01f, 270);

            // A 1 m upright starting 1.25 m above the exit, at the top of the flight next to the
            // centre.
            mesPlans.AddEntity("25m100", centre.X - 0.05f, centre.Y  + 0.75f, sortie.hauteurSortie + 1.25f, 0,false,false, true);
            if (isMDS)
            {
                tracerSortie2MAvecMDS();
            }
            else
            {
                tracerSortie2MSansMDS();
            }
        }
        /// <summary>
        /// Exit with two steps. HMGC is raised by DistanceMur (0.15) and turned 315, and the 1 m
        /// upright above the exit uses a PointInsert mirrored in Z.
        /// </summary>
        private void tracerSortie2M(Helicrab.Angle rotation)
        {
            mesPlans.AddEntity("HMGC", centre.X, centre.Y, sortie.hauteurSortie+DistanceMur, 315);
            mesPlans.AddEntity("panan70", 0, 1.5f, sortie.hauteurSortie, 270);
            mesPlans.AddEntity("pl70", centre.X - 0.05f, centre.Y +0.05f, sortie.hauteurSortie, 90);
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie, 90);
            mesPlans.AddEntity("esccpiq", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie - 0.01f, 270);
            PointInsert p = new PointInsert();
            p.X = centre.X - 0.05f;
            p.Y = centre.Y + 0.75f;
            p.Z = sortie.hauteurSortie+1.25f;
            p.angle = 0;
            p.mirror = Mirror.Z;
            mesPlans.AddEntity("25m100", p);

            if (isMDS)
            {
                tracerSortie3MAvecMDS();
            }
            else
            {
                tracerSortie3MSansMDS();
            }
        }

        /// <summary>
        /// Guard pieces at 0.6 and 1.1 m above the exit at two posts, with the MDS rail at +1 m.
        /// tracerSortie2MAvecMDS has the same body, so a change meant for one exit type must be
        /// made in both.
        /// </summary>
        private void tracerSortie3MAvecMDS()
        {
            mesPlans.AddEntity("GCMDS70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 1, 90);
            mesPlans.AddEntity("TORT4049", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("TORT4049", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie + 1.1f, 180);
            mesPlans.AddEntity("TORT4049", avantRotationC.X, avantRotationC.Y, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("TORT4049", avantRotationC.X, avantRotationC.Y, sortie.hauteurSortie + 1.1f, 180);
            mesPlans.AddEntity("t090", avantRotationC.X + 0.05f, avantRotationC.Y + 0.05f, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("t090", avantRotationC.X + 0.05f, avantRotationC.Y + 0.05f, sortie.hauteurSortie + 1.1f, 180);

        }

        /// <summary>
        /// Without MDS the exit gets short rails at +0.5 and +1 m by the centre and full rails on
        /// the unrotated D and A sides at the same two heights. tracerSortie2MSansMDS has the same
        /// body.
        /// </summary>
        private void tracerSortie3MSansMDS()
        {
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 0.5f, 90);
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 1.0f, 90);

            mesPlans.AddEntity("lc150", avantRotationD.X, avantRotationD.Y, sortie.hauteurSortie + 1.0f, 270);
            mesPlans.AddEntity("lc150", avantRotationA.X, avantRotationA.Y, sortie.hauteurSortie + 1.0f, 0);
            mesPlans.AddEntity("lc150", avantRotationD.X, avantRotationD.Y, sortie.hauteurSortie + 0.5f, 270);
            mesPlans.AddEntity("lc150", avantRotationA.X, avantRotationA.Y, sortie.hauteurSortie + 0.5f, 0);

        }
        
        private void tracerSortie2MAvecMDS()
        {
            mesPlans.AddEntity("GCMDS70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 1, 90);
            mesPlans.AddEntity("TORT4049", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("TORT4049", centre.X - 0.05f, centre.Y + 0.75f, sortie.hauteurSortie + 1.1f, 180);
            mesPlans.AddEntity("TORT4049", avantRotationC.X, avantRotationC.Y, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("TORT4049", avantRotationC.X, avantRotationC.Y, sortie.hauteurSortie + 1.1f, 180);
            mesPlans.AddEntity("t090", avantRotationC.X + 0.05f, avantRotationC.Y + 0.05f, sortie.hauteurSortie + 0.6f, 180);
            mesPlans.AddEntity("t090", avantRotationC.X + 0.05f, avantRotationC.Y + 0.05f, sortie.hauteurSortie + 1.1f, 180);

        }
        private void tracerSortie2MSansMDS()
        {
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 0.5f, 90);
            mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y + 0.05f, sortie.hauteurSortie + 1.0f, 90);

            mesPlans.AddEntity("lc150", avantRotationD.X, avantRotationD.Y, sortie.hauteurSortie + 1.0f, 270);
            mesPlans.AddEntity("lc150", avantRotationA.X, avantRotationA.Y, sortie.hauteurSortie + 1.0f, 0);
            mesPlans.AddEntity("lc150", avantRotationD.X, avantRotationD.Y, sortie.hauteurSortie + 0.5f, 270);
            mesPlans.AddEntity("lc150", avantRotationA.X, avantRotationA.Y, sortie.hauteurSortie + 0.5f, 0);

        }

        /// <summary>
        /// Works out the exit type and face from the climb between the lower floor and
        /// HauteurPlancher. The fractional part of the climb picks 2 or 3 steps. A whole-metre
        /// count, adjusted for flights and multiples of 5, then picks the face by its remainder
        /// modulo 4.
        /// </summary>
        private void trouverSortie()
        {
            int nombreEscalier = 0;

            float resteTrouverHauteur = 0.0f;
            this.sortie.hauteurSortie = HauteurPlancher;

            // The fractional part of the climb, with rounding to three decimals to remove float
            // noise. For a floor of 4.2 and a lower floor of 0.4, the climb is 3.8 and the
            // fraction is 0.8.
            float resteMonteeSortie = HauteurPlancher - (float)Math.Round(depart.hauteurPlancherBas,3) - (float)Math.Truncate(Math.Round(HauteurPlancher-Math.Round(depart.hauteurPlancherBas,3),3));
            float hauteurEnCours=0.0f;
            // A fraction of 0.5 or more gives a 2-step exit and counts the whole metres of the
            // climb less 0.5: 3.8 gives trunc(3.3) = 3. A smaller fraction gives a 3-step exit
            // with the whole metres of the climb: for a climb of 4.2 that is 4.
            if (resteMonteeSortie >= 0.5f)
            {
                resteMonteeSortie = (float)Math.Truncate(((float)Math.Round(HauteurPlancher - depart.hauteurPlancherBas,3) - 0.5f));
                sortie.isSortie3marches = false;
            }
            else
            {
                resteMonteeSortie = (float)Math.Truncate((float)Math.Round(HauteurPlancher - depart.hauteurPlancherBas,3));
                sortie.isSortie3marches = true;
            }
            resteTrouverHauteur = resteMonteeSortie;
            hauteurEnCours = resteMonteeSortie;

            // For 2-step exits with at least 5 whole metres, one more metre is added to both
            // counters before the flight count.
            if (!sortie.isSortie3marches && resteTrouverHauteur >= 5)
            {
                hauteurEnCours ++;
                resteTrouverHauteur ++;
            }
            // Every 5 m above 10 adds two flights; two are always added after. For example, 12
            // gives 12 → 7 and 4 flights; 3 gives 2 flights.
            while (hauteurEnCours >= 10)
            {
                hauteurEnCours = hauteurEnCours - 5;
                nombreEscalier += 2;
            }
            nombreEscalier += 2;
            // A count that is a multiple of 5, including 0, loses one. A count of 0 becomes -1,
            // and C# gives -1 % 4 = -1, which falls to the final DA branch.
            if ((int)resteTrouverHauteur % 5 == 0)
            {
                resteTrouverHauteur --;
            }
            // For 3-step exits below 5 m one metre is removed, then half the flights are added. A
            // climb of 4.2 gives 4 → 3 → 4, so 4 % 4 = 0 selects CD. For 2-step exits the integer
            // division (flights - 1)/2 adds 0 for two flights, so 3 stays 3 and selects DA.
            if (sortie.isSortie3marches)
            {
                if (HauteurPlancher < 5)
                    resteTrouverHauteur --;
                resteTrouverHauteur += nombreEscalier / 2;
            }
            else
            {
                resteTrouverHauteur += (nombreEscalier-1) / 2;
            }
            if (Math.Truncate(resteTrouverHauteur) % 4 == 0)
            {
                this.sortie.faceDeSortie = Noemi.Metier.Helicrab.faceSortie.CD;
            }
            else if (Math.Truncate(resteTrouverHauteur) % 4 == 1)
            {
                this.sortie.faceDeSortie = Noemi.Metier.Helicrab.faceSortie.BC;
            }
            else if (Math.Truncate(resteTrouverHauteur) % 4 == 2)
            {
                this.sortie.faceDeSortie = Noemi.Metier.Helicrab.faceSortie.AB;
            }
            else 
            {
                this.sortie.faceDeSortie = Noemi.Metier.Helicrab.faceSortie.DA;
                isFaceMur = true;
            }
        }
        
        /// <summary>
        /// Bracing for one side without MDS, starting at hauteurEnCours. The base brace is always
        /// placed; the 2 m piece, the rail and the upper braces are added only when there is room
        /// under HauteurPlancher. contourLisse picks a short or long diagonal for the level 2 m up.
        /// </summary>
        private void tracerDiagonales(Helicrab.Angle rotation, float hauteurEnCours, Point pointEnCours, int orientation, float hauteurPourPalier, float prochainPalier)
        {
            bool contourLisse=true;
            float hauteurMaxDiago = hauteurEnCours;
            // contourLisse is true when the landing counter is 0 with the next landing at 3, when
            // the counter is neither 0 nor 1, or when it is 1 with the next landing at most 4.
            // Only counters 0 and 1 with a later landing get the long 2 m diagonal.
            if ((hauteurPourPalier == 0 && prochainPalier == 3) || (hauteurPourPalier != 0 && hauteurPourPalier != 1) || (hauteurPourPalier == 1 && prochainPalier <= 4))
                contourLisse = true;
            else
                contourLisse = false;
            // When the counter equals 6, the base brace and the two braces above it are lowered by
            // one metre; the 2 m level keeps the unlowered height.
            if(hauteurPourPalier == HAUTEURPALIERMAX+1)
            {
                hauteurMaxDiago -= 1.0f;
            }
            mesPlans.AddEntity("d150100", pointEnCours.X,pointEnCours.Y, hauteurMaxDiago, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),true);
            // The long diagonal needs 4 m of room under the floor, the short one 3.5 m. With a
            // floor of 4.2, a height of 0.4 allows either piece, while 0.9 allows neither. The
            // single & gives the same result as && for these booleans.
            if ((hauteurEnCours + 2 * ECARTGARDECORPS) <= HauteurPlancher && !contourLisse)
            {
                mesPlans.AddEntity("d150200", pointEnCours.X, pointEnCours.Y, hauteurEnCours + ECARTGARDECORPS, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }
            else if (((hauteurEnCours + (2 * ECARTGARDECORPS - 0.5f)) <= HauteurPlancher) & contourLisse)
            {
                mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurEnCours + ECARTGARDECORPS, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }
            if (hauteurEnCours + ECARTGARDECORPS < HauteurPlancher)
            {
                mesPlans.AddEntity("lc150", pointEnCours.X, pointEnCours.Y, hauteurEnCours + ECARTGARDECORPS, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }

            if (hauteurEnCours + 0.5f <= HauteurPlancher)
            {
                mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurMaxDiago+ 0.5f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }
            if (hauteurEnCours + 1f <= HauteurPlancher)
            {
                mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurMaxDiago + 1f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }
        }

        /// <summary>
        /// MDS version of the bracing. The three flags from the landing and MDS counters choose
        /// between a long diagonal at +1.5, one at +2, and short ones at +2 or +3. The upper brace
        /// alternates between a 2 m and a 1 m piece through isGrandeDiago. The caller passes its
        /// isPalierSuivantBas by ref, so the toggles here and the toggles in tracerEscaliers act on
        /// one variable.
        /// </summary>
        private void tracerDiagonalesMDS(Helicrab.Angle rotation, float hauteurEnCours, Point pointEnCours, ref bool isGrandeDiago, int orientation, float hauteurPourPalier,float hauteurPourMDS, float prochainPalier)
        {
            pointEnCours.pointPrecedent();
            bool mdsContourLisse = false;
            float hauteurMaxDiago = hauteurEnCours;
            bool contourLisse = false;
            // Each flag tests exact values of the half-metre counters, so 0, 0.5 and 1 are the
            // only values that can match a 0 or a 1 here.
            bool palierContourLisse = (hauteurPourPalier == 1 && hauteurPourMDS == 0 && prochainPalier <= 3);
            if ((hauteurPourPalier == 0 && hauteurPourMDS == 0 && prochainPalier > 4)
                || (hauteurPourPalier == 1 && hauteurPourMDS == 0 && prochainPalier > 4))
                mdsContourLisse = true;
            else
                mdsContourLisse = false;
            if ((hauteurPourPalier == 2 && hauteurPourMDS == 0) ||
                (hauteurPourPalier == 1 && hauteurPourMDS == 1) ||
                (hauteurPourPalier == 0 && hauteurPourMDS == 1))
                contourLisse = true;
            else
                contourLisse = false;
            if (hauteurPourPalier == HAUTEURPALIERMAX + 1)
            {
                hauteurMaxDiago -= 1.0f;
            }
            // The room checks below use HauteurPlancher - 0.5, or -2 for the long upper piece, so
            // the bracing stops lower than in the non-MDS version.
            mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurMaxDiago, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),true);
            if ((hauteurEnCours + (2 * ECARTGARDECORPS - 0.5f)) <= HauteurPlancher && !isGrandeDiago && !contourLisse && !mdsContourLisse && !palierContourLisse)
            {
                mesPlans.AddEntity("d150200", pointEnCours.X, pointEnCours.Y, hauteurEnCours + (ECARTGARDECORPS - 0.5f), (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            }
            else if ((hauteurEnCours + (2 * ECARTGARDECORPS - 0.5f) <= HauteurPlancher && !isGrandeDiago && !contourLisse) & mdsContourLisse && !palierContourLisse)
            {
                mesPlans.AddEntity("d150200", pointEnCours.X, pointEnCours.Y, hauteurEnCours + ECARTGARDECORPS, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
            } 
            else if (hauteurEnCours + (2 * ECARTGARDECORPS - 0.5f) <= HauteurPlancher & contourLisse)
            {

                if (hauteurPourPalier == 2 && hauteurPourMDS == 0)
                {
                    mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurEnCours + ECARTGARDECORPS, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
                }
                else if (hauteurPourPalier == 1 && hauteurPourMDS == 1)
                {
                    mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurEnCours + (ECARTGARDECORPS + 1), (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
                }
                else if (hauteurPourPalier == 0 && hauteurPourMDS == 1)
                {
                    mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurEnCours + (ECARTGARDECORPS + 1), (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
                }
            }
            if (hauteurEnCours +0.5f <= HauteurPlancher - 0.5f)
            {
                mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurMaxDiago + 0.5f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),true);
            }
            // When the long upper piece fits and isGrandeDiago is true, a 2 m diagonal goes at +1
            // and the flag is cleared. Otherwise a 1 m piece goes at +1 and the flag is set, so a
            // long piece is allowed on the next side.
            if (hauteurEnCours + 1f <= HauteurPlancher - 0.5f)
            {
                if (((hauteurEnCours + 2f <= HauteurPlancher-2) & isGrandeDiago) )
                {
                    mesPlans.AddEntity("d150200", pointEnCours.X, pointEnCours.Y, hauteurEnCours + 1f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
                    isGrandeDiago = false;
                }
                else
                {
                    mesPlans.AddEntity("d150100", pointEnCours.X, pointEnCours.Y, hauteurMaxDiago + 1f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation), true);
                    isGrandeDiago = true;
                }
                
            }
        }

        /// <summary>
        /// Places the given piece on every side except the exit face. The sides are keyed by the
        /// corner that starts them: B at offset 180, C at 270, D at 0 and A at 90, each combined
        /// with the rotation. It is public and reads sortie, so the exit face must be set first.
        /// </summary>
        public void tracerContourSortie(Helicrab.Angle rotation,string elem, float hauteur)
        {
            if (sortie.faceDeSortie != Helicrab.faceSortie.AB)
            {
                mesPlans.AddEntity(elem, B.X, B.Y, hauteur, (float)angleRotation.addAngleRotation(180,rotation.angleRotation));
            }
            if (sortie.faceDeSortie != Helicrab.faceSortie.BC)
            {
                mesPlans.AddEntity(elem, C.X, C.Y, hauteur, (float)angleRotation.addAngleRotation(270, rotation.angleRotation));
            }
            if (sortie.faceDeSortie != Helicrab.faceSortie.CD)
            {
                mesPlans.AddEntity(elem, D.X, D.Y, hauteur, (float)angleRotation.addAngleRotation(0, rotation.angleRotation));
            }
            if (sortie.faceDeSortie != Helicrab.faceSortie.DA)
            {
                mesPlans.AddEntity(elem, A.X, A.Y, hauteur, (float)angleRotation.addAngleRotation(90, rotation.angleRotation));
            }
        }

        /// <summary>
        /// Closes a level under MDS: rails on the A, D and C sides at the given height, and an MDS
        /// rail one metre higher at all four corners.
        /// </summary>
        private void tracerContourLisse(Helicrab.Angle rotation, float hauteurEnCours, int orientation, Point pointCourant)
        {
            angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation);
            mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours, (float)angleRotation.addAngleRotation(90, rotation.angleRotation));
            mesPlans.AddEntity("lc150", D.X, D.Y, hauteurEnCours, (float)rotation.angleRotation);
            mesPlans.AddEntity("lc150", C.X, C.Y, hauteurEnCours, (float)angleRotation.addAngleRotation(270, rotation.angleRotation));
            mesPlans.AddEntity("HGCMDS", B.X, B.Y, hauteurEnCours + 1f, (float)angleRotation.addAngleRotation(180, rotation.angleRotation));
            mesPlans.AddEntity("HGCMDS", A.X, A.Y, hauteurEnCours + 1f, (float)angleRotation.addAngleRotation(90, rotation.angleRotation));
            mesPlans.AddEntity("HGCMDS", D.X, D.Y, hauteurEnCours + 1f, (float)rotation.angleRotation);
            mesPlans.AddEntity("HGCMDS", C.X, C.Y, hauteurEnCours + 1f, (float)angleRotation.addAngleRotation(270, rotation.angleRotation));
        }

        /// <summary>
        /// Climbs from the lower floor to HauteurPlancher one side at a time. Each pass of the loop
        /// places up to two 0.5 m step groups, or a landing in their place, then bracing, and moves
        /// to the next corner (D → C → B → A) and orientation (0 → 270 → 180 → 90). The MDS counter
        /// draws a closing level every 2 m. The end of the method closes the top level and the
        /// floor edge.
        /// </summary>
        private void tracerEscaliers(Helicrab.Angle rotation)
        {
            float hauteurEnCours;
            int compteurFace = 1;
            int orientation = 0;
            float mdsHauteurEnCours =0.0f;
            Point pointCourant;
            bool isPasserelle = false;
            pointCourant = D;
            // Step heights run 0.25 above the lower floor. The braces and rails below subtract
            // that 0.25 again to sit on floor levels.
            hauteurEnCours = depart.hauteurPlancherBas + 0.25f;
            // The first side, on A, gets braces at the floor, +0.5 and +1 before the loop starts.
            mesPlans.AddEntity("d150100", A.X, A.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation), true);
            mesPlans.AddEntity("d150100", A.X, A.Y, hauteurEnCours - 0.25f + 0.5f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation), true);
            mesPlans.AddEntity("d150100", A.X, A.Y, hauteurEnCours - 0.25f + 1f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation),true);
            float prochainPalier;
            float hauteurPourPalier = 0.0f;
            bool isPalierSuivantBas = true;
            bool retourListeCompteur = true;
            bool isDerniereParTranchesDe2 = false;
            bool isDerniereParTranchesDe3 = true;
            prochainPalier = calculProchainPalier(hauteurEnCours);
            bool isMdsPasser = false;
            if (!isMDS)
            {
                mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours + 2.0f-0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation),true);
                mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours + 2.0f- 0.25f, (float)angleRotation.addAngleRotation(orientation + 180, rotation.angleRotation),true);
            }
            // A first long diagonal goes at +2 when the tower is tall enough and the first landing
            // is at least 4 m up, otherwise at +1.5. The threshold is 3.5 m with MDS and 4.0 m
            // without.
            if ((HauteurPlancher > 3.5f && prochainPalier >= 4 && isMDS) ||
                (HauteurPlancher > 4.0f && prochainPalier >= 4 && !isMDS))
            {
                mesPlans.AddEntity("d150200", A.X, A.Y, hauteurEnCours -0.25f +2.0f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation),true);
            }
            else if (HauteurPlancher > 3.5f && isMDS || HauteurPlancher > 4.0f && !isMDS)
            {
                mesPlans.AddEntity("d150200", A.X, A.Y, hauteurEnCours - 0.25f + 1.5f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation), true);
            }
            if(!isMDS && hauteurPourPalier != 0)
                mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours - 0.25f + 2, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));


            // For example, with a lower floor of 0.4 and a floor of 4.2 under MDS, the start is
            // 0.65. calculProchainPalier returns 5, so no landing comes before the top. The passes
            // end at 1.65, 2.65, 3.65 and 4.65, and a closing level is drawn at 2.4 after the
            // second pass.
            while (hauteurEnCours < HauteurPlancher)
            {
                // compteurFace only grows, so this runs once, on the second pass. It adds a 2 m
                // brace at the lower floor on that side.
                if (compteurFace == 2)
                {
                    if (this.isFaceMur)
                    {
                        mesPlans.AddEntity("d150200", pointCourant.X, pointCourant.Y, depart.hauteurPlancherBas, (float)angleRotation.addAngleRotation(orientation + 180, rotation.angleRotation), true);
                    }
                    else
                        mesPlans.AddEntity("d150200", pointCourant.X, pointCourant.Y, depart.hauteurPlancherBas, (float)angleRotation.addAngleRotation(orientation + 180, rotation.angleRotation), true);
                }
                // First half of a pass: a step group at the current height while the landing
                // counter is below the next landing. Otherwise a landing with its walkway is
                // drawn, the counter restarts at 0 and the next landing is recomputed from the
                // current height.
                if (hauteurPourPalier < prochainPalier)
                {
                    mesPlans.AddEntity("HV2M", centre.X, centre.Y, hauteurEnCours, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                    hauteurEnCours += 0.5f;
                    hauteurPourPalier += 0.5f;
                    mdsHauteurEnCours += 0.5f;
                    isDerniereParTranchesDe2 = false;
                }
                else
                {
                    prochainPalier = calculProchainPalier(hauteurEnCours);
                    hauteurPourPalier = 0;
                    if (mdsHauteurEnCours==1.0f)
                    {
                        mesPlans.AddEntity("lc150", pointCourant.X, pointCourant.Y, hauteurEnCours+0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                    }
                    isPalierSuivantBas = !isPalierSuivantBas;

                    // isDerniereParTranchesDe2 is true right after an MDS closing level. In that
                    // case the walkway leaves out its own rail.
                    dessinerPasserelle3M(hauteurEnCours, rotation, orientation, pointCourant,isDerniereParTranchesDe2);
                    isPasserelle = true;
                }
                // Every 2 m of MDS climb closes a level. A full closing is drawn when the level is
                // at least one metre under the floor. Within the top metre, the rail is placed
                // only on the non-exit sides, and the method records whether the level hit the
                // floor exactly (isDerniereParTranchesDe3) and whether it hit the floor plus 0.5
                // (isMdsPasser).
                if (isMDS && mdsHauteurEnCours >= 2 && hauteurEnCours-0.25f <= HauteurPlancher - 1)
                {
                    tracerContourLisse(rotation, hauteurEnCours-0.25f, orientation, pointCourant);
                    mdsHauteurEnCours = 0;
                    isDerniereParTranchesDe2 = true;
                }
                else if (isMDS && mdsHauteurEnCours >= 2 && hauteurEnCours - 0.25f <= HauteurPlancher)
                {
                    tracerContourSortie(rotation, "HGCMDS",hauteurEnCours - 0.25f + 1);
                    mdsHauteurEnCours = 0;
                    isDerniereParTranchesDe2 = true;
                    retourListeCompteur = true;
                    // The exact float comparison only matches when the half-metre steps land
                    // exactly on HauteurPlancher.
                    isDerniereParTranchesDe3 = !(hauteurEnCours-0.25f == HauteurPlancher);
                    isMdsPasser = !(hauteurEnCours - 0.75f == HauteurPlancher);
                }
                if (hauteurEnCours < HauteurPlancher)
                {
                    // Second half of the pass. After a first-half landing, isPasserelle skips both
                    // the step and the second landing and is then cleared. A pass that starts with
                    // a landing therefore gains no height.
                    if (hauteurPourPalier < prochainPalier && !isPasserelle)
                    {
                        mesPlans.AddEntity("HV3M", centre.X, centre.Y, hauteurEnCours-0.1f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                        hauteurEnCours += 0.5f;
                        hauteurPourPalier += 0.5f;
                        mdsHauteurEnCours += 0.5f;
                        isDerniereParTranchesDe2 = false;
                        retourListeCompteur = true;
                    }
                    else
                    {
                        if (isPasserelle)
                        {
                            isPasserelle = !isPasserelle;
                        }
                        else
                        {
                            prochainPalier = calculProchainPalier(hauteurEnCours);
                            hauteurPourPalier = 0;
                            if (mdsHauteurEnCours == 1.0f)
                                mesPlans.AddEntity("lc150", pointCourant.X, pointCourant.Y, hauteurEnCours + 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));

                            isPalierSuivantBas = !isPalierSuivantBas;

                            dessinerPasserelle2M(hauteurEnCours, rotation, orientation, pointCourant,isDerniereParTranchesDe2);
                        }
                    }
                    if (isMDS && mdsHauteurEnCours >= 2 && hauteurEnCours - 0.25f <= HauteurPlancher-1)
                    {
                        tracerContourLisse(rotation, hauteurEnCours - 0.25f , orientation, pointCourant);
                        mdsHauteurEnCours = 0;
                        isDerniereParTranchesDe2 = true;
                        retourListeCompteur = false;
                    } 
                    else if (isMDS && mdsHauteurEnCours >= 2 && hauteurEnCours - 0.25f <= HauteurPlancher)
                    {
                        tracerContourSortie(rotation, "HGCMDS", hauteurEnCours - 0.25f+1 );
                        mdsHauteurEnCours = 0;
                        isDerniereParTranchesDe2 = true;
                        retourListeCompteur = true;
                        isDerniereParTranchesDe3 = !(hauteurEnCours - 0.25f == HauteurPlancher);
                        isMdsPasser = !(hauteurEnCours - 0.75f == HauteurPlancher);
                    }
                }
                // Bracing is added only while the climb is still under the floor. The MDS version
                // also toggles isPalierSuivantBas through its ref parameter.
                if (hauteurEnCours < HauteurPlancher)
                {
                    if (isMDS)
                    {
                        tracerDiagonalesMDS(angleRotation, hauteurEnCours-0.25f, pointCourant,ref isPalierSuivantBas, orientation+ 180, hauteurPourPalier, mdsHauteurEnCours, prochainPalier);
                    }
                    else
                        tracerDiagonales(angleRotation, hauteurEnCours - 0.25f, pointCourant, orientation + 180, hauteurPourPalier, prochainPalier);
                }
                
                // retourListeCompteur is set after a second-half step or a closing within the top
                // metre, and cleared by a full closing. When it is set and the level is under the
                // floor, a rail is placed on the current side.
                if (retourListeCompteur)
                {
                    if ((hauteurEnCours-0.25f < HauteurPlancher))
                    {
                        mesPlans.AddEntity("lc150", pointCourant.X, pointCourant.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                        retourListeCompteur = false;
                    }
                }
                // Point does not override Equals, so this compares object identity. pointCourant
                // always holds one of the four field objects, and the cycle follows them whatever
                // their coordinates.
                if (pointCourant.Equals(D))
                {
                    pointCourant = C;
                }
                else if (pointCourant.Equals(C))
                {
                    pointCourant = B;
                }
                else if (pointCourant.Equals(B))
                {
                    pointCourant = A;
                }
                else
                {
                    pointCourant = D;
                }
                compteurFace += 1;
                // The orientation turns back by 90 each side, in step with the corner cycle above.
                if (orientation == 90)
                {
                    orientation = 0;
                }
                else if (orientation == 0)
                {
                    orientation = 270;
                }
                else if (orientation == 270)
                {
                    orientation = 180;
                }
                else
                {
                    orientation = 90;
                }
                
            }
            // Under MDS, unless the last closing level landed exactly on the floor, the top rail
            // goes one metre above the floor. A second rail goes at -0.5 or +0.5 depending on
            // isMdsPasser, on every side but the exit.
            if ((isMDS) && isDerniereParTranchesDe3)
            {
                tracerContourSortie(rotation, "lc150", HauteurPlancher +1);
                if ((isMDS) && isMdsPasser)
                {
                    tracerContourSortie(rotation, "lc150", HauteurPlancher - 0.5f);
                }
                else
                {
                    tracerContourSortie(rotation, "lc150", HauteurPlancher + 0.5f);
                }
            }
            // The floor edge rails use the unrotated corners and fixed angles. The D side is added
            // only for a 3-step exit or when the loop ended with retourListeCompteur set.
            mesPlans.AddEntity("lc150", avantRotationA.X, avantRotationA.Y, HauteurPlancher, 0);
            mesPlans.AddEntity("lc150", avantRotationB.X, avantRotationB.Y, HauteurPlancher, 90);
            mesPlans.AddEntity("lc150", avantRotationC.X, avantRotationC.Y, HauteurPlancher, 180);
            if (sortie.isSortie3marches || retourListeCompteur)
            {
                mesPlans.AddEntity("lc150", avantRotationD.X, avantRotationD.Y, HauteurPlancher, 270);
            }
        }

        /// <summary>
        /// Returns the climb, in metres, before the next landing. It gives 5 when more than 10 m or
        /// at most 5 m remain to the exit. Otherwise it gives half the remainder, rounded up only
        /// when the fraction is above 0.5.
        /// </summary>
        private float calculProchainPalier(float hauteurEnCours)
        {
            float prochainPalier = 0;
            if (hauteurEnCours + 10 < sortie.hauteurSortie || hauteurEnCours + 5 >= sortie.hauteurSortie)
            {
                prochainPalier = HAUTEURPALIERMAX;
            }
            else
            {
                // For example, 7.3 m left gives 3.65 and becomes 4. Exactly 7 m gives 3.5 and
                // becomes 3, because 0.5 is not above 0.5.
                prochainPalier = (sortie.hauteurSortie - hauteurEnCours) / 2;
                if(prochainPalier - (float)Math.Truncate(prochainPalier) > 0.5f)
                {
                    prochainPalier = (float) Math.Truncate(prochainPalier) + 1;
                }
                else
                {
                    prochainPalier = (float)Math.Truncate(prochainPalier);
                }
            }
            return prochainPalier;
        }
        /// <summary>
        /// Inserts the ground block to the left of the structure and ConstXSol beyond its width,
        /// with 3.5 passed twice and the base class thickness.
        /// </summary>
        protected void DessinerSol()
        {
            float XSol = -1;
            float YSol = LargeurStructure + ConstXSol;
            float ZSol = 3.5f,
                  ESol = 3.5f;
            ecrireDxf.AddEntity(new Insert("BlockSol", XSol, YSol, 0, ZSol, ESol, ConstEpaisseurSol));
        }

        /// <summary>
        /// DessinerMur receives, by position, X -1, Y = width + DistanceMur (1.65 by default), 0,
        /// 3.5, -0.85 and HauteurPlancher. The local names do not follow the parameter names.
        /// </summary>
        protected void DessinerMurHelicrab()
        {
            float XMur = -1;
            float YMur = LargeurStructure + DistanceMur;
            float ZMur = 3.5f,
                  EXMur = -0.85f,
                  EZMur = HauteurPlancher;
            DessinerMur(XMur, YMur, 0, ZMur, EXMur, EZMur);
        }

        /// <summary>
        /// Both wall blocks are added with the same six values.
        /// </summary>
        private void DessinerMur(float XMur, float YMur, float ZMur, float EXMur, float EYMur, float EZMur)
        {
            mesPlans.AddMur("BlockMur", XMur, YMur, ZMur, EXMur, EYMur, EZMur);
            mesPlans.AddMur("BlockMurEO", XMur, YMur, ZMur, EXMur, EYMur, EZMur);
        }

        /// <summary>
        /// Puts the corners and the angle back to their base values. Insertion_Entitees changes
        /// both in place, so this must run before the same object is drawn again. The centre and
        /// avantRotation points are never changed and need no reset.
        /// </summary>
        public void reinitPointRotation()
        {
            this.A.X = 0;
            this.A.Y = 0;
            this.B.X = 1.5f;
            this.B.Y = 0;
            this.C.X = 1.5f;
            this.C.Y = 1.5f;
            this.D.X = 0;
            this.D.Y = 1.5f;
            this.angleRotation.angleRotation = 0;
        }

        /// <summary>
        /// Places one foot: a wedge at ground level unless its idp is "aucun", then the foot block
        /// on top of the wedge, then the facade piece at the lower floor less the facade depth.
        /// h_Embase is set to that same height on every call.
        /// </summary>
        private void tracerBasePoint(Point p, Helicrab.Angle rotation)
        {
            if(depart.Cale.idp != "aucun")
                mesPlans.AddEntity(depart.Cale.nomp, p.X, p.Y, 0, (float)rotation.angleRotation);
            mesPlans.AddEntity(BlocPied, p.X, p.Y, depart.Cale.hauteur, (float)rotation.angleRotation);
            mesPlans.h_Embase = depart.hauteurPlancherBas- depart.HauteurDepartFacade;
            if (depart.isDepartFacade)
            {
                mesPlans.AddEntity("25df", p.X, p.Y, depart.hauteurPlancherBas - depart.HauteurDepartFacade, (float)rotation.angleRotation);
            }
        }

        /// <summary>
        /// Places one piece at a corner and height with the current angle and no offset.
        /// </summary>
        private void tracerHauteurPoint(string nomPiece, Point p, float hauteur, Helicrab.Angle rotation)
        {
            mesPlans.AddEntity(nomPiece, p.X, p.Y, hauteur,(float)rotation.angleRotation);
        }

        /// <summary>
        /// Builds a vertical width dimension as an anonymous "*DTE" block plus a Dimension entity
        /// that refers to it. Two extension lines run from XDef + 0.3 to + 0.6, the dimension line
        /// is at + 0.5, and arrow solids 0.08 wide and DistanceMur deep point at both ends. The
        /// text is the width in centimetres, so 1.5 gives "150", placed halfway up when YDef - YBas
        /// equals largeurMaille / Coef.
        /// </summary>
        public void TracerCotationLargeur(float XDef, float YDef, float YBas, float largeurMaille, float decalagePaysage, float Coef, int index)
        {
            // In DXF, block names that start with * are anonymous. The index keeps each
            // dimension's block distinct, so two calls with the same index would define the same
            // name twice.
            Block blockCotation = new Block("*DTE" + index.ToString());
            //intialisation des element du block cotation (lignes et solides)
            blockCotation.AddElement(new Line("1Cotation", XDef + 0.3f, YDef + decalagePaysage, XDef + 0.6f, YDef + decalagePaysage));
            blockCotation.AddElement(new Line("1Cotation", XDef + 0.3f, YBas + decalagePaysage, XDef + 0.6f, YBas + decalagePaysage));
            blockCotation.AddElement(new Line("1Cotation", XDef + 0.5f, YDef + decalagePaysage, XDef + 0.5f, YBas + decalagePaysage));
            blockCotation.AddElement(new Solid(XDef + 0.46f, YDef - DistanceMur + decalagePaysage, XDef + 0.54f, YDef - DistanceMur + decalagePaysage, XDef + 0.5f, YDef + decalagePaysage));
            blockCotation.AddElement(new Solid(XDef + 0.46f, YBas + DistanceMur + decalagePaysage, XDef + 0.54f, YBas + DistanceMur + decalagePaysage, XDef + 0.5f, YBas + decalagePaysage));
            blockCotation.AddElement(new MText(Math.Round(largeurMaille*100, 0).ToString(), XDef + 0.35f, YBas + largeurMaille / Coef / 2 + decalagePaysage, false));
            ecrireDxf.documentDxf.blocks.addBlock(blockCotation);
            //ajout du block de cotation
            ecrireDxf.documentDxf.entities.AddEntity(new Dimension("*DTE" + index.ToString(), XDef + 0.45f, YBas, XDef + 0.35f, YDef - largeurMaille / Coef / 2, XDef + 0.45f, YDef, 90));
        }

        /// <summary>
        /// Draws a landing walkway at one corner of the base square. The local A to D hide the
        /// relabelled fields and hold the unrotated corners, so the coordinates here are in the
        /// base frame.
        /// </summary>
        public void dessinerPasserelle3M(float hauteurEnCours, Helicrab.Angle rotation, int orientation, Point pointCourant,bool isEtageGardeCorps)
        {
            Point A = new Point();
            A.X = 0;
            A.Y = 0;
            Point B = new Point();
            B.X = 1.5f;
            B.Y = 0;
            Point C = new Point();
            C.X = 1.5f;
            C.Y = 1.5f;
            Point D = new Point();
            D.X = 0;
            D.Y = 1.5f;
            // The corner is chosen by the combined angle for orientation + 270: 180 uses C, 90
            // uses B, 0 uses A, and any other value uses D. Two panels go 0.38 and 0.68 from the
            // corner along its side, with the centre panel, short rail, clamp and two plates.
            int angleTranshipement = angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation);
            if(angleTranshipement == 180)
            {
                mesPlans.AddEntity("pan7030", C.X - 0.68f, C.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("pan7030", C.X - 0.38f, C.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("panan70", centre.X + 0.05f, centre.Y + 0.05f, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X + 0.05f, centre.Y + 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X + 0.75f, centre.Y + 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", C.X, C.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", C.X, C.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),false,true);

                // The rail is left out when the caller has just drawn an MDS closing level at this
                // height.
                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", C.X, C.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }
            else if(angleTranshipement == 90)
            {
                mesPlans.AddEntity("pan7030", B.X, B.Y + 0.68f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("pan7030", B.X, B.Y + 0.38f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("panan70", centre.X + 0.05f, centre.Y - 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X + 0.05f, centre.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X + 0.05f, centre.Y - 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", B.X, B.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", B.X, B.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),false,true);

                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", B.X, B.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }
            else if (angleTranshipement == 0)
            {
                mesPlans.AddEntity("pan7030", A.X + 0.68f, A.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("pan7030", A.X + 0.38f, A.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("panan70", centre.X - 0.05f, centre.Y - 0.05f, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y - 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.75f, centre.Y - 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", A.X, A.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", A.X, A.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),false,true);

                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", A.X, A.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }
            else
            {
                mesPlans.AddEntity("pan7030", D.X, D.Y - 0.68f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("pan7030", D.X, D.Y - 0.38f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("panan70", centre.X - 0.05f, centre.Y + 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y , hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.05f, centre.Y +0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", D.X, D.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                mesPlans.AddEntity("pl150", D.X, D.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation),false,true);

                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", D.X, D.Y, hauteurEnCours-0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }        
        }
        /// <summary>
        /// Draws the other landing type with the same corner choice. It uses a corner panel, two
        /// short rails with clamps, a 20 cm panel, and two centre pieces 0.5 and 0.1 below the step
        /// height.
        /// </summary>
        public void dessinerPasserelle2M(float hauteurEnCours, Helicrab.Angle rotation, int orientation, Point pointCourant, bool isEtageGardeCorps)
        {
            Point A = new Point();
            A.X = 0;
            A.Y = 0;
            Point B = new Point();
            B.X = 1.5f;
            B.Y = 0;
            Point C = new Point();
            C.X = 1.5f;
            C.Y = 1.5f;
            Point D = new Point();
            D.X = 0;
            D.Y = 1.5f;
            // The same 180/90/0/other choice as dessinerPasserelle3M. The rail in each branch uses
            // its own position and offset.
            int angleTranshipement = angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation);
            if(angleTranshipement == 180)
            {
                mesPlans.AddEntity("panan70", C.X, C.Y-0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X, centre.Y + 0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("hbe", centre.X, centre.Y, hauteurEnCours - 0.5f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("Hnipple", centre.X, centre.Y, hauteurEnCours - 0.1f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X + 0.75f, centre.Y + 0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pan7020", C.X - 0.3f, C.Y-0.8f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X + 0.025f, centre.Y - 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X + 0.75f, centre.Y-0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                
                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", centre.X + 0.75f, centre.Y - 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }
            else if(angleTranshipement == 90)
            {
                mesPlans.AddEntity("panan70", B.X - 0.025f, B.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X + 0.025f, centre.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("hbe", centre.X, centre.Y, hauteurEnCours - 0.5f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("Hnipple", centre.X, centre.Y, hauteurEnCours - 0.1f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X + 0.025f, centre.Y - 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pan7020", B.X - 0.8f, B.Y + 0.3f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X - 0.05f, centre.Y , hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.05f, centre.Y -0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", centre.X -0.75f, centre.Y - 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                }
            }
            else if (angleTranshipement == 0)
            {
                mesPlans.AddEntity("panan70", A.X , A.Y+0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X, centre.Y - 0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("hbe", centre.X, centre.Y, hauteurEnCours - 0.5f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("Hnipple", centre.X, centre.Y, hauteurEnCours - 0.1f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.75f, centre.Y -0.025f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pan7020", A.X + 0.3f, A.Y +0.8f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X , centre.Y +0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.75f, centre.Y+0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", centre.X - 0.75f, centre.Y + 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+180, rotation.angleRotation));
                }
            }
            else
            {
                mesPlans.AddEntity("panan70", D.X + 0.025f, D.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("lc70", centre.X - 0.025f, centre.Y + 0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("hbe", centre.X, centre.Y, hauteurEnCours - 0.5f, (float)angleRotation.addAngleRotation(orientation+90, rotation.angleRotation));
                mesPlans.AddEntity("Hnipple", centre.X, centre.Y, hauteurEnCours - 0.1f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X - 0.025f, centre.Y + 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation+270, rotation.angleRotation));
                mesPlans.AddEntity("pan7020", D.X + 0.8f, D.Y - 0.3f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));                
                mesPlans.AddEntity("lc70", centre.X + 0.05f, centre.Y+0.05f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 90, rotation.angleRotation));
                mesPlans.AddEntity("U1étrier", centre.X +0.05f, centre.Y + 0.75f, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation + 270, rotation.angleRotation));
                if (!isEtageGardeCorps)
                {
                    mesPlans.AddEntity("lc150", D.X, D.Y, hauteurEnCours - 0.25f, (float)angleRotation.addAngleRotation(orientation, rotation.angleRotation));
                }
            }
        }
        
        /// <summary>
        /// Adds up nombreAuto for the four upright references among the current counters;
        /// user-entered counts are not included. Insertion_Entitees calls it after tracing so that
        /// the counters already hold the uprights.
        /// </summary>
        public int decomptePoteau()
        {
            int nombrePoteauPose = 0;
            foreach (CompteurPiece pieceEnCours in this.mesCompteursPiece)
            {
                if ((pieceEnCours.piece.Reference == "250101-3") || (pieceEnCours.piece.Reference == "250102-1") || (pieceEnCours.piece.Reference == "250103-9") || (pieceEnCours.piece.Reference == "253027-7"))
                {
                    nombrePoteauPose += pieceEnCours.nombreAuto;
                }
            }
            return nombrePoteauPose;
        }
        #endregion Methode

        #region Surcharge
        /// <summary>
        /// Builds a new object through the parameterless constructor, so the copy starts with
        /// unrotated corners and angle 0. depart, amarrage and jonctionMontant are copied through
        /// their own copier methods. The part counters are recreated for the new owner with the
        /// same counts.
        /// </summary>
        public override om_Structure copier()
        {
            om_Helicrab helicrab = new om_Helicrab();
            helicrab.HauteurPlancher = this.HauteurPlancher;
            helicrab.depart = this.depart.copier();
            helicrab.amarrage = this.amarrage.copier();
            helicrab.jonctionMontant = this.jonctionMontant.copier();
            helicrab.isMDS = this.isMDS;
            helicrab.isPlancherClassique = this.isPlancherClassique;
            helicrab.isFaceMur = this.isFaceMur;
            // This assigns the reference, so the copy and the source share one list. A change to
            // an exit through either object shows in both.
            helicrab.listeSortie = this.listeSortie;
            helicrab.isGrutage = this.isGrutage;


            helicrab.cataloguePiece = this.cataloguePiece;
            helicrab.collecPiece = this.collecPiece;
            helicrab.NomMateriel = this.NomMateriel;
            helicrab.Commentaire = this.Commentaire;
            helicrab.FichierPlan3D = this.FichierPlan3D;
            helicrab.NomStructure = this.NomStructure;
            helicrab.NbStructures = this.NbStructures;
            helicrab.isLock = this.isLock;
            helicrab.loaded = this.loaded;
            helicrab.ListeVide = this.ListeVide;

            helicrab.LargeurStructure = this.LargeurStructure;
            helicrab.LongueurStructure = this.LongueurStructure;
            helicrab.HauteurPlancher = this.HauteurPlancher;
            helicrab.idGoupilles = this.idGoupilles;
            helicrab.typeCalage = this.typeCalage;

            // Each counter is rebuilt with the new structure as owner, keeping the piece and both
            // counts.
            foreach (CompteurPiece cle in this.mesCompteursPiece)
            {
                CompteurPiece nouveauCompteur = new CompteurPiece(helicrab, cle.piece);
                nouveauCompteur.nombreAuto = cle.nombreAuto;
                nouveauCompteur.nombreUser = cle.nombreUser;
                helicrab.mesCompteursPiece.Add(nouveauCompteur);
            }
            return helicrab;
        }
        #endregion Surcharge

        #region Variables
        /// <summary>
        /// Read by Insertion_Entitees to decide whether the ground and the wall are drawn. Both
        /// start as true.
        /// </summary>
        public bool isSol = true;
        public bool isMur = true;
        /// <summary>
        /// A mutable 2D point. The corner fields are updated through modifierPoint, so other
        /// references to the same object see the new coordinates.
        /// </summary>
        public class Point
        {
            public float X, Y;
            public Point()
            {
            }
            /// <summary>
            /// Copies the coordinates in place and keeps the object identity. The corner
            /// relabelling and the identity checks in tracerMontants and tracerEscaliers rely on
            /// that.
            /// </summary>
            public void modifierPoint(Point p)
            {
                this.X = p.X;
                this.Y = p.Y;
            }
            /// <summary>
            /// Returns a new point and leaves this one unchanged. Traced on the base corners,
            /// (0,0), (1.5,0) and (0,1.5) give (1.5,0), and (1.5,1.5) gives (1.5,1.5), because the
            /// first test accepts either coordinate being 0.
            /// </summary>
            public Point pointPrecedent()
            {
                Point ptemp = new Point();
                ptemp.X = 0.0f;
                ptemp.Y = 0.0f;
                if (X == 0 || Y == 0)
                {
                    ptemp.X = 1.5f;
                    ptemp.Y = 0;
                }
                else if (X == 1.5f || Y == 0)
                {
                    ptemp.X = 1.5f;
                    ptemp.Y = 1.5f;
                }
                else if (X == 0 || Y == 1.5f)
                {
                    ptemp.X = 0;
                    ptemp.Y = 0;
                }
                else if (X == 1.5f || Y == 1.5)
                {
                    ptemp.X = 0;
                    ptemp.Y = 1.5f;
                }
                return ptemp;
            }
            /// <summary>
            /// Traced on the base corners, (0,0), (1.5,0) and (0,1.5) give (1.5,1.5) through the
            /// first test, and (1.5,1.5) gives (0,1.5). A point matching no test gives (0,0).
            /// </summary>
            public Point pointEnFace()
            {
                Point ptemp = new Point();
                ptemp.X = 0.0f;
                ptemp.Y = 0.0f;
                if (X == 0 || Y == 0)
                {
                    ptemp.X = 1.5f;
                    ptemp.Y = 1.5f;
                }
                else if (X == 1.5f || Y == 0)
                {
                    ptemp.X = 0;
                    ptemp.Y = 1.5f;
                }
                else if (X == 0 || Y == 1.5f)
                {
                    ptemp.X = 1.5f;
                    ptemp.Y = 0;
                }
                
                return ptemp;
            }

            /// <summary>
            /// Returns an independent point with the same coordinates.
            /// </summary>
            public Point copier()
            {
                return new Point() { X = this.X, Y = this.Y };
            }
        }
        #endregion

        #region Couleur
        /// <summary>
        /// The three-argument FromArgb sets alpha to 255. getColor and ForeColor both return this
        /// value.
        /// </summary>
        public static readonly System.Drawing.Color color = System.Drawing.Color.FromArgb(0, 175, 211);
        #endregion

        #region Variables_privees
        /// <summary>
        /// The working corners. After Insertion_Entitees their values follow the exit face, while
        /// the objects themselves stay the same.
        /// </summary>
        private Point A = new Point();
        private Point B = new Point();
        private Point C = new Point();
        private Point D = new Point();

        /// <summary>
        /// Unrotated corner values, written only in Initialisation and used for pieces that must
        /// stay in the base frame.
        /// </summary>
        private Point avantRotationA = new Point();
        private Point avantRotationB = new Point();
        private Point avantRotationC = new Point();
        private Point avantRotationD = new Point();
        /// <summary>
        /// Always (0.75,0.75). The quarter-turn relabelling never moves it.
        /// </summary>
        private Point centre = new Point();

        #endregion
    }
}
