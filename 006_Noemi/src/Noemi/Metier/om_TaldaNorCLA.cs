/*
 * Models a structure whose geometry comes from a CLA calculation object and turns it into DXF and
 * RVT plan content. Each construction applies defaults: a three-by-three grid of heights and
 * widths is built, calculated, and copied into the inherited volume structure with each Dim
 * divided by 100. Plan generation builds the base document first, copies every beam block in,
 * recalculates cla, and then places beams and walls from the grid sums and the CLA heights.
 * Tube-and-clamp bracing is sized from CLA spacings through the liaison overrides, and its blocks
 * are built while layers and blocks load. Private helpers lay out paper-space viewports, dimension
 * chains and title blocks, and copier rebuilds an instance field by field.
 */
using Noemi.DXF;
using Noemi.Metier.Calcul;
using Noemi.Metier.TaldaNor;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO.Compression;
using System.Linq;
using System.Xml.Serialization;
using System.Numerics;

namespace Noemi.Metier
{
    public class om_TaldaNorCLA : om_TaldaNor, ICalculPrix
    {
        /// <summary>
        /// Shared by getColor and ForeColor, so every instance reports the same colour.
        /// </summary>
        public static readonly Color color = Color.BlueViolet;
        public override Color getColor { get => color; }
        /// <summary>
        /// XmlSerializer skips this library, so a deserialized object keeps the one its
        /// parameterless constructor loaded through Initialisation.
        /// </summary>
        [XmlIgnore]
        public GestionPoutrelle gPoutrelle;
        /// <summary>
        /// Not serialized either; like gPoutrelle, it is reloaded from file on every construction.
        /// </summary>
        [XmlIgnore]
        public BibTour bibTour;

        /// <summary>
        /// In the shown code, only Poutres2Tours3 and Poutres3 change anything. addPoutrelle gives
        /// them their own start positions and a tilted BD angle, and the other three values share a
        /// single layout.
        /// </summary>
        public enum TypeConfig
        {
            Poutre1, Poutres2Tours2, Poutres2Tours3, Poutres3, Poutres4
        }

        /// <summary>
        /// Initialisation sets it to Poutres2Tours2, and copier carries it over.
        /// </summary>
        public TypeConfig typeConfig;

        /// <summary>
        /// Initialisation assigns a new CLA again, so the value set here is replaced once either
        /// constructor finishes.
        /// </summary>
        public CLA cla = new CLA();

        /// <summary>
        /// Loaded by Prix.lirePrixUser in Initialisation and duplicated through prix.copier by
        /// copier.
        /// </summary>
        public Prix prix { get; set; }
        public int nbJoursLoc { get; set; }
        /// <summary>
        /// Not serialized; Initialisation creates a new one on each construction.
        /// </summary>
        [XmlIgnore]
        public Decompte decompte;
        [XmlIgnore]
        public bool isPrixPs { get; set; }

        public decimal decalagePoutrelleA;
        public decimal decalagePoutrelleC;

        /// <summary>
        /// XmlSerializer calls this constructor, so the defaults it applies come first and any
        /// serialized values overwrite them afterwards.
        /// </summary>
        public om_TaldaNorCLA()
        {
            Initialisation();
        }

        /// <summary>
        /// The base constructor receives the index and both piece collections first, and then the
        /// same defaults as the parameterless constructor are applied.
        /// </summary>
        public om_TaldaNorCLA(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection)
        {
            Initialisation();
        }

        /// <summary>
        /// Resets every default and reloads the beam, tower and price data on every construction,
        /// including the one inside copier.
        /// </summary>
        private void Initialisation()
        {
            NomMateriel = "CALCUL CLA";
            tecType = TecType.clavetage;
            HauteurFFourche = 4.5m;
            HauteurPlancher = 5;
            isUserHauteurPl = false;
            cmDefLongueurTec = 150;
            cmDefLargeurTec = 150;
            cmDefLongueurLiaison = 150;
            cmDefLargeurLiaison = 150;
            idGoupilles = 0;
            piedType = PiedType.verin;
            // First throws if no foot jack has idInt 0; the head jack lookup below throws the same
            // way if none has idInt 2.
            vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 0).First();
            isFourche = true;
            vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 2).First();
            isPlatelage = false;
            isPlancherRAuto = true;

            idTypeConsole = 1;
            indexConsoleWidth = new List<int>();
            indexConsoleHeight = new List<int>();
            indexExtensionWidth = new List<int>();
            indexExtensionHeight = new List<int>();

            isVueRealiste = false;
            nbPieds = 0;
            isMD = false;

            typeConfig = TypeConfig.Poutres2Tours2;

            // A new StructureTec replaces whatever the base constructor built, so the grid filled
            // at the end of this method is the only one.
            structure = new StructureTec();
            structure.isGC = true;
            structure.liaisonDecHaut = 2;
            structure.liaisonIdHeight = 1;
            structure.liaisonPitch = 4;
            structure.isLiaisonInf = false;
            // The beam library is read from its file and the tower library from under
            // Constante.CheminBase. Both need at least one entry, because index 0 of each is taken
            // next.
            gPoutrelle = new GestionPoutrelle("BibPoutrelle_CLA.xml");
            bibTour = BibTour.lireBibTour($"{Constante.CheminBase}\\Calcul\\BibTour.xml");

            cla = new CLA();
            cla.typePoutrelle = gPoutrelle.bibPoutrelleAll.listPoutrelle[0];
            cla.typeTour = bibTour.listTour[0];
            // All four beams are 40 wide. Indices 0 and 2 stay enabled and are drawn by
            // addPoutresAC; indices 1 and 3 belong to addPoutresBD and are off by default.
            cla.poutres[0].Largeur = 40;
            cla.poutres[1].Largeur = 40;
            cla.poutres[2].Largeur = 40;
            cla.poutres[3].Largeur = 40;
            cla.poutres[1].enable = false;
            cla.poutres[3].enable = false;

            // Three heights of 150, 80 and 150 and three widths of 150 give a three-by-three grid.
            // The middle entries are flagged IsPoutre and the outer ones IsStruct.
            cla.listHeight = new ListMailleCalcul();
            cla.listHeight.Add(new MailleCalcul() { Dim = 150, IsStruct = true });
            cla.listHeight.Add(new MailleCalcul() { Dim = 80, IsStruct = false, IsPoutre = true });
            cla.listHeight.Add(new MailleCalcul() { Dim = 150, IsStruct = true });
            cla.listWidth = new ListMailleCalcul();
            cla.listWidth.Add(new MailleCalcul() { Dim = 150, IsStruct = true });
            cla.listWidth.Add(new MailleCalcul() { Dim = 150, IsStruct = false, IsPoutre = true });
            cla.listWidth.Add(new MailleCalcul() { Dim = 150, IsStruct = true });

            // Runs once the grid lists are set, so computed values such as hauteurAC exist before
            // any drawing code reads them.
            cla.calculer();

            nbJoursLoc = 30;
            isPrixPs = false;
            prix = Prix.lirePrixUser();

            decompte = new Decompte();

            // Initialisation de la strucutre dans la volumetrie

            foreach (MailleCalcul mh in cla.listHeight)
            {
                // There is one structure row per height entry and one cell per width entry, in
                // list order. Dim is divided by 100 for largeur and longueur and cast to int for
                // the cm fields, so a Dim of 150 gives 1.5 and 150. Y1 and X1 are left at 0 here.
                StructureRowTec r = new StructureRowTec();
                structure.rows.Add(r);
                r.largeur = (((float)mh.Dim) / 100);
                r.Y1 = 0;
                r.cmLargeurMaille = (int)mh.Dim;

                foreach (MailleCalcul mw in cla.listWidth)
                {
                    MailleVolumeTec m = new MailleVolumeTec();
                    r.mailles.Add(m);
                    m.longueur = ((float)mw.Dim) / 100;
                    m.X1 = 0;
                    m.cmLongeurMaille = (int)mw.Dim;
                }
            }

            // These fixed indices rely on exactly three rows of three cells, which the lists above
            // produce; changing those lists means changing these lines. Corners are empty, the
            // centre of the middle row is a post, and the centres of the outer rows carry floors.
            structure.rows[0].mailles[0].isVide = true;
            structure.rows[0].mailles[1].isPlancher = true;
            structure.rows[0].mailles[2].isVide = true;

            structure.rows[1].mailles[0].isVide = true;
            structure.rows[1].mailles[1].isPoteau = true;
            structure.rows[1].mailles[2].isVide = true;

            structure.rows[2].mailles[0].isVide = true;
            structure.rows[2].mailles[1].isPlancher = true;
            structure.rows[2].mailles[2].isVide = true;

        }
        /// <summary>
        /// Both plan kinds are reported as available for this structure.
        /// </summary>
        public override bool AUnPlanDXF => true;
        public override bool AUnPlanRVT => true;
        /// <summary>
        /// Tube-and-clamp liaisons on an outer face are sized from the CLA spacing getEspD instead
        /// of the base rule. Every other liaison goes to the base implementation.
        /// </summary>
        protected override void addLiaisonExt(MailleVolumeTec maille, NiveauLiaison niv, bool addMoiseHaut)
        {
            if (maille.isLiaisonTubeCollier)
            {
                niv.addTubeCollierExt(cla.getEspD());
            }
            else
            {
                base.addLiaisonExt(maille, niv, addMoiseHaut);
            }
        }

        /// <summary>
        /// Same switch for inner faces, sized with getEspB. initBlocsMaille and initBlocsTcol read
        /// that same value, so the bracing block names and lengths agree.
        /// </summary>
        protected override void addLiaisonInt(MailleVolumeTec maille, NiveauLiaison niv, bool addMoiseHaut)
        {
            if (maille.isLiaisonTubeCollier)
            {
                niv.addTubeCollierInt(cla.getEspB());
            }
            else
            {
                base.addLiaisonInt(maille, niv, addMoiseHaut);
            }
        }

        [XmlIgnore]
        public override Color ForeColor => color;

        public override void InitCartouche(string nomPlan, string date, string nomClient, string nomChantier)
        {
            base.InitCartouche(nomPlan, date, nomClient, nomChantier);
        }


        /// <summary>
        /// Order matters here. The base call builds the document, initBlocsPoutrelle copies in the
        /// beam blocks the later inserts reference, and calculer refreshes cla so the positions
        /// below use current dimensions. The three layers are frozen only after the beams and walls
        /// are placed.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();

            initBlocsPoutrelle();

            cla.calculer();

            addPoutrelle(0, 0);

            addPoutresAC(0, 0);

            addPoutresBD(0, 0);

            ecrireDxf.GelerCalqueGabarit("YPoutrellesSecondaires");
            ecrireDxf.GelerCalqueGabarit("YTextePoutrelleAlu");
            ecrireDxf.GelerCalqueGabarit("YTextePoutresBois");
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Plan extents come from the structure sizes, but the height is the AC beam altitude from
        /// cla, not the fork height.
        /// </summary>
        protected override void initDimensionPlan()
        {
            dxfLongueur = LongueurStructure;
            dxfLargeur = LargeurStructure;

            dxfHauteur = (float)cla.hauteurAC.altPoutres;
        }

        /// <summary>
        /// Lays out three paper-space viewports: two top views side by side and a side view beneath
        /// them, followed by the dimension chains. Example for a 4.5 by 4.5 structure with
        /// HauteurFFourche 4.5 in landscape: AVvue, LAyVue and HyVue are each 7.5, and ratview is
        /// min(20.2/15, 18/15) = 1.2. The left view is then 9 wide and the right view 11.2, with
        /// both 9 high.
        /// </summary>
        private void Vues()
        {
            float LongueurVue = LongueurStructure / 2;
            float LargeurVue = LargeurStructure / 2;			//demi longueur et largeur de la vue
            float HauteurVue = (float)HauteurFFourche / 2;

            float 		p_0_x 		= 0;
            float 		p_0_y 		= 0;
            float 		AVvue 		= 0;
            float 		LAyVue 		= 0;
            float 		HyVue 		= 0;

            // selon le format choisi A4 ou A3 conserve par ratio les dimensions hauteur et longueur des zones des vues
            float VueDessusW;
            float VueDessusH;

            // Portrait swaps the usable width and height of the view area.
            if (ecrireDxf.portrait) {
                VueDessusW=18;
                VueDessusH=20.2f;
            }
            else {
                VueDessusW=20.2f;
                VueDessusH=18;
            }

            // Default view target, 0.1 inside the half extents; the searches below may replace it.
            p_0_x    = LongueurVue - 0.1f;
            p_0_y    = LargeurVue - 0.1f;

            bool trouveVide=false;

            // Recherche d'abord une ouverture d'accès
            foreach (StructureRowTec row in structure.rows)
            {
                foreach (MailleVolumeTec maille in row.mailles)
                {
                    // The first access cell found, scanning rows and then cells, sets the target
                    // from its far corner (X2, Y2), and both loops stop there.
                    if (maille.isAcces)
                    {
                        p_0_x = (LongueurVue) - maille.X2 + 0.1f;
                        p_0_y = (LargeurVue) - row.Y2 + 0.1f;
                        trouveVide=true;
                        break;
                    }
                }
                if (trouveVide) break;
            }

            // sinon s'il n'y a pas d'ouverture, on prend le premier niveau x et y
            if (!trouveVide)
            {
                // Fallback target is the first cell that is neither wall nor empty; with the
                // default grid that is row 0, cell 1, the floor cell.
                bool trouve=false;
                foreach (StructureRowTec row in structure.rows)
                {
                    foreach (MailleVolumeTec maille in row.mailles)
                    {
                        if (!maille.isMur && !maille.isVide)
                        {
                            p_0_x = (LongueurVue) - maille.X1 - 0.1f;
                            p_0_y = (LargeurVue) - row.Y1 - 0.1f;
                            trouve=true;
                            break;
                        }
                    }
                    if (trouve) break;
                }
            }

            AVvue = LongueurStructure + 3; 				// Longueur ensemble des vues avec une marge de 1.5 m
            LAyVue = LargeurStructure + 3;
            HyVue = (float)HauteurFFourche + 3;
            float ratview = Math.Min(VueDessusW / (AVvue + LAyVue), VueDessusH / (HyVue + LAyVue));   // Ratio a chercher selon l'échelle disponible de la feuille et le sommes des longueurs
            float longviewDessus = AVvue * ratview;
            // The right-hand top view takes whatever sheet width the left view leaves, and the
            // side view takes the height left under the top views.
            float largeurViewDessusOriginal = VueDessusW - longviewDessus;
            float largviewFlan = HyVue * ratview;
            float Hyview = VueDessusH - largviewFlan;

            // Point d'origine des vues avec une marge de 0.5 sur la gauche et bas de la feuille
            float PxVue;
            float PVues;

            // Both formats share the same X origin; only the top reference of the sheet changes.
            if (ecrireDxf.portrait)
            {
                PxVue = longviewDessus / 2 + 0.5f;
                PVues = 27.7f - largviewFlan / 2 - 0.5f; // Point d'origine de la vue de dessus et flan
            }
            else {
                PxVue = longviewDessus / 2 + 0.5f;
                PVues = 19 - largviewFlan / 2 - 0.5f; // Point d'origine de la vue de dessus et flan
            }

            // rechercher des layers ViewerGele
            List<string> listViewerGele = new List<string>();
            string alsazo = null;
            {
                // Scans the first table of the document. In DXF, group 2 is an entry's name and
                // group 5 its handle, so the handles of four label and arrow entries are kept for
                // freezing in the top views, while one handle is kept apart for all three views.
                foreach (var element in ecrireDxf.documentDxf.tables.elements[0].elements)
                {
                    if ((string)element.GetDataFor(2).value == "YTexteMR")
                        listViewerGele.Add((string)element.GetDataFor(5).value);
                    if ((string)element.GetDataFor(2).value == "YFlecheplanDiagCrab")
                        listViewerGele.Add((string)element.GetDataFor(5).value);
                    if ((string)element.GetDataFor(2).value == "YTextePoutrelleAlu")
                        listViewerGele.Add((string)element.GetDataFor(5).value);
                    if ((string)element.GetDataFor(2).value == "YTextePoutresBois")
                        listViewerGele.Add((string)element.GetDataFor(5).value);
                    if ((string)element.GetDataFor(2).value == "NoemiAlsazo")
                        alsazo = (string)element.GetDataFor(5).value;
                }
            }

            // VUE DESSUS

            Viewport vuedessus_gauche = new Viewport(LongueurVue, LargeurVue, HauteurVue, 26);
            // VIEWPORT group codes used here: 10/20 is the centre on the sheet, 40/41 the width
            // and height, 45 the view height, and each 331 names a layer frozen in that viewport.
            // AddReplace sets the first 331, and AddData appends the others.
            vuedessus_gauche.AddReplace(10, PxVue);
            vuedessus_gauche.AddReplace(20, PVues);
            vuedessus_gauche.AddReplace(40, longviewDessus);
            vuedessus_gauche.AddReplace(41, largviewFlan);
            vuedessus_gauche.AddReplace(44, p_0_y);
            vuedessus_gauche.AddReplace(45, HyVue);
            vuedessus_gauche.AddReplace(331, ecrireDxf.CalqueGele[0]);

            if (alsazo != null)
                vuedessus_gauche.AddData(331, alsazo);

            foreach (var s in listViewerGele)
                vuedessus_gauche.AddData(331, s);

            ecrireDxf.documentDxf.entities.AddEntity(vuedessus_gauche);

            // // VUE DESSUS

            Viewport vuedessus_droite = new Viewport(LongueurVue, LargeurVue, HauteurVue, 16);
            // The centre is shifted by half of each view width, so this view's left edge meets the
            // first view's right edge.
            vuedessus_droite.AddReplace(10, PxVue + longviewDessus / 2 + largeurViewDessusOriginal / 2);
            vuedessus_droite.AddReplace(20, PVues);
            vuedessus_droite.AddReplace(40, largeurViewDessusOriginal);
            vuedessus_droite.AddReplace(41, largviewFlan);
            vuedessus_droite.AddReplace(44, p_0_x);
            vuedessus_droite.AddReplace(45, HyVue);
            vuedessus_droite.AddReplace(331, ecrireDxf.CalqueGele[0]);

            if (alsazo != null)
                vuedessus_droite.AddData(331, alsazo);

            foreach (var s in listViewerGele)
                vuedessus_droite.AddData(331, s);

            ecrireDxf.documentDxf.entities.AddEntity(vuedessus_droite);


            // VUE FLAN
            Viewport VueFlan = new Viewport(LongueurVue, LargeurVue, HauteurVue, 36);		// type a 36 pour paper space oblique
            VueFlan.AddReplace(10, PxVue);
            // Sits directly below the left top view: the centre drops by half of both view
            // heights.
            VueFlan.AddReplace(20, PVues - largviewFlan / 2 - Hyview / 2);
            VueFlan.AddReplace(40, longviewDessus);
            VueFlan.AddReplace(41, Hyview);
            VueFlan.AddReplace(45, HyVue * Hyview / largviewFlan);	// recalcul la hauteur en rapport avec la longueur du balayage du dessus lors de la rotation de 90°
            VueFlan.AddReplace(36, 1);
            VueFlan.AddReplace(331, ecrireDxf.CalqueGele[0]);
            // Unlike the top views, the side view also freezes CalqueGele[3] but not the collected
            // label layers.
            VueFlan.AddData(331, ecrireDxf.CalqueGele[3]);

            // transparence viewport
            if (alsazo != null)
                VueFlan.AddData(331, alsazo);

            VueFlan.AddReplace(90, 835616);
            ecrireDxf.documentDxf.entities.AddEntity(VueFlan);


            // The plan-direction dimensions are anchored on the side view's centre, and the height
            // chain on the right-hand top view's centre.
            DimensionCoupeDessus(ratview, PxVue, PVues - largviewFlan / 2 - Hyview / 2, ecrireDxf.portrait);
            DimensionCoupeFlan(ratview, PxVue + longviewDessus / 2 + largeurViewDessusOriginal / 2, PVues, ecrireDxf.portrait);

        }

        // Dimension coupe de dessus en paper space
        private void DimensionCoupeDessus(float Coef, float xVue, float yVue, bool portrait)
        {
            int nbdimblk = 0;
            // X1, Y1 is the lower-left corner of the structure, scaled by Coef around the given
            // centre.
            float 		X1 				= xVue - (float)LongueurStructure * Coef / 2;
            float 		Y1 				= yVue - (float)LargeurStructure * Coef / 2;


            float Xinit;
            float Yinit;
            float Xfin;
            float Yfin;

            Yinit = Yfin = Y1;
            Xinit = X1;
            Yfin = Y1 - 0.45f;

            Xfin = X1;
            // plusieurs portées alignées à la longueur
            foreach (MailleVolumeTec m in structure.rows[0].mailles)
            {
                float longueur = m.longueur;
                float longcoef = longueur * Coef;
                Xfin += longcoef;
                AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + nbdimblk.ToString(), longueur, Xinit, Yinit, Xfin, Yfin);
                nbdimblk++;
                Xinit += longcoef;
            }

            // grande dimension recouvrant toutes les portées
            if (structure.rows[0].mailles.Count > 1)
            {
                Xinit = X1;
                Yfin = Y1 - 0.85f;

                AjouterBlockCotationBas(ecrireDxf.documentDxf, "*DD" + nbdimblk.ToString(), LongueurStructure, Xinit, Yinit, Xfin, Yfin);
                nbdimblk++;
            }

            // largeur structure
            Yfin = Yinit = Y1;
            // The vertical chain starts at Xfin, which after the first loop is the right end of
            // the horizontal chain.
            Xinit = Xfin;
            Xfin += 0.45f;

            // plusieurs portées alignées à la largeur
            foreach (StructureRowTec row in structure.rows)
            {
                float largeur = row.largeur;
                float largcoef = largeur * Coef;
                Yfin += largcoef;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + nbdimblk.ToString(), largeur, Xinit, Yinit, Xfin, Yfin);
                nbdimblk++;
                Yinit += largcoef;

            }

            // grande dimension recouvrant toutes les portées
            if (structure.rows.Count > 1)
            {
                Yinit = Y1;
                Xfin = Xinit + 0.85f;

                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DD" + nbdimblk.ToString(), LargeurStructure, Xinit, Yinit, Xfin, Yfin);
                nbdimblk++;
            }


        }

        // Dimension coupe de flan en paper space
        private void DimensionCoupeFlan(float Coef, float xVue, float yVue, bool portrait)
        {
            int nbdimblk = 0;
            float 		X1 				= xVue - (float)LargeurStructure * Coef / 2;
            float 		Y1 				= yVue - (float)HauteurFFourche * Coef / 2;


            float Xinit;
            float Yinit;
            float Xfin;
            float Yfin;

            Yfin = Yinit = Y1;
            Xinit = X1 + (float)LargeurStructure * Coef;
            Xfin = Xinit + 0.45f;

            foreach (INiveau n in structure.rows[0].mailles[0].niveaux)
            {
                float hauteur = n.hauteur;
                float hauteurcoef = hauteur * Coef;
                Yfin += hauteurcoef;
                AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + nbdimblk.ToString(), hauteur, Xinit, Yinit, Xfin, Yfin);
                nbdimblk++;
                Yinit += hauteurcoef;

            }
            Yinit = Y1;
            Xfin = Xinit + 0.85f;

            AjouterBlockCotationGauche(ecrireDxf.documentDxf, "*DF" + nbdimblk.ToString(), (float)HauteurFFourche, Xinit, Yinit, Xfin, Yfin);
            nbdimblk++;
        }

        // ajoute un block de cotation entité pour vue paper space avec des dimensions orientées à l'horizontal
        private void AjouterBlockCotationBas(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block MyBlock = new Block(blockName);

            Line CoteGauche = new Line("1Cotation", X1, Y1 - (0.15f), X1, Y2 - (0.1f));		// Ligne coté a gauche decalé sur la gauche
            Line CoteDroite = new Line("1Cotation", X2, Y1 - (0.15f), X2, Y2 - (0.1f));		// Ligne de coté a droite décalé sur la droite
            Line Reference = new Line("1Cotation", X1, Y2, X2, Y2);						// Ligne de référence pour le texte
            Solid flechegauche = new Solid(X1 + (0.15f), Y2 + (0.04f), X1 + (0.15f), Y2 - (0.04f), X1, Y2);
            Solid flechedroite = new Solid(X2 - (0.15f), Y2 + (0.04f), X2 - (0.15f), Y2 - (0.04f), X2, Y2);
            float XMoittext = X1 + ((X2 - X1) / 2);
            MText Txt = new MText(Math.Round(100 * longueur, 0).ToString(), XMoittext, Y2 + 0.15f, true);

            if (longueur <= 0.50f)
                Txt.AddReplace(40, 0.12f);

            MyBlock.AddElement(CoteGauche);
            MyBlock.AddElement(CoteDroite);
            MyBlock.AddElement(Reference);
            MyBlock.AddElement(flechegauche);
            MyBlock.AddElement(flechedroite);
            MyBlock.AddElement(Txt);
            // The block is registered before the Dimension that names it is added.
            MonPlanDxf.blocks.addBlock(MyBlock);

            Dimension dim = new Dimension(blockName,
                                            X2, Y2,		// definition point
                                            XMoittext, Y2 + 0.1f,			// middletext point
                                            X1, Y1);			// definition point 10
            MonPlanDxf.entities.AddEntity(dim);

        }

        // Ajoute un block de cotation d'entité pour vue paper space avec des dimensions orientées à la verticale
        private void AjouterBlockCotationGauche(Document MonPlanDxf, string blockName, float longueur, float X1, float Y1, float X2, float Y2)
        {
            Block MyBlock = new Block(blockName);

            Line CoteHaut = new Line("1Cotation", X1 + (0.15f), Y2, X2 + (0.1f), Y2);		// Ligne coté au dessus a gauche et decalé a droite
            Line CoteBas = new Line("1Cotation", X1 + (0.15f), Y1, X2 + (0.1f), Y1);		// Ligne de coté en dessous décalé a droite
            Line Reference = new Line("1Cotation", X2, Y1, X2, Y2);						// Ligne de référence pour le texte
            Solid flechebas = new Solid(X2 - (0.04f), Y1 + (0.15f), X2 + (0.04f), Y1 + (0.15f), X2, Y1);
            Solid flechehaut = new Solid(X2 - (0.04f), Y2 - (0.15f), X2 + (0.04f), Y2 - (0.15f), X2, Y2);
            float YMoittext = Y1 + ((Y2 - Y1) / 2);
            MText Txt = new MText(Math.Round(100 * longueur, 0).ToString(), X2 - (0.15f), YMoittext, false);

            if (longueur <= 0.50f)
                Txt.AddReplace(40, 0.12f);

            MyBlock.AddElement(CoteHaut);
            MyBlock.AddElement(CoteBas);
            MyBlock.AddElement(Reference);
            MyBlock.AddElement(flechebas);
            MyBlock.AddElement(flechehaut);
            MyBlock.AddElement(Txt);
            MonPlanDxf.blocks.addBlock(MyBlock);

            Dimension dim = new Dimension(blockName,
                                            X2, Y1,		// definition point
                                            X2 - (0.1f), YMoittext,			// middletext point
                                            X1, Y2,
                                            90);			// definition point 10
            MonPlanDxf.entities.AddEntity(dim);
        }

        // Ajoute les cartouches dans le PaperSpace
        private void Cartouches()
        {
            Insert Cartcadre_schema;
            Insert Cartcadre_client;
            Insert Cartcadre_A4;
            Insert Cartcadre_caracteristique;

            float X_Cartouche = 12.75f;						//Cartouches caractéristiques et information client
            float Y_Cartouche = 6.5f;
            float X_Cartcadre_schema = 19;					//<! valeur de X pour le cartouche du schéma
            float X_MD;
            float Y_MD;

            // placement des cartouches selon le format choisi portrait ou paysage
            if (ecrireDxf.portrait)
            {
                Cartcadre_schema = new Insert("cart_cadre_schema", Y_Cartouche, 0, 0);
                Cartcadre_client = new Insert("cart_cadre_client", X_Cartouche, 0, 0);
                Cartcadre_A4 = new Insert("cart_cadre_A4", 0, 0, 0);
                X_MD=X_Cartcadre_schema-0.4f;
                Y_MD=7.0f;
            }
            else
            {
                X_Cartcadre_schema=27.3f;
                Cartcadre_schema = new Insert("cart_cadre_schema", X_Cartcadre_schema + 0.4f, X_Cartouche - 0.4f, 0);
                Cartcadre_client = new Insert("cart_cadre_client", X_Cartcadre_schema + 0.4f, Y_Cartouche - 0.4f, 0);
                Cartcadre_A4 = new Insert("cart_cadre_A4", X_Cartcadre_schema + 0.4f, 0, 0, 90);
                X_MD=X_Cartcadre_schema-Y_Cartouche;
                Y_MD=0.5f;
            }

            if (ecrireDxf.portrait)
            {
                Cartcadre_caracteristique = new Insert("cart_cadre_caracteristique", X_Cartcadre_schema, 0, 0);
            }
            else
            {
                Cartcadre_caracteristique = new Insert("cart_cadre_caracteristique", X_Cartcadre_schema + 0.4f, 0, 0);
            }

            Cartcadre_schema.InsertData(2, new Data(67, 1));
            Cartcadre_client.InsertData(2, new Data(67, 1));
            Cartcadre_caracteristique.InsertData(2, new Data(67, 1));
            Cartcadre_A4.InsertData(2, new Data(67, 1));					// Flag Papierspace activé sur le cartouche

            ecrireDxf.documentDxf.entities.AddEntity(Cartcadre_schema);
            ecrireDxf.documentDxf.entities.AddEntity(Cartcadre_client);
            ecrireDxf.documentDxf.entities.AddEntity(Cartcadre_caracteristique);
            ecrireDxf.documentDxf.entities.AddEntity(Cartcadre_A4);

            // cartouche diagonale
            if (isMD)
            {
                Insert info_diago=new Insert("cart_info_diago", X_MD, Y_MD, 0);
                info_diago.InsertData(2, new Data(67, 1));					// Flag Papierspace activé sur le cartouche
                ecrireDxf.documentDxf.entities.AddEntity(info_diago);
            }
        }

        /// <summary>
        /// Returns atan(opposite/adjacent) in degrees, between -90 and 90. An opposite of 0 gives
        /// 0; an adjacent of 0 gives ±90 for a nonzero opposite, and NaN when both are 0.
        /// </summary>
        private float calculerAngle(double coteOppose, double coteAdjacent)
        {
            double angleRadians = System.Math.Atan(coteOppose / coteAdjacent);

            float angleDegres = (float)(angleRadians * (180.0 / System.Math.PI));

            return angleDegres;
        }

        /// <summary>
        /// Places up to four beam blocks from cla.listPoutrelle, skipping null entries. Indices 0
        /// and 2 are the AC pair, turned 90 and -90; indices 1 and 3 are the BD pair. With the
        /// default grid and config, the AC beams land at (150, 190) and (300, 190), and the BD
        /// beams at (225, 380) and (225, 0) with angle 0.
        /// </summary>
        private void addPoutrelle(double xInit, double yInit)
        {
            // Je commence par les poutres du haut
            Poutrelle SPoutreACPrincipal=cla.listPoutrelle[0];
            Poutrelle SPoutreACSecondaire=cla.listPoutrelle[2];
            if (SPoutreACPrincipal!=null || SPoutreACSecondaire!=null)
            {
                // position initiale des poutres AC supérieures
                double x0Supp = 0; double y0Supp = 0; double x0Inf = 0; double y0Inf = 0;
                float angle = 90;
                // For these two configs only x0Inf and y0Supp are set, so x0Supp and y0Inf keep
                // their initial 0.
                if (typeConfig==TypeConfig.Poutres2Tours3 || typeConfig==TypeConfig.Poutres3) {
                    x0Inf = xInit;
                    y0Supp = yInit + cla.listHeight[0].Dim + (cla.listHeight[1].Dim / 2);
                } else {
                    x0Inf = xInit + cla.listWidth[0].Dim;
                    y0Supp = yInit + cla.listHeight[0].Dim + (cla.listHeight[1].Dim / 2); ;
                    x0Supp = xInit + cla.listWidth[0].Dim + cla.listWidth[1].Dim;
                    y0Inf = yInit + cla.listHeight[0].Dim + (cla.listHeight[1].Dim / 2);
                }

                if (SPoutreACPrincipal != null)
                {
                    double largeurPoutre = (SPoutreACPrincipal.TypePoutrelle.Largeur) / 100;
                    // Z is the AC HauteurFF from cla; the BD beams below use hauteurBD.HauteurFF
                    // instead.
                    DessinerPoutrelle(SPoutreACPrincipal, "YPoutrelles", "Primaire", x0Inf, y0Supp, cla.hauteurAC.HauteurFF, angle);

                    if (SPoutreACPrincipal.TypePoutrelle.isPoutrelleDouble)
                        DessinerPoutrelle(SPoutreACPrincipal, "YPoutrelles", "Primaire", x0Inf, y0Supp, cla.hauteurAC.HauteurFF, angle);
                }
                if (SPoutreACSecondaire != null)
                {
                    double largeurPoutre = (SPoutreACSecondaire.TypePoutrelle.Largeur) / 100;
                    DessinerPoutrelle(SPoutreACSecondaire, "YPoutrelles", "Primaire", x0Supp, y0Inf, cla.hauteurAC.HauteurFF, -angle);

                    if (SPoutreACSecondaire.TypePoutrelle.isPoutrelleDouble)
                        DessinerPoutrelle(SPoutreACSecondaire, "YPoutrelles", "Primaire", x0Supp, y0Inf, cla.hauteurAC.HauteurFF, -angle);
                }
            }
            Poutrelle SPoutreBDPrincipal=cla.listPoutrelle[1];
            Poutrelle SPoutreBDSecondaire=cla.listPoutrelle[3];
            if (SPoutreBDPrincipal!=null || SPoutreBDSecondaire!=null)
            {
                // position initiale de la poutre S secondaire
                double x0Sec; double y0Sec; double x0Prin; double y0Prin;
                float angleInv = 0;
                // In these configs the BD beams are tilted. The angle comes from the vertical
                // offset decalageY1 of row 1, cell 2 over the middle width, and both ends are
                // shifted by half that offset; a zero offset gives angle 0.
                if (typeConfig==TypeConfig.Poutres2Tours3 || typeConfig==TypeConfig.Poutres3)
                {
                    x0Prin = xInit + cla.listWidth[0].Dim + (cla.listWidth[1].Dim / 2);
                    y0Sec = cla.listHeight[0].Dim + cla.listHeight[1].Dim- structure.rows[1].mailles[2].decalageY1/2/100;
                    angleInv = - calculerAngle(structure.rows[1].mailles[2].decalageY1/100, cla.listWidth[1].Dim);

                    x0Sec = xInit + cla.listWidth[0].Dim + (cla.listWidth[1].Dim / 2);
                    y0Prin = cla.listHeight[0].Dim   + structure.rows[1].mailles[2].decalageY1/ 2/ 100;
                } else
                {
                    x0Prin = xInit + cla.listWidth[0].Dim + (cla.listWidth[1].Dim / 2);
                    y0Sec = yInit + cla.listHeight[0].Dim + cla.listHeight[1].Dim+ cla.listHeight[2].Dim;
                    x0Sec = xInit + cla.listWidth[0].Dim + (cla.listWidth[1].Dim / 2);
                    y0Prin = yInit ;
                }

                if (SPoutreBDPrincipal != null)
                {
                    double largeurPoutre = (SPoutreBDPrincipal.TypePoutrelle.Largeur) / 100;
                    DessinerPoutrelle(SPoutreBDPrincipal, "YPoutrelles", "Primaire", x0Prin, y0Sec, cla.hauteurBD.HauteurFF, angleInv);

                    if (SPoutreBDPrincipal.TypePoutrelle.isPoutrelleDouble)
                        DessinerPoutrelle(SPoutreBDPrincipal, "YPoutrelles", "Primaire", x0Prin, y0Sec, cla.hauteurBD.HauteurFF, angleInv);
                }

                if (SPoutreBDSecondaire != null) 
                {
                    double largeurPoutre = (SPoutreBDSecondaire.TypePoutrelle.Largeur) / 100;
                    DessinerPoutrelle(SPoutreBDSecondaire, "YPoutrelles", "Primaire", x0Sec, y0Prin, cla.hauteurBD.HauteurFF, -angleInv);

                    if (SPoutreBDSecondaire.TypePoutrelle.isPoutrelleDouble)
                        DessinerPoutrelle(SPoutreBDSecondaire, "YPoutrelles", "Primaire", x0Sec, y0Prin, cla.hauteurBD.HauteurFF, -angleInv);
                }
            }
        }

        /// <summary>
        /// Returns early for beams without a chosen dimension. A POUTRELLE_GENERIQUE block becomes
        /// a parametric insert in the RVT document, and its piece is counted once. Any other block
        /// goes to mesPlans on the given layer.
        /// </summary>
        private void DessinerPoutrelle(Poutrelle myPoutrelle, string layer, string millsView, double x, double y, double z, float angle)
        {
            if (myPoutrelle.DPoutrelle == null)
                return;

            string nomFichier=myPoutrelle.DPoutrelle.NomBloc;

            PointInsert dessinerPoutrelle = new PointInsert();
            dessinerPoutrelle.X = (float)x;
            dessinerPoutrelle.Y = (float)y;
            dessinerPoutrelle.Z = (float)z;
            dessinerPoutrelle.angle = angle;

            if (nomFichier == "POUTRELLE_GENERIQUE")
            {
                var parameters = new List<Tuple<string, string>>();

                // Height and width are divided by 100, and replacing commas keeps every value
                // dot-separated even when the current culture writes decimals with a comma.
                parameters.Add(new Tuple<string, string>("length", myPoutrelle.DPoutrelle.Dimension.ToString().Replace(",", ".")));
                parameters.Add(new Tuple<string, string>("height", (myPoutrelle.TypePoutrelle.Hauteur / 100d).ToString().Replace(",", ".")));
                parameters.Add(new Tuple<string, string>("width", (myPoutrelle.TypePoutrelle.Largeur / 100d).ToString().Replace(",", ".")));
                parameters.Add(new Tuple<string, string>("supplier_code", myPoutrelle.DPoutrelle.Reference.ToString().Replace(",", ".")));
                
                    mesPlans.docRvt.addInsert(nomFichier, dessinerPoutrelle.X, dessinerPoutrelle.Y, dessinerPoutrelle.Z, 0.0, 0.0, dessinerPoutrelle.angleRad, dessinerPoutrelle.mirrorX, dessinerPoutrelle.mirrorY, millsView, parameters);

                // Add piece
                addPieceCompteurs(myPoutrelle.DPoutrelle.Reference, myPoutrelle.DPoutrelle.Reference,
                    (decimal)myPoutrelle.DPoutrelle.Poids, 1, 0);

                return;
            }

            mesPlans.AddEntity(nomFichier, dessinerPoutrelle, layer, millsView);
        }

        /// <summary>
        /// Draws each enabled AC beam as a wall through DessinerMur, at the BD beam height and at
        /// the Y where the middle row ends. Each wall extends 0.2 (largeurMur) past its outer end.
        /// Its Y is offset by half the difference between the beam width and the middle row Dim,
        /// which centres one on the other.
        /// </summary>
        private void addPoutresAC(double xInit, double yInit)
        {
            float largeurMur = 0.2f;
            float xAC = (float)xInit;
            float yAC = (float)yInit+(float)(cla.listHeight[0].Dim + cla.listHeight[1].Dim);
            float zAC = (float)cla.hauteurBD.HauteurPoutres;

            float largeurStructDepart = (float)cla.listHeight[1].Dim;
            float largeurBasPoutre = (float)(cla.listWidth[1].Dim - cla.poutres[0].Largeur  / 100) / 2;
            if (cla.poutres[0].enable)
            {
                float largeurPoutre = (float)cla.poutres[0].Largeur / 100;
                float ycompGauche = (largeurPoutre - largeurStructDepart) / 2;
                float xPoutre = (float)(cla.listWidth[0].Dim + largeurBasPoutre);
                DessinerMur(xAC - largeurMur, yAC + ycompGauche, zAC, xPoutre + largeurMur, largeurPoutre, (float)cla.poutres[0].Hauteur / 100);
            }
            if (cla.poutres[2].enable)
            {
                float largeurPoutre = (float)cla.poutres[2].Largeur / 100;
                float ycompDroit = (largeurPoutre - largeurStructDepart) / 2;
                // The right-hand wall is placed back from the total width of all grid columns.
                float xPoutre = (float)(cla.listWidth.Last().Dim + largeurBasPoutre);
                DessinerMur(xAC - xPoutre + (float)cla.listWidth.Sum(iRangee => iRangee.Dim), yAC + ycompDroit, zAC, xPoutre + largeurMur, largeurPoutre, (float)cla.poutres[2].Hauteur / 100);
            }
        }

        /// <summary>
        /// Mirror of addPoutresAC along Y: beams 3 and 1 run vertically, so the width and length
        /// arguments to DessinerMur are swapped, and the height comes from the AC beams.
        /// </summary>
        private void addPoutresBD(double xInit, double yInit)
        {
            float largeurMur = 0.2f;
            float xBD = (float)xInit+(float)(cla.listWidth[0].Dim + cla.listWidth[1].Dim);
            float yBD = (float)yInit;
            float zBD = (float)cla.hauteurAC.HauteurPoutres;

            float largeurStructDepart = (float)cla.listWidth[1].Dim;
            float largeurBasPoutre = (float)(cla.listHeight[1].Dim - cla.poutres[1].Largeur / 100) / 2;
            if (cla.poutres[3].enable)
            {
                float largeurPoutre = (float)cla.poutres[3].Largeur / 100;
                float ycompGauche = (largeurPoutre - largeurStructDepart) / 2 + (float)cla.listWidth[1].Dim;
                float xPoutre = (float)(cla.listHeight.Last().Dim + largeurBasPoutre);
                DessinerMur(xBD - ycompGauche, yBD + xPoutre, zBD, largeurPoutre, xPoutre + largeurMur, (float)cla.poutres[3].Hauteur / 100);
            }
            if (cla.poutres[1].enable)
            {
                float largeurPoutre = (float)cla.poutres[1].Largeur / 100;
                float ycompDroit = (largeurPoutre - largeurStructDepart) / 2 + (float)cla.listWidth[1].Dim;
                float xPoutre = (float)(cla.listHeight[0].Dim + largeurBasPoutre);
                DessinerMur(xBD - ycompDroit, yBD + (float)cla.listHeight.Sum(iRangee => iRangee.Dim) + largeurMur, zBD, largeurPoutre, xPoutre + largeurMur, (float)cla.poutres[1].Hauteur / 100);
            }
        }

        /// <summary>
        /// Copies the block file of every dimension of every beam type, not just those in use, so
        /// any beam chosen can be inserted. It then creates the YPoutrelles layer that the beam
        /// inserts go on.
        /// </summary>
        private void initBlocsPoutrelle()
        {
            foreach (TypePoutrelle typePoutrelle in gPoutrelle.bibPoutrelleAll.listPoutrelle)
            {
                foreach (DimensionPoutrelle dimPoutrelle in typePoutrelle.Dimension)
                {
                    ecrireDxf.CopierFichier(dimPoutrelle.NomBloc);
                }
            }

            ecrireDxf.addLayer("YPoutrelles");
        }

        /// <summary>
        /// Adds the clamp bracing blocks after the base layers and blocks are loaded.
        /// </summary>
        protected override void ChargementCalquesBlocks()
        {
            base.ChargementCalquesBlocks();

            initBlocsTcol();

        }

        /// <summary>
        /// Only the centre cell (row 1, cell 1) is checked. When it uses tube-and-clamp liaisons,
        /// blocks of height 2 and 1 are built with the getEspB length. Any exception, such as a
        /// grid too small for that index, is swallowed and leaves the blocks unbuilt.
        /// </summary>
        private void initBlocsTcol()
        {
            try
            {
                MailleVolumeTec maille = structure.rows[1].mailles[1];
                if (maille.isLiaisonTubeCollier)
                {
                    double longueur = cla.getEspB();
                    creerBlocTcol(maille.BlocContreventementTC_H200_X, (float)longueur, 2);
                    creerBlocTcol(maille.BlocContreventementTC_H100_X,(float)longueur,1);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Builds one bracing block from two horizontal tubes at heights 0 and hauteur, one
        /// diagonal tube, four straight clamps and two variable clamps, and records its parts list.
        /// Tube lengths are rounded up to the catalogue steps of 0.25 between 0.5 and 3.
        /// </summary>
        private void creerBlocTcol(string blocName, float longueur, float hauteur)
        {
            float marge = 0.1f;
            // Liste des dimensions tubes collier t200
            List<float> dimAvailable200 = new List<float> { 0.50f, 0.75f, 1.00f, 1.25f, 1.50f, 1.75f, 2.00f, 2.25f, 2.50f, 2.75f, 3.00f };
            // Liste de référence
            List<string> References200 = new List<string> { "005040-1", "007540-8", "010040-4", "012540-1", "015040-9", "017540-6", "020040-2", "022540-9", "025040-7", "027540-4", "030040-0" };

            Dictionary<float, string> dicoTcol200 = new Dictionary<float, string>();

            // Remplissage du dict des longueurs et références
            for (int i = 0; i < dimAvailable200.Count && i < References200.Count; i++)
            {
                dicoTcol200.Add(dimAvailable200[i], References200[i]);
            }

            // Je calcul la longueur de l'embout droit
            float anglerad = (float)(System.Math.PI - Math.Atan(hauteur / (longueur - (marge*2))));
            float angleembdroit = (float)(anglerad * (180.0 / Math.PI));
            float longEmbDroit = (float)Math.Sqrt(((longueur-(marge*2)) * (longueur-(marge * 2)) + hauteur * hauteur));
            float longEmbDroitMin = longEmbDroit + 0.15f;
            float longtubeEmbDroit = GetPremierSuperieur(dimAvailable200, longEmbDroitMin);
            string nomtube = "t";
            // Lengths under 1 get a leading zero, so 0.75 gives t075 and 1.25 gives t125.
            if (longtubeEmbDroit>=1)
                nomtube = nomtube + (longtubeEmbDroit * 100).ToString("N0");
            else
                nomtube = nomtube + "0" + (longtubeEmbDroit * 100).ToString("N0");
            // Je calcul la longueur du tube bas
            float longtront = longueur + 0.15f;
            float longtubetroncon = GetPremierSuperieur(dimAvailable200, longtront);
            float marge0 = -(longtubetroncon - longueur) / 2;
            string nomtubetroncon = "t";
            if (longtubetroncon >= 1)
                nomtubetroncon = nomtubetroncon + (longtubetroncon * 100).ToString("N0");
            else
                nomtubetroncon = nomtubetroncon + "0" + (longtubetroncon * 100).ToString("N0");
            // calcul du decalage de l'embout droit
            Vector2 depart = new Vector2(marge, 0);
            Vector2 arrivee = new Vector2(longueur-marge, hauteur);
            Vector2 vector = arrivee - depart;
            Vector2 pathDirection = new Vector2(vector.X / vector.Length(), vector.Y / vector.Length());
            float sintheta= (longtubeEmbDroit - longEmbDroit) / 2;
            Vector2 posdebEmbDroit = new Vector2(-sintheta * pathDirection.X, -sintheta * pathDirection.Y) + depart;
            // decalage du bloc fond
            float y0 = -0.0588f;

            float yetri = y0-0.07f;

            // Tube and clamp block files are copied into the document before the block that
            // inserts them is defined.
            ecrireDxf.CopierFichier(nomtubetroncon);
            ecrireDxf.CopierFichier(nomtube);
            ecrireDxf.CopierFichier("tcoldroit4960", true);
            ecrireDxf.CopierFichier("tcolvar4949", true);
            
            Block MyBlock = new Block(blocName);

            MyBlock.AddEntity(new Insert(nomtubetroncon, marge0, y0, 0));
            MyBlock.AddEntity(new Insert(nomtubetroncon, marge0, y0, hauteur));
            MyBlock.AddEntity(new Insert(nomtube, -posdebEmbDroit.X, posdebEmbDroit.Y, yetri, 210, 0, 220, 1, 230, 0, angleembdroit));
            MyBlock.AddEntity(new Insert("tcoldroit4960", 0, 0, 0)); // clamp droit
            MyBlock.AddEntity(new Insert("tcoldroit4960", longueur, 0, 0));
            MyBlock.AddEntity(new Insert("tcoldroit4960", 0, 0, hauteur)); // clamp droit
            MyBlock.AddEntity(new Insert("tcoldroit4960", longueur, 0, hauteur));
            MyBlock.AddEntity(new Insert("tcolvar4949", marge, yetri, 0, 180)); // clamp variable
            MyBlock.AddEntity(new Insert("tcolvar4949", longueur-marge, yetri, hauteur, 180)); // clamp variable
            ecrireDxf.documentDxf.blocks.addBlock(MyBlock);

            // Récupération des données CSV des références
            Liste_Imbrik l = new Liste_Imbrik(blocName, 0);
            l.Add(new Liste_Imbrik(nomtubetroncon, 2, dicoTcol200.ContainsKey(longtubetroncon) ? dicoTcol200[longtubetroncon] : nomtubetroncon)); 
            l.Add(new Liste_Imbrik(nomtube, 1, dicoTcol200.ContainsKey(longtubeEmbDroit) ? dicoTcol200[longtubeEmbDroit] : nomtube));
            l.Add(new Liste_Imbrik("tcoldroit4960", 4, "019510-7"));
            l.Add(new Liste_Imbrik("tcolvar4949", 2, "018550-4"));
            ecrireDxf.blocksImb.Add(l);

        }

        /// <summary>
        /// Returns the smallest value strictly above cible. If there is none, FirstOrDefault yields
        /// 0 and the last list value is returned, which is the largest for an ascending list. So
        /// 2.0 gives 2.25, 3.2 gives 3.0, and an empty list gives 0.
        /// </summary>
        private static float GetPremierSuperieur(List<float> valeurs, float cible)
        {
            var candidat = valeurs.Where(v => v > cible).OrderBy(v => v).FirstOrDefault();
            return candidat > 0 ? candidat : valeurs.LastOrDefault();
        }

        /// <summary>
        /// Names each cell's clamp bracing blocks from the getEspB length times 100 in N0 format. A
        /// spacing of 1.5 gives TCOL-CONTREVENTEMENT#150_200 and #150_100, the names initBlocsTcol
        /// builds.
        /// </summary>
        protected override void initBlocsMaille(MailleVolumeTec maille)
        {
            base.initBlocsMaille(maille);

            string nomLiaison = "TCOL-CONTREVENTEMENT";

            double longueur = cla.getEspB();

            maille.BlocContreventementTC_H200_X = $"{nomLiaison}#{(longueur * 100).ToString("N0")}_200";
            maille.BlocContreventementTC_H100_X = $"{nomLiaison}#{(longueur * 100).ToString("N0")}_100";

        }

        /// <summary>
        /// Creates the copy through the parameterless constructor, which reruns Initialisation and
        /// its file reads, and then overwrites the fields. The structure, cla and prix go through
        /// their own copier methods and the index lists become new lists. The libraries, jacks and
        /// piece catalogues are shared by reference, and the piece counters are rebuilt so they
        /// belong to the new object.
        /// </summary>
        public override om_Structure copier()
        {
            om_TaldaNorCLA o = new om_TaldaNorCLA();
            o.cataloguePiece = cataloguePiece;
            o.collecPiece = collecPiece;
            o.structure = structure.copier();

            o.isLock = isLock;
            o.NomMateriel = NomMateriel;
            o.Commentaire = Commentaire;
            o.FichierPlan3D = FichierPlan3D;
            o.NomStructure = NomStructure;
            o.NbStructures = NbStructures;
            o.loaded = loaded;
            o.ListeVide = ListeVide;
            o.LargeurStructure = LargeurStructure;
            o.LongueurStructure = LongueurStructure;
            o.HauteurPlancher = HauteurPlancher;
            o.HauteurMax = HauteurMax;
            o.HauteurMin = HauteurMin;
            o.typeCalage = typeCalage;
            foreach (om_Structure.CompteurPiece c in mesCompteursPiece)
            {
                om_Structure.CompteurPiece c2 = new om_Structure.CompteurPiece(o, c.piece);
                c2.nombreAuto = c.nombreAuto;
                c2.nombreUser = c.nombreUser;
                o.mesCompteursPiece.Add(c2);
            }
            o.tecType = tecType;
            o.typeConfig = typeConfig;
            o.nbNiv = nbNiv;
            o.HauteurFFourche = HauteurFFourche;
            o.isUserHauteurPl = isUserHauteurPl;
            o.cmDefLongueurTec = cmDefLongueurTec;
            o.cmDefLargeurTec = cmDefLargeurTec;
            o.cmDefLongueurLiaison = cmDefLongueurLiaison;
            o.cmDefLargeurLiaison = cmDefLargeurLiaison;
            o.isPlancherRAuto = isPlancherRAuto;
            o.isPlatelage = isPlatelage;
            o.piedType = piedType;
            o.vPied = vPied;
            o.isNiv50 = isNiv50;
            o.isFourche = isFourche;
            o.vFourche = vFourche;
            o.isFourcheVerticale = isFourcheVerticale;
            o.idTypeConsole = idTypeConsole;
            o.indexConsoleWidth = new List<int>(indexConsoleWidth);
            o.indexConsoleHeight = new List<int>(indexConsoleHeight);
            o.indexExtensionWidth = new List<int>(indexExtensionWidth);
            o.indexExtensionHeight = new List<int>(indexExtensionHeight);
            o.isVueRealiste = isVueRealiste;
            o.nbPieds = nbPieds;
            o.isMD = isMD;
            o.isPrixPs = isPrixPs;
            o.NomMateriel = NomMateriel;
            o.gPoutrelle = gPoutrelle;
            o.bibTour = bibTour;
            o.cla = cla.copier();
            o.prix = prix.copier();
            o.nbJoursLoc = nbJoursLoc;

            return o;
        }
    }
}
