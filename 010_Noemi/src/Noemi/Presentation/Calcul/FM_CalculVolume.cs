/*
 * Runs the volume-mode formwork calculation window. It turns the stored om_TaldaNorCalcul
 * structure into an editable grid of row and column rangees (InfoRangee), cells (InfoMaille) and
 * corner poles (InfoPoteau), lets the user resize, add, remove and retype rows and columns, and
 * draws the layout with primary and secondary beams on panelStruct. Almost every edit ends in
 * afficherCEP, which recomputes heights, then either rebuilds the grid from the CEP's automatic
 * layout or pushes the manual grid into the CEP and calculates it, redraws through updatePanel,
 * writes the grid back into om_TaldaNorCalcul and refreshes quantities and prices. The init field
 * holds afficherCEP back until the constructor has loaded the structure. The four parallel
 * collections must keep matching sizes: there is one cell per row and column, and the pole grid
 * has one more row and one more column.
 */
using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Metier.TaldaNor;
using Noemi.Presentation.Calcul.Graph;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;

#pragma warning disable CA1416
#pragma warning disable CA1416
#pragma warning disable CS8602

namespace Noemi.Presentation.Calcul
{
    /// <summary>
    /// Affiche la fenetre calcul volumique
    /// </summary>
    public partial class FM_CalculVolume : Form
    {
        protected ResourceManager RM;
        /// <summary>
        /// Resource manager over the MesTraductions resources; the localised captions, warnings and
        /// filter strings of this form are read from it by key.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Project header data; only the calculation note reads it, for the client, site, file and
        /// plan references.
        /// </summary>
        private om_Liste omListe;
        /// <summary>
        /// Model being edited: its structure, heights, options, quantity count and prices are read
        /// from it on load and written back by EnregistrementStructure.
        /// </summary>
        public om_TaldaNorCalcul omTaldaNor;
        /// <summary>
        /// Calculation object taken from omTaldaNor.cep; it holds the overall dimensions in metres,
        /// the row and column span lists, and the beam and tower results.
        /// </summary>
        public CEP cep;
        /// <summary>
        /// Floor rotation of each cell [row, column], captured by afficherCEP before the grid may
        /// be rebuilt; its size also tells updatePanel whether the grid changed shape since then.
        /// </summary>
        private bool[,] tabRotation = new bool[0, 0];

        /// <summary>
        /// Column rangees from left to right, including the two edge (rive) columns; index j here
        /// is column j of listInfoMaille.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Row rangees from top to bottom of the drawing, including the two edge rows;
        /// heightRangeeList[0] matches the last row of the stored structure.
        /// </summary>
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Cells indexed [row][column]; each cell is built against its row and column InfoRangee,
        /// so the rangee must exist before the cell is created.
        /// </summary>
        private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        /// <summary>
        /// Corner poles indexed [row][column]; this grid has one more row and one more column than
        /// the cell grid, so every cell has four corners.
        /// </summary>
        private List<List<InfoPoteau>> listInfoPoteau = new List<List<InfoPoteau>>();
        /// <summary>
        /// Everything painted on panelStruct, in drawing order; updatePanel clears and refills it,
        /// and hit testing for clicks walks it in the same order.
        /// </summary>
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        /// <summary>
        /// Plus buttons between columns: widthPbMore[j - 1] sits on the left edge of column j, so
        /// there is one fewer button than there are columns.
        /// </summary>
        private List<Control> widthPbMore = new List<Control>();
        private List<Control> heightPbMore = new List<Control>();

        /// <summary>
        /// Preset size entries of the row/column context menu, one per
        /// InfoStructureTec.cmLiaisonSizes value, each holding its size in cm in Tag.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        /// <summary>
        /// Free-entry size box at the top of the same menu; its value is applied after a one-second
        /// pause by timerUserDim.
        /// </summary>
        private ToolStripTextBox contextMenuUserDim;

        /// <summary>
        /// Towers found by majListTypeTour on each redraw, grouped by pole count; they drive the
        /// entry frames and the isolated-tower cell setup.
        /// </summary>
        private List<Tour4P> listTour4P = new List<Tour4P>();
        private List<Tour6P> listTour6P = new List<Tour6P>();
        private List<Tour9P> listTour9P = new List<Tour9P>();

        /// <summary>
        /// Cell under the last right-click; the floor add/remove and rotation menu items act on it.
        /// </summary>
        private InfoMaille? currentMaille = null;
        /// <summary>
        /// Row or column whose context menu was opened last; every rangee menu item acts on it.
        /// </summary>
        private InfoRangee? currentRangee = null;
        /// <summary>
        /// Tells the rangee menu items whether currentRangee is a column (true) or a row (false).
        /// </summary>
        private bool currentRangeeIsWidth = false;

        /// <summary>
        /// Factory for the plus and minus picture boxes; it must exist before any rangee label is
        /// created.
        /// </summary>
        private InfoStructureTec iStructureTec;
        /// <summary>
        /// Height settings (levels, jacks, fork height, mini tower) copied from omTaldaNor on load
        /// and back to it on save.
        /// </summary>
        private InfoHauteur iHauteur;
        /// <summary>
        /// Floor rotation and tie (moise) checker. It is built on the same cell and rangee list
        /// instances as this form, so it sees every change to them without being rebuilt.
        /// </summary>
        private ConfigPlancher configPlancher;

        /// <summary>
        /// Default sizes in cm; cmDefLongueurTec is used for a new column, and cmDefLargeurTec for
        /// a new row or when a row reverts to TEC.
        /// </summary>
        private int cmDefLongueurLiaison;
        private int cmDefLargeurLiaison;
        private int cmDefLongueurTec;
        private int cmDefLargeurTec;

        /// <summary>
        /// Set when the floor type changes, so that the next majMaille gives every liaison cell the
        /// new platelage floor state; updatePanel clears it again.
        /// </summary>
        private bool changementPlancher = false;
        /// <summary>
        /// True only while the constructor loads and first displays the structure; it stops
        /// majMaille from overriding the stored liaison floors during that pass.
        /// </summary>
        private bool chargementStructure = false;

        /// <summary>
        /// While true, afficherCEP returns at once; the constructor clears it before the first
        /// calculation, and uC_Planchers1_ParamChanged raises it briefly.
        /// </summary>
        private bool init = true;

        // ------------------------------------------------------------------------------------------- //

        public FM_CalculVolume(om_TaldaNorCalcul omTaldaNorCalcul, bool isVolume, om_Liste omListe, bool isNewStructure)
        {
            //On instancie le gestionnaire de ressource
            RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
            // The caption keys used throughout the form (warnings, filters, responsibility notice,
            // beam check titles) are resolved through this manager.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            //On initialise tous les composants de la fenetre

            InitializeComponent();

            //On definit les Bordures et la police de tous les composants de la fenetre
            ToolBox.initSocieteForm(this);

            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            ToolBox.loadPictureBox(pb_Legende, Constante.CheminResource + "\\LegendeTecVol.png");

            // These titles replace the fixed French texts set in InitializeComponent, so they
            // follow the resource language.
            uC_VerifPoutrellesSecondaires.text = maRM.GetString("VerifPS");
            uC_VerifPoutrellesPrimaires.text = maRM.GetString("VerifPP");
            this.omListe = omListe;
            this.omTaldaNor = omTaldaNorCalcul;
            cep = omTaldaNorCalcul.cep;

            // The parameter control needs the floor control and the model to act on; it is wired
            // here, before ChargementStructure calls its initParam.
            uC_CEP_Param1.uC_Planchers1 = this.uC_Planchers1;
            uC_CEP_Param1.omTaldaNor = this.omTaldaNor;
            // ConfigPlancher keeps these three list instances, which is why later code clears and
            // refills them rather than assigning new lists.
            configPlancher = new ConfigPlancher(listInfoMaille, widthRangeeList, heightRangeeList);

            //init context menu width
            for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; i--)
            {
                // Walking the sizes backwards and inserting each one at position 0 leaves the
                // preset entries in the array's own order, above the rangee type items.
                ToolStripMenuItem tsmi = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
                tsmi.Tag = InfoStructureTec.cmLiaisonSizes[i];
                tsmi.Click += new EventHandler(dimensionToolStripMenuItem_Click);
                contextMenuDimension.Insert(0, tsmi);
                contextMenuStripRangee.Items.Insert(0, tsmi);
            }
            // Inserted last at position 0, the free size box ends up first in the menu, above the
            // preset sizes.
            contextMenuUserDim = new ToolStripTextBox() { BackColor = Color.LightSteelBlue };
            contextMenuUserDim.TextChanged += new EventHandler(userDimToolStripMenuItem_TextChanged);
            contextMenuStripRangee.Items.Insert(0, contextMenuUserDim);

            // The price control's export button is handled here because the export needs the
            // model's count and prices.
            uC_Prix1.Export_Click += new EventHandler(buttonExport_Click);

            // Needed before ChargementStructure, which creates the rangee labels together with
            // their plus and minus buttons.
            iStructureTec = new InfoStructureTec();
            // With chargementStructure and init both true, loading fills the grid without running
            // any calculation or floor override.
            chargementStructure = true;
            ChargementStructure();
            // init is cleared before afficherCEP so that this first call actually computes.
            init = false;
            // With isNewStructure true the floor layout is optimised from scratch; otherwise the
            // stored rotations are kept.
            afficherCEP(isNewStructure);

            // These handlers are attached only now, so values pushed into uC_CEP_Param1 while
            // loading do not trigger extra calculations.
            uC_CEP_Param1.ParamChanged += new EventHandler(uC_CEP_Param1_ParamChanged);
            uC_CEP_Param1.ParamLongueurLargeurChanged += new EventHandler(uC_CEP_Param1LongueurLargueur_ParamChanged);
            uC_Prix1.fenetreMateriel = this;
            chargementStructure = false;
        }

        /// <summary>
        /// Exports the current quantities and prices to an xlsx file chosen by the user; nothing
        /// happens if the dialog is cancelled.
        /// </summary>
        private void buttonExport_Click(object sender, EventArgs e)
        {
            SaveFileDialog sfd = new SaveFileDialog();
            sfd.Title = maRM.GetString("Enregistrement");
            sfd.Filter = maRM.GetString("FilterXLSX");
            sfd.FilterIndex = 1;

            if (sfd.ShowDialog(this) == DialogResult.OK)
            {
                // The last argument is the weight per square metre: tonnage in tonnes over the CEP
                // surface, times 1000 for kg; 12 t over 240 m² gives 50.
                Noemi.Metier.Calcul.ExportPrix export = new Noemi.Metier.Calcul.ExportPrix(omTaldaNor.decompte, omTaldaNor.prix, omTaldaNor.nbJoursLoc,
                    omTaldaNor.decompte.tonnageMat / cep.surface * 1000);
                export.exporter(sfd.FileName, false);
            }
        }

        /// <summary>
        /// Clears the CEP parameters through uC_CEP_Param1; it is public so the owning window can
        /// call it.
        /// </summary>
        public void viderParam()
        {
            uC_CEP_Param1.viderParam();
        }

        #region INIT
        /// <summary>
        ///  Chargement de la structure a partir d'om_TaldaNorCalcul et remplissage du panel
        /// </summary>
        protected void ChargementStructure()
        {
            // Heights are copied into a separate InfoHauteur, so edits stay local until
            // EnregistrementStructure writes them back.
            iHauteur = new InfoHauteur();
            iHauteur.nbNiv = omTaldaNor.nbNiv;
            iHauteur.hauteurFF = omTaldaNor.HauteurFFourche;
            iHauteur.hauteurPl = omTaldaNor.HauteurPlancher;
            iHauteur.verinTete = omTaldaNor.vFourche;
            iHauteur.isFourcheVerticale = omTaldaNor.isFourcheVerticale;
            iHauteur.verinPied = omTaldaNor.vPied;
            iHauteur.reglageTete = omTaldaNor.reglageTete;
            iHauteur.reglagePied = omTaldaNor.reglagePied;
            iHauteur.isNiv50 = omTaldaNor.isNiv50;

            checkBoxPlinthes.Checked = omTaldaNor.isPlintheAcier;

            iHauteur.miniTour = omTaldaNor.isMiniTour;

            // initParam receives the height settings built above, so this call has to follow them.
            uC_CEP_Param1.initParam(cep, omTaldaNor.bibPoutrelleSecondaire, omTaldaNor.bibPoutrellePrimaire, omTaldaNor.bibTour, iHauteur);

            uC_Prix_Param1.initParam(omTaldaNor);

            // Checking a radio button raises rb_DessinAutoManu_CheckedChanged; init is still true
            // here, so its afficherCEP call returns immediately.
            if (cep.isAutoDim)
                rb_DessinAuto.Checked = true;
            else
                rb_DessinManu.Checked = true;

            cmDefLongueurLiaison = omTaldaNor.cmDefLongueurLiaison;
            cmDefLargeurLiaison = omTaldaNor.cmDefLargeurLiaison;
            cmDefLongueurTec = omTaldaNor.cmDefLongueurTec;
            cmDefLargeurTec = omTaldaNor.cmDefLargeurTec;

            uC_Planchers1.isPlatelage = omTaldaNor.isPlatelage;

            // The liaison values are set on the control's data first; majParamLiaison and
            // majDecHautLiaison then refresh the control from them.
            uC_Liaison1.iLiaison.DecHaut = omTaldaNor.structure.liaisonDecHaut;
            uC_Liaison1.iLiaison.Height = omTaldaNor.structure.liaisonIdHeight;
            uC_Liaison1.iLiaison.Pitch = omTaldaNor.structure.liaisonPitch;
            uC_Liaison1.iLiaison.IsLiaisonInf = omTaldaNor.structure.isLiaisonInf;
            uC_Liaison1.majParamLiaison();
            uC_Liaison1.majDecHautLiaison(omTaldaNor.isPlatelage);
            uC_Planchers1.isGc = omTaldaNor.structure.isGC;

            // Cells are loaded only after uC_Planchers1 and uC_Liaison1 hold the stored options.
            ChargementMailles();
            majGroupBoxLiaison();
        }

        /// <summary>
        /// Rebuilds rangees, cells and poles from omTaldaNor.structure. Rows are loaded first while
        /// there are no columns, so each row pass inserts only empty cell and pole lists; the
        /// column pass then fills every row. Stored row k becomes display row Count - 1 - k, so a
        /// three-row structure gives display rows 0, 1, 2 from stored rows 2, 1, 0.
        /// </summary>
        protected void ChargementMailles()
        {
            if (omTaldaNor.structure != null)
            {
                for (int i = omTaldaNor.structure.rows.Count - 1; i >= 0; i--)
                {
                    var row = omTaldaNor.structure.rows[i];
                    // addHeightControls appends the rangee, while the empty cell and pole lists
                    // are inserted at 0; with no columns yet they hold no items, so their order
                    // does not matter.
                    addHeightControls(row.cmLargeurMaille);
                    insertHeightControlPoteau(0);
                    insertHeightControlMaille(0);
                }
                // The extra pole row closes the bottom of the grid: N rows need N + 1 pole rows.
                insertHeightControlPoteau(0);

                if (omTaldaNor.structure.rows.Count > 0)
                {
                    // Column sizes are taken from the first stored row; all rows share the same
                    // column layout.
                    foreach (var maille in omTaldaNor.structure.rows[0].mailles)
                    {
                        addWidthControls(maille.cmLongeurMaille);
                        // With the rows in place, each column adds one pole to every pole row and
                        // one cell to every row, both at the new last index.
                        insertWidthControlPoteau(widthRangeeList.Count - 1);
                        insertWidthControlMaille(widthRangeeList.Count - 1);
                    }
                }
                // Closing pole column, so each pole row ends with widthRangeeList.Count + 1 poles;
                // with no rows it adds nothing.
                insertWidthControlPoteau(widthRangeeList.Count - 1);

                // k walks the stored rows backwards while i walks the display rows forwards,
                // matching the reversed load order above.
                int k = listInfoMaille.Count - 1;
                for (int i = 0; i < listInfoMaille.Count; i++)
                {
                    for (int j = 0; j < listInfoMaille[i].Count; j++)
                    {
                        var maille = omTaldaNor.structure.rows[k].mailles[j];
                        var iMaille = listInfoMaille[i][j];

                        // Stored flags are read in priority order (wall, beam or post, void,
                        // liaison, extension, console) and anything else becomes a TEC cell; only
                        // the first matching kind is copied.
                        if (maille.isMur) { iMaille.isMur = true; }
                        else if (maille.isPoutre || maille.isPoteau)
                        {
                            iMaille.isPoutre = maille.isPoutre;
                            iMaille.isPoteau = maille.isPoteau;
                        }
                        else if (maille.isVide) { iMaille.isVide = true; }
                        else if (maille.isLiaison)
                        {
                            iMaille.isLiaison = true;
                            // isPorteeX in the stored data is the cell's floor rotation on screen.
                            if (maille.isPorteeX) { iMaille.isRotationPlancher = true; }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else if (maille.isExtension)
                        {
                            iMaille.isExtension = true;
                            if (maille.isPorteeX) { iMaille.isRotationPlancher = true; }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else if (maille.isConsole)
                        {
                            iMaille.isConsole = true;
                            if (maille.isPorteeX) { iMaille.isRotationPlancher = true; }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                        else
                        {
                            iMaille.isTec = true;
                            if (maille.isPorteeX) { iMaille.isRotationPlancher = true; }
                            iMaille.isPlancher = maille.isPlancher;
                        }
                    }
                    k--;
                }

                // Console and extension marks are stored as rangee indexes and reapplied to the
                // rangees once the cells exist.
                foreach (int i in omTaldaNor.indexConsoleWidth)
                    widthRangeeList[i].isConsole = true;
                foreach (int i in omTaldaNor.indexConsoleHeight)
                    heightRangeeList[i].isConsole = true;

                foreach (int i in omTaldaNor.indexExtensionWidth)
                    widthRangeeList[i].isExtension = true;
                foreach (int i in omTaldaNor.indexExtensionHeight)
                    heightRangeeList[i].isExtension = true;
            }
        }

        #endregion
        #region CHARGEMENT STRUCTURE

        /// <summary>
        ///  Enregistrement de la structure dans om_TaldaNorCalcul
        /// </summary>
        protected void EnregistrementStructure()
        {
            // The old structure is cleared first; EnregistrementMailles then replaces it with a
            // new StructureTec.
            if (omTaldaNor.structure != null) omTaldaNor.structure.clear();
            omTaldaNor.tecType = TecType.volume;
            // A foot jack with idInt 1 is recorded as a fixed base, any other as a jack.
            if (iHauteur.verinPied.idInt == 1) omTaldaNor.piedType = PiedType.baseFix;
            else omTaldaNor.piedType = PiedType.verin;

            omTaldaNor.vPied = iHauteur.verinPied;
            omTaldaNor.isNiv50 = iHauteur.isNiv50;
            omTaldaNor.nbNiv = iHauteur.nbNiv;
            omTaldaNor.HauteurFFourche = iHauteur.hauteurFF;
            omTaldaNor.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);
            omTaldaNor.HauteurMin = iHauteur.hauteurMin;
            omTaldaNor.HauteurMax = iHauteur.hauteurMax;

            omTaldaNor.vFourche = iHauteur.verinTete;
            omTaldaNor.isFourcheVerticale = iHauteur.isFourcheVerticale;
            omTaldaNor.reglageTete = iHauteur.reglageTete;
            omTaldaNor.reglagePied = iHauteur.reglagePied;
            omTaldaNor.isFourche = true;

            omTaldaNor.cmDefLongueurLiaison = cmDefLongueurLiaison;
            omTaldaNor.cmDefLargeurLiaison = cmDefLargeurLiaison;
            omTaldaNor.cmDefLongueurTec = cmDefLongueurTec;
            omTaldaNor.cmDefLargeurTec = cmDefLargeurTec;

            omTaldaNor.isPlatelage = uC_Planchers1.isPlatelage;

            omTaldaNor.isPlintheAcier = checkBoxPlinthes.Checked;

            EnregistrementMailles();

            omTaldaNor.isVueRealiste = false;
        }

        /// <summary>
        /// Writes the grid back as a new StructureTec: one StructureRowTec per display row, walked
        /// from the bottom row up, each holding one MailleVolumeTec per column, plus the console
        /// and extension rangee indexes. X1 and Y1 are running offsets in metres, so columns of
        /// 150, 100 and 150 cm give X1 values of 0, 1.5 and 2.5.
        /// </summary>
        protected void EnregistrementMailles()
        {
            omTaldaNor.indexConsoleWidth.Clear();
            omTaldaNor.indexConsoleHeight.Clear();
            omTaldaNor.indexExtensionWidth.Clear();
            omTaldaNor.indexExtensionHeight.Clear();

            //on sauvegarde les modifications mur (du à isMDI...)
            var isSol = omTaldaNor.structure.isSol;
            var isMurLeft = omTaldaNor.structure.isMurLeft;
            var isMurRight = omTaldaNor.structure.isMurRight;
            var isMurTop = omTaldaNor.structure.isMurTop;
            var isMurBottom = omTaldaNor.structure.isMurBottom;

            // From here on omTaldaNor.structure is the new object; the values saved above are
            // restored onto it just below.
            omTaldaNor.structure = new StructureTec() { isGC = uC_Planchers1.isGc };

            omTaldaNor.structure.liaisonDecHaut = uC_Liaison1.iLiaison.DecHaut;
            omTaldaNor.structure.liaisonIdHeight = uC_Liaison1.iLiaison.Height;
            omTaldaNor.structure.liaisonPitch = uC_Liaison1.iLiaison.Pitch;
            omTaldaNor.structure.isLiaisonInf = uC_Liaison1.iLiaison.IsLiaisonInf;

            omTaldaNor.structure.isSol = isSol; //dallage
            omTaldaNor.structure.isMurLeft = isMurLeft;
            omTaldaNor.structure.isMurRight = isMurRight;
            omTaldaNor.structure.isMurTop = isMurTop;
            omTaldaNor.structure.isMurBottom = isMurBottom;

            float Y1 = 0;
            float X1 = 0;
            int height = 0;

            // Rows go from the bottom display row up, so structure row 0 is the bottom row, the
            // reverse of the order ChargementMailles reads.
            for (int i = heightRangeeList.Count - 1; i >= 0; i--)
            {
                InfoRangee iRangee = heightRangeeList[i];
                X1 = 0;

                if (iRangee.isConsole)
                    omTaldaNor.indexConsoleHeight.Add(i);
                if (iRangee.isExtension)
                    omTaldaNor.indexExtensionHeight.Add(i);

                StructureRowTec row = new StructureRowTec();
                omTaldaNor.structure.rows.Add(row);
                row.largeur = iRangee.cmDimension / 100f;
                row.Y1 = Y1;
                row.cmLargeurMaille = iRangee.cmDimension;

                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoRangee jRangee = widthRangeeList[j];
                    if (jRangee.isConsole)
                        omTaldaNor.indexConsoleWidth.Add(j);
                    if (jRangee.isExtension)
                        omTaldaNor.indexExtensionWidth.Add(j);

                    InfoMaille iMaille = listInfoMaille[i][j];
                    // The pole states and the cell's neighbour table tMaille come from the last
                    // redraw, which is why afficherCEP calls this after updatePanel.
                    InfoPoteau[] iPoteau = getPoteauMaille(i, j);

                    MailleVolumeTec maille = new MailleVolumeTec();
                    row.mailles.Add(maille);
                    maille.longueur = Convert.ToSingle(jRangee.cmDimension / 100f);
                    maille.X1 = X1;
                    maille.cmLongeurMaille = jRangee.cmDimension;
                    maille.isAcces = iMaille.isTec;
                    maille.isPlancher = iMaille.isPlancher;
                    maille.isPorteeX = iMaille.isRotationPlancher;
                    maille.isMur = iMaille.isMur;
                    maille.isPoutre = iMaille.isPoutre;
                    maille.isPoteau = iMaille.isPoteau;
                    maille.isVide = iMaille.isVide;
                    maille.isLiaison = iMaille.isLiaison;
                    maille.isExtension = iMaille.isExtension;
                    maille.isConsole = iMaille.isConsole;
                    // Top maps to the stored Int side, bottom to Ext, left to G and right to D,
                    // for frames, entries, diagonals, liaisons and extensions alike.
                    maille.isCadreInt = iMaille.IsCadreTop;
                    maille.isCadreExt = iMaille.IsCadreBottom;
                    maille.isCadreG = iMaille.IsCadreLeft;
                    maille.isCadreD = iMaille.IsCadreRight;
                    maille.isEntreeBasInt = iMaille.IsEntreeBasTop;
                    maille.isEntreeBasExt = iMaille.IsEntreeBasBottom;
                    maille.isEntreeBasG = iMaille.IsEntreeBasLeft;
                    maille.isEntreeBasD = iMaille.IsEntreeBasRight;
                    maille.isEntreeHautInt = iMaille.IsEntreeHautTop;
                    maille.isEntreeHautExt = iMaille.IsEntreeHautBottom;
                    maille.isEntreeHautG = iMaille.IsEntreeHautLeft;
                    maille.isEntreeHautD = iMaille.IsEntreeHautRight;
                    maille.isMDInt = iMaille.IsMDTop;
                    maille.isMDExt = iMaille.IsMDBottom;
                    maille.isMDG = iMaille.IsMDLeft;
                    maille.isMDD = iMaille.IsMDRight;
                    maille.isLiaisonInt = iMaille.IsLiaisonTop;
                    maille.isLiaisonExt = iMaille.IsLiaisonBottom;
                    maille.isLiaisonG = iMaille.IsLiaisonLeft;
                    maille.isLiaisonD = iMaille.IsLiaisonRight;
                    maille.isExtensionInt = iMaille.IsExtensionTop;
                    maille.isExtensionExt = iMaille.IsExtensionBottom;
                    maille.isExtensionG = iMaille.IsExtensionLeft;
                    maille.isExtensionD = iMaille.IsExtensionRight;
                    maille.isReversCadreMDInt = iMaille.IsDiagoReversTop;
                    maille.isReversCadreMDExt = iMaille.IsDiagoReversBottom;
                    maille.isReversCadreMDG = iMaille.IsDiagoReversLeft;
                    maille.isReversCadreMDD = iMaille.IsDiagoReversRight;
                    maille.isIntMDInt = iMaille.IsDiagoIntTop;
                    maille.isIntMDExt = iMaille.IsDiagoIntBottom;
                    maille.isIntMDG = iMaille.IsDiagoIntLeft;
                    maille.isIntMDD = iMaille.IsDiagoIntRight;

                    // For an extension cell, a single-post corner is flagged only where the cell
                    // has a frame on the matching side or the neighbour on that side is not TEC
                    // structure: corner 0 looks at the top neighbour, 1 at the right, 2 at the
                    // bottom and 3 at the left.
                    if (iMaille.isExtension)
                    {
                        //Haut gauche
                        if (iPoteau[0] != null && iPoteau[0].IsPoteauSimple)
                        {
                            //Cadre ou MD à l'opposé ou Trou
                            if (iMaille.IsCadreTop || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]))
                            {
                                maille.isPoteauSimpleIntG = true;
                            }
                        }
                        //Haut droit
                        if (iPoteau[1] != null && iPoteau[1].IsPoteauSimple)
                        {
                            //Cadre ou MD à l'opposé ou Trou
                            if (iMaille.IsCadreRight || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]))
                            {
                                maille.isPoteauSimpleIntD = true;
                            }
                        }
                        //Bas droit
                        if (iPoteau[2] != null && iPoteau[2].IsPoteauSimple)
                        {
                            //Cadre ou MD à l'opposé ou Trou
                            if (iMaille.IsCadreBottom || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]))
                            {
                                maille.isPoteauSimpleExtD = true;
                            }
                        }
                        //Bas gauche
                        if (iPoteau[3] != null && iPoteau[3].IsPoteauSimple)
                        {
                            //Cadre ou MD à l'opposé ou Trou
                            if (iMaille.IsCadreLeft || InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]))
                            {
                                maille.isPoteauSimpleExtG = true;
                            }
                        }
                    }
                    if (iMaille.isConsole)
                    {
                        // Console type 1 is the TEC-bottom case (isTecFond), which lets a corner
                        // be flagged without a frame on that side.
                        var isTecFond = (omTaldaNor.idTypeConsole == 1);
                        //Haut gauche
                        if (iPoteau[0] != null && iPoteau[0].IsPoteauSimple)
                        {
                            //Fond de tec, Cadre ou MD à l'opposé ou Trou
                            if (isTecFond || iMaille.IsCadreTop)
                            {
                                // Unlike extensions, a console corner also needs the neighbour on
                                // that side to be neither TEC structure nor another console.
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[1]))
                                {
                                    maille.isPoteauSimpleIntG = true;
                                }
                            }
                        }
                        //Haut droit
                        if (iPoteau[1] != null && iPoteau[1].IsPoteauSimple)
                        {
                            //Fond de tec, Cadre ou MD à l'opposé ou Trou
                            if (isTecFond || iMaille.IsCadreRight)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[3]))
                                {
                                    maille.isPoteauSimpleIntD = true;
                                }
                            }
                        }
                        //Bas droit
                        if (iPoteau[2] != null && iPoteau[2].IsPoteauSimple)
                        {
                            //Fond de tec, Cadre ou MD à l'opposé ou Trou
                            if (isTecFond || iMaille.IsCadreBottom)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[5]))
                                {
                                    maille.isPoteauSimpleExtD = true;
                                }
                            }
                        }
                        //Bas gauche
                        if (iPoteau[3] != null && iPoteau[3].IsPoteauSimple)
                        {
                            //Fond de tec, Cadre ou MD à l'opposé ou Trou
                            if (isTecFond || iMaille.IsCadreLeft)
                            {
                                if (InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsNotConsole(iMaille.tMaille[7]))
                                {
                                    maille.isPoteauSimpleExtG = true;
                                }
                            }
                        }
                    }

                    // Advance by this cell's length in metres; Y1 advances by the row's width once
                    // the row is done.
                    X1 += maille.longueur;
                }
                Y1 += row.largeur;
                height++;
            }
        }
        #endregion
        #region EVENEMENTS

        /// <summary>
        /// Rebuilds the drawing list and the cell and pole states from the current grid, then
        /// repaints panelStruct, without recomputing the CEP. With majPlancher true, or when the
        /// grid changed size since the last snapshot, floor rotations are recomputed; otherwise
        /// manual mode keeps them on the cells and auto mode restores them from tabRotation.
        /// </summary>
        private void updatePanel(bool majPlancher)
        {
            // The scale is derived from the panel size, so nothing is computed while the window is
            // minimised.
            if (this.WindowState == FormWindowState.Minimized)
                return;

            if (cep == null) return;

            /*****Configuration de l'affichage(dimensions panel et dimension maille)*******/
            lGraphControl.Clear();

            this.panelStruct.SuspendLayout();

            // Overall CEP dimensions in cm; cep.width and cep.height are in metres.
            double totalWidthPanel = cep.width * 100;
            double totalHeightPanel = cep.height * 100;
            double totalWidthStruct = cep.getWidthStruct;
            double totalHeightStruct = cep.getHeightStruct;
            // 55 px are kept on the top and left for the rangee labels and plus buttons, 15 px on
            // the right and bottom.
            int addxy = 55;
            int addwh = 55;

            int deltaxy = 15;
            int deltawh = 15;

            int widthCoffrage = panelStruct.Width - addxy - deltaxy;
            int heightCoffrage = panelStruct.Height - addwh - deltawh;

            double ratio;
            int xCoffrage, yCoffrage;

            // ratio is cm per pixel, taken from whichever side fills the area first, and the
            // drawing is centred along the other side. For a 10 × 5 m CEP in an 800 × 600 panel
            // the area is 730 × 530 px; 0.73 is not above 1.06, so ratio = 1000 / 730 ≈ 1.37, x =
            // 55 and y = 265 − 182.5 + 55, truncated to 137.
            if (widthCoffrage / totalWidthPanel > heightCoffrage / totalHeightPanel)
            {
                ratio = totalHeightPanel / heightCoffrage;
                xCoffrage = (int)((widthCoffrage / 2) - ((totalWidthPanel) / (ratio * 2))) + addwh;
                yCoffrage = addxy;
            }
            else
            {
                ratio = totalWidthPanel / widthCoffrage;
                xCoffrage = addwh;
                yCoffrage = (int)((heightCoffrage / 2) - ((totalHeightPanel) / (ratio * 2))) + addxy;
            }

            // The shared pens are static; they are disposed and recreated on each redraw so line
            // widths follow the scale: 2 / ratio pixels, about 1.46 px at ratio 1.37.
            Noemi.Presentation.TaldaNor.Graph.PENS.DisposePens();
            float penSize = 1 / (0.5F * (float)ratio);

            Noemi.Presentation.TaldaNor.Graph.PENS.pMaille = new Pen(Brushes.Black, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.pPlancher = new Pen(Brushes.LightSteelBlue, (float)(penSize * 2));
            Noemi.Presentation.TaldaNor.Graph.PENS.pAcces = new Pen(Brushes.PaleVioletRed, (float)(penSize * 2));
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison1 = new Pen(Brushes.Black, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison1.DashStyle = DashStyle.Dot;
            Noemi.Presentation.TaldaNor.Graph.PENS.pLiaison2 = new Pen(Brushes.Black, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.pMD = new Pen(Brushes.Red, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.pConsole = new Pen(Brushes.ForestGreen, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.pMoisePlancher = new Pen(Brushes.LightSteelBlue, (float)(penSize));
            Noemi.Presentation.TaldaNor.Graph.PENS.Erreur = new Pen(Brushes.Red, (float)(penSize * 2));

            // Floor and tie errors are cleared here and set again by the checks below, so the
            // error label reflects only this pass.
            configPlancher.reinitErreurPlancher();
            configPlancher.reinitErreurMoise();

            /*****Affichage des mailles + creation de la liste graphique a partir la structure de donnees******/
            int y = yCoffrage;
            // Cells are placed row by row from the top-left corner; each row's y step is the
            // height of its last cell, since all cells of a row share one height rangee.
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                int x = xCoffrage;
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];

                    iMaille.tMaille = getMailleVoisine(i, j);

                    iMaille.majGraph(x, y, (decimal)ratio);

                    lGraphControl.Add(iMaille);

                    // Each cell carries its top-left pole; the extra last row and last column of
                    // poles are placed in the two branches below.
                    InfoPoteau iPoteau = listInfoPoteau[i][j];
                    iPoteau.majGraph(x, y, (decimal)ratio);
                    lGraphControl.Add(iPoteau);

                    if (i == heightRangeeList.Count - 1)
                    {
                        InfoPoteau iPoteauLast = listInfoPoteau[listInfoPoteau.Count - 1][j];
                        iPoteauLast.majGraph(x, y + iMaille.Rectangle.Height, (decimal)ratio);
                        lGraphControl.Add(iPoteauLast);
                    }

                    // Advance x by the cell's pixel width; after the last column x is the right
                    // edge, where the closing pole goes.
                    x += iMaille.Rectangle.Width;

                    if (j == widthRangeeList.Count - 1)
                    {
                        InfoPoteau iPoteauLast = listInfoPoteau[i][listInfoPoteau[i].Count - 1];
                        iPoteauLast.majGraph(x, y, (decimal)ratio);
                        lGraphControl.Add(iPoteauLast);

                        if (i == heightRangeeList.Count - 1)
                        {
                            InfoPoteau iPoteauEnd = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[i].Count - 1];
                            iPoteauEnd.majGraph(x, y + iMaille.Rectangle.Height, (decimal)ratio);
                            lGraphControl.Add(iPoteauEnd);
                        }

                        y += iMaille.Rectangle.Height;
                    }
                }
            }
            // Order matters: towers are grouped before poles are reset and attached, majMaille
            // then resets and reconfigures every cell, and majMailleTourIsolee finally overrides
            // the cells belonging to towers.
            majListTypeTour();
            majjPoteauMaille();
            majMaille();
            majMailleTourIsolee(majPlancher);

            // Full floor optimisation; each step works on the shared cell lists held by
            // configPlancher.
            if (majPlancher || isNbMaillesDifferent())
            {
                configPlancher.setRotationPlancherCasParticulierLiaison();
                configPlancher.majRotationPlancher();
                configPlancher.majRotationPlancherLiaison();
                configPlancher.optimisationPlancherLiaison();
                configPlancher.verifFinalePlancher();
            }
            else if (cep.isAutoDim)
            {
                // Auto mode rebuilt new cells in afficherCEP, so the rotations snapshotted before
                // the rebuild are put back by position.
                setOldRotation();
            }

            // Entry frames are placed after the floor rotations are settled.
            majCadreEntree();

            configPlancher.reinitValidationRotationPlancher();
            configPlancher.verifSensPlancher();
            // The flag passed here (lower liaison or more than three levels) is the same one
            // majMaille passes to majAutoMaille.
            configPlancher.verifMoise(uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

            /*****Mise a jour des controles width + affichage des poutrelle CEP***********/

            updateControlWidth(3);
            // Column labels sit 3 px from the top of the panel and row labels 2 px from its left
            // edge.
            updateControlHeight(2);

            majLabelChargePlancher();
            majLabelBoutonErreur();

            changementPlancher = false;

            /*****Dessin du coffrage***********/
            Pen pen;
            // The formwork outline turns red when either edge (rive) check of the CEP fails.
            if (cep.isWidthRiveOK && cep.isHeightRiveOK)
            {
                pen = new Pen(Brushes.Black, (float)penSize);
            }
            else
            {
                pen = new Pen(Brushes.Red, (float)penSize);
            }

            GCoffrage gCoffrage = new GCoffrage(xCoffrage, yCoffrage,
                (int)Math.Round((cep.width * 100) / ratio), (int)Math.Round((cep.height * 100) / ratio), pen);
            gCoffrage.IsMurTop = omTaldaNor.structure.isMurTop;
            gCoffrage.IsMurBottom = omTaldaNor.structure.isMurBottom;
            gCoffrage.IsMurLeft = omTaldaNor.structure.isMurLeft;
            gCoffrage.IsMurRight = omTaldaNor.structure.isMurRight;

            lGraphControl.Add(gCoffrage);

            // ratio / 100 turns cm per pixel into metres per pixel, the unit of the CEP span lists
            // and beam lengths.
            addPP(ratio / 100, xCoffrage, yCoffrage, (int)Math.Round(((cep.height * 100) / ratio)));
            addPS(ratio / 100, xCoffrage, yCoffrage, (int)Math.Round(((cep.width * 100) / ratio)));

            this.panelStruct.ResumeLayout();
            this.panelStruct.Refresh();
        }

        /// <summary>
        /// Asks each tower found in this pass to place its lower and upper entry frames; it relies
        /// on the tower lists rebuilt by majListTypeTour in the same pass.
        /// </summary>
        private void majCadreEntree()
        {
            foreach (Tour4P t4P in listTour4P)
            {
                t4P.setCadreEntreeBas();
                t4P.setCadreEntreeHaut();
            }
            foreach (Tour6P t6P in listTour6P)
            {
                t6P.setCadreEntreeBas();
                t6P.setCadreEntreeHaut();
            }
            foreach (Tour9P t9P in listTour9P)
            {
                t9P.setCadreEntreeBas();
                t9P.setCadreEntreeHaut();
            }
        }

        /// <summary>
        /// Shows one text for tie and floor errors together, either one alone, or hides the label
        /// when there is none; the auto-configure button follows the label's visibility and is
        /// placed 5 px under it at the same width.
        /// </summary>
        private void majLabelBoutonErreur()
        {
            if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurMoisePlancher");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurMoise)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurMoise");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = maRM.GetString("ErreurPlancher");
                btConfigAuto.Visible = true;
            }
            else
            {
                labelErreur.Visible = false;
                btConfigAuto.Visible = false;
            }
            btConfigAuto.Location = new Point(labelErreur.Left, labelErreur.Bottom + 5);
            btConfigAuto.Width = labelErreur.Width;
        }

        private bool isNbMaillesDifferent()
        {
            // tabRotation is the snapshot taken at the start of afficherCEP (empty until one is
            // taken), so this compares the grid size before and after the rebuild.
            int height = tabRotation.GetLength(0); //nb_maill_height
            int width = tabRotation.GetLength(1); //nb_maill_width

            return heightRangeeList.Count != height || widthRangeeList.Count != width;
        }

        /// <summary>
        /// The distributed load shown under the floor control is 150 kg/m² as soon as one liaison
        /// cell measures 300 × 300 cm, and 200 kg/m² otherwise.
        /// </summary>
        private void majLabelChargePlancher()
        {
            if (isLiaison3X3())
            {
                uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 150 kg/m²";
            }
            else
            {
                uC_Planchers1.labelCharge.Text = maRM.GetString("chargeRepartie") + " : 200 kg/m²";
            }
        }

        private bool isLiaison3X3()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];

                    if (iMaille.isLiaison)
                    {
                        if (iMaille.rHeight.cmDimension == 300 && iMaille.rWidth.cmDimension == 300)
                        {
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Adds the primary beams, which run vertically on screen. listPP is walked from its last
        /// beam, anchored to the top, down to its first, anchored to the bottom; each beam consumes
        /// nbApp − 1 spans of cep.listHeight taken from the end of that list, since its first and
        /// last entries are edge spans. ratio is in metres per pixel here.
        /// </summary>
        private void addPP(double ratio, int xInit, int yInit, int heightCoffrage)
        {
            ListMailleCalcul widthList = cep.listWidth;
            ListMailleCalcul heightList = cep.listHeight;
            List<Poutrelle> lpp = cep.listPP;
            bool rotation = false;

            // Start at the last non-edge span: for listHeight = [rive, 1.5, 1.0, 1.5, rive] z
            // starts at 3.
            int z = heightList.Count - 2; // Cause la maille rive est dans la liste
            // yStart is the top of the first inner span, one edge span below the outline.
            int yStart = yInit + (int)Math.Round(heightList[0].Dim / ratio);

            for (int i = cep.listPP.Count - 1; i >= 0; i--)
            {
                Poutrelle pp = cep.listPP[i];
                int nbApp = pp.getNbApp();
                int longueur;
                double dimAppui = 0;

                // Length covered by this beam: with nbApp 3 it adds two spans, for example 1.5 +
                // 1.0 = 2.5 m.
                for (int j = 0; j < nbApp - 1; j++)
                {
                    dimAppui += heightList[z].Dim;
                    z--;
                }
                longueur = (int)Math.Round(dimAppui / ratio);

                // Drawn length: the chosen beam length when there is one, otherwise the span plus
                // 0.2 m, lengthened towards the outline for the outermost beams.
                int width = 0;
                if (pp.DPoutrelle != null)
                {
                    width = (int)Math.Round(pp.DPoutrelle.Dimension / ratio);
                }
                else
                {
                    width = longueur + (int)(0.2 / ratio); // ajout de 20cm

                    if (pp == cep.listPP.First() && heightList[0].Dim > 0)
                    {
                        int dRive = (int)(heightList[0].Dim / ratio) - (int)(0.1 / ratio); // remove 10cm of maille rive
                        width += dRive;
                    }

                    if (i == (cep.listPP.Count - 1) && heightList[heightList.Count - 1].Dim > 0)
                    {
                        int dRive = (int)(heightList[heightList.Count - 1].Dim / ratio) - (int)(0.1 / ratio); // remove 10cm of maille rive
                        width += dRive;
                    }
                }

                // Half the overhang, so the beam is centred on its spans: a 3.0 m beam over 2.5 m
                // overhangs 0.25 m at each end.
                int marge = (width - longueur) / 2;

                // On-screen thickness from the beam section width, which is in cm.
                int height = (int)Math.Round(pp.TypePoutrelle.Largeur / 100d / ratio);
                int xStart = xInit + (int)Math.Round(widthList[0].Dim / ratio);

                bool isUnPP = false;
                // Single-beam case: one primary beam, exactly one inner span between two edges,
                // and a chosen length longer than the whole height; it is drawn red and centred,
                // overhanging the outline equally at both ends.
                if (cep.listPP.Count == 1 && cep.listHeight.Count == 3 && cep.listPP[0].DPoutrelle is not null && (cep.listPP[0].DPoutrelle.Dimension > (cep.listHeight[0].Dim + cep.listHeight[1].Dim + cep.listHeight[2].Dim)))
                    isUnPP = true;

                // This loop runs once, with j = 1, so each primary beam is drawn in the first
                // inner column.
                for (int j = 1; j < 2; j++)
                {
                    int length = (int)Math.Round(widthList[j].Dim / ratio);
                    int xGoodStart = xStart;
                    // Every other beam is shifted left by its own thickness, so consecutive beams
                    // sit side by side at their shared support.
                    if (rotation)
                    {
                        xGoodStart -= height;
                    }

                    Brush brush;
                    // Red marks a beam with no chosen length or the single-beam case, BurlyWood
                    // the governing beam PP_Max (the colour of the panel3 legend swatch), grey the
                    // others.
                    if (pp.DPoutrelle is null || isUnPP)
                    {
                        brush = Brushes.Red;
                    }
                    else if (pp == cep.PP_Max)
                    {
                        brush = Brushes.BurlyWood;
                    }
                    else
                    {
                        brush = Brushes.Gray;
                    }

                    GPoutrelle gPoutrelle;
                    if (isUnPP)
                    {
                        // Excess of the beam over the full height; half of it is placed above the
                        // outline, so a 3.6 m beam over 3.0 m starts 0.3 m above.
                        double maxDims = (cep.listPP[0].DPoutrelle.Dimension - (cep.listHeight[0].Dim + cep.listHeight[1].Dim + cep.listHeight[2].Dim)) / ratio;
                        gPoutrelle = new GPoutrelle(xGoodStart, yInit - (int)(maxDims / 2), height, width, brush);
                    }
                    else if (pp == cep.listPP.Last())
                    {
                        // The last beam is anchored to the top of the outline, the first to the
                        // bottom, and the others are centred on their spans.
                        gPoutrelle = new GPoutrelle(xGoodStart, yInit, height, width, brush);
                    }
                    else if (pp == cep.listPP.First())
                    {
                        gPoutrelle = new GPoutrelle(xGoodStart, yInit + heightCoffrage - width, height, width, brush);
                    }
                    else
                        gPoutrelle = new GPoutrelle(xGoodStart, yStart - marge, height, width, brush);

                    lGraphControl.Add(gPoutrelle);

                    xStart += length;
                }
                // Move down by the length just covered so the next beam starts at its own first
                // support.
                yStart += longueur;
                rotation = !rotation; // On inverse à chaque appui plancher la largeur puis la longueur
            }
        }

        /// <summary>
        /// Adds the secondary beams, which run horizontally: listPS is walked from first to last
        /// starting after the left edge span, each beam consuming nbApp − 1 spans of cep.listWidth.
        /// Each beam is drawn three times, one below the other, spaced by the plywood centre
        /// distance.
        /// </summary>
        private void addPS(double ratio, int xInit, int yInit, int widthCoffrage)
        {
            ListMailleCalcul widthList = cep.listWidth;
            List<Poutrelle> lps = cep.listPS;
            // Vertical spacing between the three copies, from cp.Entraxe_m in metres converted to
            // pixels.
            int decalage = (int)Math.Round(cep.cp.Entraxe_m / ratio);

            bool rotation = false;
            int z = 1; // Cause la maille rive est dans la liste
            int xStart = xInit + (int)Math.Round(widthList[0].Dim / ratio);

            foreach (Poutrelle ps in cep.listPS)
            {
                int nbApp = ps.getNbApp();
                int longueur;
                double dimAppui = 0;

                for (int j = 0; j < nbApp - 1; j++)
                {
                    dimAppui += widthList[z].Dim;
                    z++;
                }
                longueur = (int)Math.Round(dimAppui / ratio);

                int width = 0;
                if (ps.DPoutrelle is not null)
                {
                    width = (int)Math.Round(ps.DPoutrelle.Dimension / ratio);
                }
                else
                {
                    width = longueur + (int)(0.2 / ratio); // ajout de 20cm

                    if (ps == cep.listPS.First())
                    {
                        int dRive = (int)(widthList[0].Dim / ratio) - (int)(0.1 / ratio); // remove 10cm of maille rive
                        width += dRive;
                    }

                    if (ps == cep.listPS.Last())
                    {
                        int dRive = (int)(widthList[widthList.Count - 1].Dim / ratio) - (int)(0.1 / ratio); // remove 10cm of maille rive
                        width += dRive;
                    }
                }

                int marge = (width - longueur) / 2;

                int height = (int)Math.Round(ps.TypePoutrelle.Largeur / 100d / ratio);
                // The first copy sits one beam thickness below the top of the outline.
                int yStart = yInit + height;

                bool isUnPS = false;
                // Same single-beam rule as in addPP, checked against the overall width.
                if (cep.listPS.Count == 1 && cep.listWidth.Count == 3 && cep.listPS[0].DPoutrelle is not null)
                {
                    if (cep.listPS[0].DPoutrelle.Dimension > (cep.listWidth[0].Dim + cep.listWidth[1].Dim + cep.listWidth[2].Dim))
                    {
                        isUnPS = true;
                    }
                }

                // The three copies of a secondary beam, each moved down by decalage.
                for (int j = 0; j < 3; j++)
                {
                    int yGoodStart = yStart;
                    if (rotation)
                    {
                        yGoodStart -= height;
                    }

                    Brush brush;
                    // Violet marks the governing secondary beam PS_Max, matching the legend swatch
                    // in panel1.
                    if (ps.DPoutrelle == null || isUnPS)
                    {
                        brush = Brushes.Red;
                    }
                    else if (ps == cep.PS_Max)
                    {
                        brush = Brushes.Violet;
                    }
                    else
                    {
                        brush = Brushes.Gray;
                    }

                    GPoutrelle gPoutrelle;
                    if (isUnPS)
                    {
                        double maxDims = (cep.listPS[0].DPoutrelle.Dimension - (cep.listWidth[0].Dim + cep.listWidth[1].Dim + cep.listWidth[2].Dim)) / ratio;
                        gPoutrelle = new GPoutrelle(xInit - (int)(maxDims / 2), yGoodStart, width, height, brush);
                    }
                    else if (ps == cep.listPS.First())
                    {
                        // The first beam is anchored to the left of the outline, the last to the
                        // right, the others are centred on their spans.
                        gPoutrelle = new GPoutrelle(xInit, yGoodStart, width, height, brush);
                    }
                    else if (ps == cep.listPS.Last())
                    {
                        gPoutrelle = new GPoutrelle(xInit + widthCoffrage - width, yGoodStart, width, height, brush);
                    }
                    else
                        gPoutrelle = new GPoutrelle(xStart - marge, yGoodStart, width, height, brush);

                    lGraphControl.Add(gPoutrelle);

                    yStart += decalage;
                }
                xStart += longueur;
                rotation = !rotation; // On inverse à chaque appui plancher la largeur puis la longueur
            }
        }

        /// <summary>
        /// Centres each column label over its column in the top cell row, and places the plus
        /// button for column j on that column's left edge at height y. Edge columns never show a
        /// minus button, and in auto mode no plus or minus button shows, since sizes then come from
        /// the CEP.
        /// </summary>
        private void updateControlWidth(int y)
        {
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                if (listInfoMaille.Count > 0)
                {
                    Rectangle rectMaille = listInfoMaille[0][j].Rectangle;
                    int x = rectMaille.Left + rectMaille.Width / 2;

                    widthRangeeList[j].labelRangee.Left = x - widthRangeeList[j].labelRangee.Width / 2;

                    // isRive is derived from the position here, so it is only up to date after a
                    // redraw; labelMailleWidth_Click relies on it to ignore edge columns.
                    if (j > 0 && j < widthRangeeList.Count - 1)
                    {
                        widthRangeeList[j].isRive = false;

                        widthRangeeList[j].pbLess.Visible = !cep.isAutoDim;
                    }
                    else
                    {
                        widthRangeeList[j].isRive = true;

                        widthRangeeList[j].pbLess.Visible = false;
                    }
                    if (j > 0)
                    {
                        widthPbMore[j - 1].Location = new Point(rectMaille.Left - widthPbMore[j - 1].Width / 2, y);
                        widthPbMore[j - 1].Visible = !cep.isAutoDim;
                    }
                }
            }
        }

        /// <summary>
        /// Row version of updateControlWidth, using the first cell column for positions and x as
        /// the buttons' left offset.
        /// </summary>
        private void updateControlHeight(int x)
        {
            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                if (listInfoMaille[0].Count > 0)
                {
                    Rectangle rectMaille = listInfoMaille[j][0].Rectangle;
                    int y = rectMaille.Top + rectMaille.Height / 2;

                    heightRangeeList[j].labelRangee.Top = y - heightRangeeList[j].labelRangee.Height / 2;

                    if (j > 0 && j < heightRangeeList.Count - 1)
                    {
                        heightRangeeList[j].isRive = false;

                        heightRangeeList[j].pbLess.Visible = !cep.isAutoDim;
                    }
                    else
                    {
                        heightRangeeList[j].isRive = true;

                        heightRangeeList[j].pbLess.Visible = false;
                    }
                    if (j > 0)
                    {
                        heightPbMore[j - 1].Location = new Point(x, rectMaille.Top - heightPbMore[j - 1].Height / 2);
                        heightPbMore[j - 1].Visible = !cep.isAutoDim;
                    }
                }
            }
        }

        /// <summary>
        /// Appends a row rangee at the end of heightRangeeList.
        /// </summary>
        private void addHeightControls(int value)
        {
            addHeightControls(heightRangeeList.Count, value);
        }

        /// <summary>
        /// Inserts a row label at index and, except for the first row of an empty list, one more
        /// plus button; buttons are appended because updateControlHeight places them by list
        /// position, not by insertion point.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);

            if (index > 0)
                insertHeightPbMore(heightPbMore.Count);
        }

        /// <summary>
        /// Inserts a cell row at pos, linking each new cell to its column and to
        /// heightRangeeList[pos], so the row rangee must be inserted first. With no columns the row
        /// stays empty, which ChargementMailles relies on.
        /// </summary>
        private void insertHeightControlMaille(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new List<InfoMaille>());

                for (int i = 0, nbW = widthRangeeList.Count; i < nbW; i++)
                {
                    InfoMaille iMaille = new InfoMaille(widthRangeeList[i], heightRangeeList[pos], omTaldaNor);
                    listInfoMaille[pos].Add(iMaille);
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Inserts a pole row at pos with one pole per column plus the closing one, or an empty row
        /// when there are no columns yet.
        /// </summary>
        private void insertHeightControlPoteau(int pos)
        {
            try
            {
                listInfoPoteau.Insert(pos, new List<InfoPoteau>());

                int width = 0;
                if (widthRangeeList.Count > 0)
                {
                    width = widthRangeeList.Count + 1; // ajout du dernier poteau de la ligne
                }

                for (int j = 0; j < width; j++)
                {
                    InfoPoteau iPoteau = new InfoPoteau();
                    listInfoPoteau[pos].Add(iPoteau);
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Creates the row rangee, its clickable label on panelStruct and its minus button as a
        /// child of the label; bt_lessPanelHeight_Click reads the rangee back from that button's
        /// Tag.
        /// </summary>
        private void insertHeightLabelMaille(int index, int value)
        {
            InfoRangee iRangee = new InfoRangee(value);

            Control cRangee = iRangee.createLabelRangee();
            cRangee.Click += new EventHandler(this.labelMailleHeight_Click);

            heightRangeeList.Insert(index, iRangee);

            panelStruct.Controls.Add(cRangee);

            //Création de - de la rangée
            Control cLess = iStructureTec.createPictureBoxLess(iRangee);
            cLess.Click += new EventHandler(this.bt_lessPanelHeight_Click);
            cRangee.Controls.Add(cLess);
        }

        /// <summary>
        /// Creates a plus button for rows; its list position decides where updateControlHeight
        /// places it and where a click on it inserts a row.
        /// </summary>
        private void insertHeightPbMore(int index)
        {
            Control cMore = iStructureTec.createPictureBoxMore();
            cMore.Click += new EventHandler(bt_morePanelHeight_Click);
            heightPbMore.Insert(index, cMore);

            panelStruct.Controls.Add(cMore);
        }

        /// <summary>
        /// Refuses to remove a row that isAttLiaisonHeight finds holding a liaison, showing a
        /// message instead.
        /// </summary>
        private void verifiedRmHeightControls(int index)
        {
            if (isAttLiaisonHeight(index))
            {
                showMsgIsLiaison();
            }
            else
            {
                rmHeightControls(index);
            }
        }

        /// <summary>
        /// True when a TEC or extension cell of the row has a liaison on one side (above or below)
        /// and no TEC structure on the other side. It reads tMaille, so it depends on the
        /// neighbours set by the last redraw.
        /// </summary>
        private bool isAttLiaisonHeight(int index)
        {
            var isLiaison = false;
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    var gauche = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[1]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[5]);
                    var droit = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[5]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[1]);
                    if (gauche || droit)
                    { isLiaison = true; break; }
                }
            }
            return isLiaison;
        }

        /// <summary>
        /// True when no TEC cell of the row has a liaison directly above or below it; the top and
        /// bottom rows skip the missing side. Checked before turning a row into liaison, void or
        /// wall.
        /// </summary>
        private bool isAttNotLiaisonHeight(int index)
        {
            var isLiaison = false;
            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                var isTec = listInfoMaille[index][j].isTec;
                var isTop = (index != 0 && (listInfoMaille[index - 1][j].isLiaison));
                var isBottom = (index != heightRangeeList.Count - 1 && (listInfoMaille[index + 1][j].isLiaison));
                if (isTec && (isTop || isBottom))
                { isLiaison = true; break; }
            }
            return !isLiaison;
        }

        /// <summary>
        /// True when at least one cell of the row accepts a liaison both by kind and by size.
        /// </summary>
        private bool isLiaisonPossibleHeight(int index)
        {
            bool possible = false;

            for (int j = 0; j < widthRangeeList.Count; j++)
            {
                if (listInfoMaille[index][j].isLiaisonPossible() &&
                    listInfoMaille[index][j].isLiaisonDimensionPossible())
                { possible = true; break; }
            }
            return possible;
        }

        /// <summary>
        /// Removes row index: its rangee and label, the last plus button (buttons are positional,
        /// so any one can go), its cell row and the pole row with the same index, then recomputes
        /// with floor optimisation.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee r = heightRangeeList[index];
            r.rmControlRangee();
            heightRangeeList.Remove(r);

            Control last = heightPbMore.Last();
            panelStruct.Controls.Remove(last);
            heightPbMore.Remove(last);
            last.Dispose();

            List<InfoMaille> iMailles = listInfoMaille[index];
            iMailles.Clear();
            listInfoMaille.Remove(iMailles);

            List<InfoPoteau> iPoteaux = listInfoPoteau[index];
            iPoteaux.Clear();
            listInfoPoteau.Remove(iPoteaux);

            afficherCEP(true);
        }

        /// <summary>
        /// True when any cell of the row is TEC; the rangee menu then limits sizes to 100–150 cm.
        /// </summary>
        private bool isTecHeight(int index)
        {
            bool find = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isTec)
                { find = true; break; }
            }
            return find;
        }

        /// <summary>
        /// True when any cell of the row is a liaison; a row with neither TEC nor liaison cells
        /// gets the free size box.
        /// </summary>
        private bool isLiaisonHeight(int index)
        {
            bool find = false;
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isLiaison)
                { find = true; break; }
            }
            return find;
        }

        /// <summary>
        /// Appends a column rangee at the end of widthRangeeList.
        /// </summary>
        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }

        /// <summary>
        /// Column version of addHeightControls: label at index, and one appended plus button unless
        /// it is the first column.
        /// </summary>
        private void addWidthControls(int index, int value)
        {
            insertWidthLabelMaille(index, value);

            if (index > 0)
                insertWidthPbMore(widthPbMore.Count);
        }

        /// <summary>
        /// Inserts one cell at column pos in every row, linking it to widthRangeeList[pos]; with no
        /// rows yet nothing is created.
        /// </summary>
        private void insertWidthControlMaille(int pos)
        {
            try
            {
                for (int i = heightRangeeList.Count, j = 0; j < i; j++)
                {
                    InfoMaille iMaille = new InfoMaille(widthRangeeList[pos], heightRangeeList[j], omTaldaNor);
                    listInfoMaille[j].Insert(pos, iMaille);
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Inserts one pole at column pos in each pole row, of which there is one more than rows,
        /// or none at all while there are no rows.
        /// </summary>
        private void insertWidthControlPoteau(int pos)
        {
            try
            {
                int x = heightRangeeList.Count;
                if (x > 0)
                {
                    x = x + 1; // ajout du dernier poteau de la ligne
                }

                for (int i = 0; i < x; i++)
                {
                    InfoPoteau iPoteau = new InfoPoteau();
                    listInfoPoteau[i].Insert(pos, iPoteau);
                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Column version of insertHeightLabelMaille; bt_lessPanelWidth_Click reads the rangee back
        /// from the minus button's Tag.
        /// </summary>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee iRangee = new InfoRangee(value);

            Control cRangee = iRangee.createLabelRangee();
            cRangee.Click += new EventHandler(this.labelMailleWidth_Click);

            widthRangeeList.Insert(index, iRangee);

            panelStruct.Controls.Add(cRangee);

            //Création de - de la rangée
            Control cLess = iStructureTec.createPictureBoxLess(iRangee);
            cLess.Click += new EventHandler(this.bt_lessPanelWidth_Click);
            cRangee.Controls.Add(cLess);
        }

        /// <summary>
        /// Creates a plus button for columns, placed later by updateControlWidth according to its
        /// list position.
        /// </summary>
        private void insertWidthPbMore(int index)
        {
            Control cMore = iStructureTec.createPictureBoxMore();
            cMore.Click += new EventHandler(bt_morePanelWidth_Click);
            widthPbMore.Insert(index, cMore);

            panelStruct.Controls.Add(cMore);
        }

        /// <summary>
        /// Refuses to remove a column that isAttLiaisonWidth finds holding a liaison, showing a
        /// message instead.
        /// </summary>
        private void verifiedRmWidthControls(int index)
        {
            if (isAttLiaisonWidth(index))
            {
                showMsgIsLiaison();
            }
            else
            {
                rmWidthControls(index);
            }
        }

        /// <summary>
        /// Column version of isAttLiaisonHeight, looking at the right and left neighbours
        /// (tMaille[3] and tMaille[7]).
        /// </summary>
        private bool isAttLiaisonWidth(int index)
        {
            var isLiaison = false;
            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                if (iMaille.isTec || iMaille.isExtension)
                {
                    var gauche = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[3]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[7]);
                    var droit = InfoMaille.MailleIsNotStructTec(iMaille.tMaille[7]) && InfoMaille.MailleIsLiaison(iMaille.tMaille[3]);
                    if (gauche || droit)
                    { isLiaison = true; break; }
                }
            }
            return isLiaison;
        }

        /// <summary>
        /// True when no TEC cell of the column has a liaison directly left or right of it; edge
        /// columns skip the missing side.
        /// </summary>
        private bool isAttNotLiaisonWidth(int index)
        {
            var isLiaison = false;
            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                var isTec = listInfoMaille[j][index].isTec;
                var isLeft = index != 0 && (listInfoMaille[j][index - 1].isLiaison);
                var isRight = index != widthRangeeList.Count - 1 && (listInfoMaille[j][index + 1].isLiaison);
                if (isTec && (isLeft || isRight))
                { isLiaison = true; break; }
            }
            return !isLiaison;
        }

        /// <summary>
        /// True when at least one cell of the column accepts a liaison both by kind and by size.
        /// </summary>
        private bool isLiaisonPossibleWidth(int index)
        {
            bool possible = false;

            for (int j = 0; j < heightRangeeList.Count; j++)
            {
                if (listInfoMaille[j][index].isLiaisonPossible() &&
                    listInfoMaille[j][index].isLiaisonDimensionPossible())
                { possible = true; break; }
            }
            return possible;
        }

        /// <summary>
        /// Removes column index with its label, the last plus button and its cells and poles from
        /// each row, then recomputes with floor optimisation.
        /// </summary>
        private void rmWidthControls(int index)
        {
            InfoRangee r = widthRangeeList[index];
            r.rmControlRangee();
            widthRangeeList.Remove(r);

            Control last = widthPbMore.Last();
            panelStruct.Controls.Remove(last);
            widthPbMore.Remove(last);
            last.Dispose();

            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                listInfoMaille[i].RemoveAt(index);
                listInfoPoteau[i].RemoveAt(index);
            }

            afficherCEP(true);
        }

        /// <summary>
        /// True when any cell of the column is TEC; the rangee menu then limits sizes to 100–150
        /// cm.
        /// </summary>
        private bool isTecWidth(int index)
        {
            bool find = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[i][index].isTec)
                { find = true; break; }
            }
            return find;
        }

        /// <summary>
        /// True when any cell of the column is a liaison.
        /// </summary>
        private bool isLiaisonWidth(int index)
        {
            bool find = false;
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                if (listInfoMaille[i][index].isLiaison)
                { find = true; break; }
            }
            return find;
        }

        /// <summary>
        /// Inserts a new column where the clicked plus button sits: button j − 1 is on the left
        /// edge of column j, so the new column takes index j and the old one shifts right. It gets
        /// the default TEC length, or the extension mark and 35 cm when the column on its left is
        /// an extension.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            int index = widthPbMore.IndexOf((Control)sender) + 1;
            int dimension = 0;

            if (index < 0) return;

            dimension = cmDefLongueurTec;

            insertWidthLabelMaille(index, dimension);
            insertWidthControlPoteau(index);
            insertWidthControlMaille(index);

            // A new column next to an extension column continues the extension, at the 35 cm
            // minimum size.
            if (index > 0)
            {
                //rang du milieu
                if (widthRangeeList[index - 1].isExtension)
                {
                    widthRangeeList[index].isExtension = true;
                    widthRangeeList[index].cmDimension = 35;
                }
            }
            else
            {
                if (index < widthRangeeList.Count - 1 && widthRangeeList[index + 1].isExtension)
                {
                    widthRangeeList[index].isExtension = true;
                    widthRangeeList[index].cmDimension = 35;
                }
            }

            // Each new cell takes its kind from its neighbours and from the extension and console
            // marks of its column and row; the last argument is false here and true in the row
            // version.
            for (int i = heightRangeeList.Count, j = 0; j < i; j++)
            {
                InfoMaille iMaille = listInfoMaille[j][index];
                InfoMaille? winf = null;
                InfoMaille? wsup = null;

                if (index > 0)
                    winf = listInfoMaille[j][index - 1];

                if (index < widthRangeeList.Count - 1)
                    wsup = listInfoMaille[j][index + 1];

                iMaille.paramInsertMaille(winf, wsup, widthRangeeList[index].isExtension || heightRangeeList[j].isExtension,
                    widthRangeeList[index].isConsole || heightRangeeList[j].isConsole, uC_Planchers1.isPlatelage, false);
            }

            // One more plus button for the new column, appended because buttons are positional.
            insertWidthPbMore(widthPbMore.Count);

            afficherCEP(true);
        }

        /// <summary>
        /// Removes the column that owns the clicked minus button, never going below three columns
        /// (two edges and one inner column).
        /// </summary>
        private void bt_lessPanelWidth_Click(object? sender, EventArgs? e)
        {
            if (widthRangeeList.Count <= 3) return;
            Control c = (Control)sender;
            int rangee = widthRangeeList.IndexOf((InfoRangee)c.Tag);
            if (rangee >= 0)
            {
                verifiedRmWidthControls(rangee);
            }
        }

        /// <summary>
        /// In manual mode, a left or right click on an inner column label opens the size and type
        /// menu; edge labels and auto mode are ignored.
        /// </summary>
        private void labelMailleWidth_Click(object sender, EventArgs e)
        {
            if (!cep.isAutoDim)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
                if (iRangee.isRive) return;

                if (((MouseEventArgs)e).Button == MouseButtons.Left)
                {
                    showContextMenuDimensionWidth(iRangee);
                }
                else if (((MouseEventArgs)e).Button == MouseButtons.Right)
                {
                    showContextMenuDimensionWidth(iRangee);
                }
            }
        }

        /// <summary>
        /// Row version of bt_morePanelWidth_Click: the new row takes the default TEC width, or 35
        /// cm and the extension mark next to an extension row.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            int index = heightPbMore.IndexOf((Control)sender) + 1;
            int dimension = 0;

            if (index < 0) return;

            dimension = cmDefLargeurTec;

            insertHeightLabelMaille(index, dimension);
            insertHeightControlPoteau(index);
            insertHeightControlMaille(index);

            if (index > 0)
            {
                //rang du milieu
                if (heightRangeeList[index - 1].isExtension)
                {
                    heightRangeeList[index].isExtension = true;
                    heightRangeeList[index].cmDimension = 35;
                }
            }
            else
            {
                if (index < heightRangeeList.Count - 1 && heightRangeeList[index + 1].isExtension)
                {
                    heightRangeeList[index].isExtension = true;
                    heightRangeeList[index].cmDimension = 35;
                }
            }

            for (int i = widthRangeeList.Count, j = 0; j < i; j++)
            {
                InfoMaille iMaille = listInfoMaille[index][j];
                InfoMaille? hinf = null;
                InfoMaille? hsup = null;

                if (index > 0)
                    hinf = listInfoMaille[index - 1][j];

                if (index < heightRangeeList.Count - 1)
                    hsup = listInfoMaille[index + 1][j];

                iMaille.paramInsertMaille(hinf, hsup, heightRangeeList[index].isExtension || widthRangeeList[j].isExtension,
                    heightRangeeList[index].isConsole || widthRangeeList[j].isConsole, uC_Planchers1.isPlatelage, true);
            }
            insertHeightPbMore(heightPbMore.Count);

            afficherCEP(true);
        }

        /// <summary>
        /// Removes the row that owns the clicked minus button, never going below three rows.
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            if (heightRangeeList.Count <= 3) return;
            Control c = (Control)sender;
            int rangee = heightRangeeList.IndexOf((InfoRangee)c.Tag);
            if (rangee >= 0)
            {
                verifiedRmHeightControls(rangee);
            }
        }

        /// <summary>
        /// In manual mode, a click on an inner row label opens the size and type menu; edge labels
        /// and auto mode are ignored.
        /// </summary>
        private void labelMailleHeight_Click(object sender, EventArgs e)
        {
            if (!cep.isAutoDim)
            {
                InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
                if (iRangee.isRive) return;

                if (((MouseEventArgs)e).Button == MouseButtons.Left)
                {
                    showContextMenuDimensionHeight(iRangee);
                }
                else if (((MouseEventArgs)e).Button == MouseButtons.Right)
                {
                    showContextMenuDimensionHeight(iRangee);
                }
            }
        }

        /// <summary>
        /// Paints every graph control in list order, so the formwork outline and beams added last
        /// are drawn over the cells and poles.
        /// </summary>
        private void panelStruct_Paint(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;

            foreach (IGraphControl iMaille in lGraphControl)
            {
                iMaille.draw(g);
            }
        }

        /// <summary>
        /// In manual mode, a right click on a TEC cell, or on a liaison cell that may carry a floor
        /// while platelage is on, opens the cell menu for it. The floor item is offered only for
        /// liaison cells with platelage; the rotation item only when the cell has a floor, and not
        /// for a floored liaison cell with a side of 70 cm or less.
        /// </summary>
        private void panelStruct_MouseClick(object sender, MouseEventArgs e)
        {
            if (!cep.isAutoDim) //Si pas en auto
            {
                var gControl = getMailleClick(e);

                if (gControl is InfoMaille maille)
                {
                    if (e.Button == MouseButtons.Right)
                    {
                        if ((maille.isLiaison && maille.isPlancherPossible() && uC_Planchers1.isPlatelage) || maille.isTec)
                        {
                            // Show does not wait for a choice, so setting currentMaille just after
                            // is still in time for the item clicks.
                            contextMenuStripMaille.Show(Control.MousePosition.X, Control.MousePosition.Y);
                            currentMaille = maille;

                            ajouterPlancherToolStripMenuItem.Visible = (uC_Planchers1.isPlatelage && maille.isLiaison);

                            if (maille.isLiaison)
                            {
                                if ((maille.rWidth.cmDimension <= 70 || maille.rHeight.cmDimension <= 70) && maille.isPlancher)
                                    rotationPlancherToolStripMenuItem.Visible = false;
                                else
                                    rotationPlancherToolStripMenuItem.Visible = maille.isPlancher;
                            }
                            else
                                rotationPlancherToolStripMenuItem.Visible = maille.isPlancher;

                            // The item text comes from one of two resource keys, chosen by whether
                            // the cell already has a floor.
                            var TXT = maRM.GetString("SupprimerStructureVide");
                            if (maille.isPlancher) TXT = maRM.GetString("AjouterStructureVide");
                            ajouterPlancherToolStripMenuItem.Text = TXT;
                        }
                    }
                }
            }
        }

        private void panelStruct_MouseDoubleClick(object sender, MouseEventArgs e) { }
        #endregion
        #region CONTEXT MENU

        //-----------------------------------context menu dimension---------------------------------------	
        private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The preset size in cm is in the item's Tag, set in the constructor; it replaces the
            // size of the rangee whose menu is open, then recomputes.
            var cm = (int)((ToolStripMenuItem)sender).Tag;
            currentRangee.cmDimension = cm;
            afficherCEP(true);
        }

        /// <summary>
        /// Debounce: each keystroke restarts the one-second timerUserDim, so the size is applied
        /// only once typing stops.
        /// </summary>
        private void userDimToolStripMenuItem_TextChanged(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            timerUserDim.Start();
        }

        /// <summary>
        /// Applies the typed size after typing has paused. Non-numeric text is ignored; a value
        /// below 35 is replaced by 35 in the box, which raises TextChanged again and so applies 35
        /// one second later.
        /// </summary>
        private void timerUserDim_Tick(object sender, EventArgs e)
        {
            timerUserDim.Stop();
            int val;
            if (Int32.TryParse(contextMenuUserDim.Text, out val))
            {
                if (val < 35)
                {
                    contextMenuUserDim.Text = "35";
                }
                else
                {
                    currentRangee.cmDimension = val;
                    // Applied through afficherCEP, like the sizes picked from the menu.
                    afficherCEP(true);
                }
            }
        }

        //-----------------------------------context menu rangée-------------------------------------
        private void ajouterTourechafRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Turns the current row or column into TEC through paramModifTecWidth or
            // paramModifTecHeight.
            if (currentRangeeIsWidth)
            {
                paramModifTecWidth(currentRangee);
            }
            else
            {
                paramModifTecHeight(currentRangee);
            }
        }

        private void ajouterLiaisonRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A column becomes a liaison only if some cell can take one, no TEC cell of it already
            // has a liaison beside it, its size is allowed for liaisons and it is at least two
            // columns from each edge: with 7 columns only indexes 2 to 4 qualify.
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (isLiaisonPossibleWidth(index) && isAttNotLiaisonWidth(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension)
                    && index > 1 && index < widthRangeeList.Count - 2)
                {
                    // Extension and console marks are dropped, since the whole column becomes
                    // liaison.
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[i][index];

                        iMaille.addLiaison(uC_Planchers1.isPlatelage);
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (isLiaisonPossibleHeight(index) && isAttNotLiaisonHeight(index) && InfoStructureTec.isLiaisonDimPossible(currentRangee.cmDimension)
                    && index > 1 && index < heightRangeeList.Count - 2)
                {
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[index][i];

                        iMaille.addLiaison(uC_Planchers1.isPlatelage);
                    }
                }
                else
                {
                    showMsgLiaisonImpossible();
                }
            }
            // The recompute runs even when the liaison was refused.
            afficherCEP(true);
        }

        /// <summary>
        /// Turns the current row or column into void cells, refused with a message when one of its
        /// TEC cells has a liaison beside it.
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonWidth(index))
                {
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[i][index];

                        iMaille.isVide = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonHeight(index))
                {
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[index][i];

                        iMaille.isVide = true;
                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            afficherCEP(true);
        }

        /// <summary>
        /// Turns the current row or column into wall cells, under the same liaison condition as
        /// voids.
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonWidth(index))
                {
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < heightRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[i][index];

                        iMaille.isMur = true;

                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                if (isAttNotLiaisonHeight(index))
                {
                    currentRangee.isExtension = false; currentRangee.isConsole = false;
                    for (int i = 0; i < widthRangeeList.Count; i++)
                    {
                        InfoMaille iMaille = listInfoMaille[index][i];

                        iMaille.isMur = true;

                    }
                }
                else
                {
                    showMsgIsLiaison();
                }
            }
            afficherCEP(true);
        }
        #endregion
        #region FM_Volume

        /// <summary>
        /// A resize only starts timerResize; the redraw happens on its next tick, which stops the
        /// timer, so a drag resize is redrawn at most once per interval.
        /// </summary>
        private void FM_Volume_Resize(object? sender, EventArgs e)
        {
            timerResize.Start();
        }

        /// <summary>
        /// Redraws at the new size without recomputing floors (majPlancher false).
        /// </summary>
        private void timerResize_Tick(object sender, EventArgs e)
        {
            timerResize.Stop();
            updatePanel(false);
        }

        /// <summary>
        /// Validates the dialog. Without mini tower the fork height must lie within the range
        /// computed for the level count; with mini tower the jacks are reset by setMiniTour
        /// instead. Heights over 6 m and floor or tie errors only raise warnings; the structure is
        /// then saved, the DXF rebuilt, and DialogResult OK closes the form.
        /// </summary>
        private void bt_Valider_Click(object sender, EventArgs e)
        {
            if (uC_CEP_Param1.isValid)
            {
                if (!iHauteur.miniTour)
                {
                    // hauteurFF is decimal, so the limits are converted to decimal for the
                    // comparison.
                    if (iHauteur.hauteurFF < (decimal)iHauteur.hauteurMin || iHauteur.hauteurFF > (decimal)iHauteur.hauteurMax)
                        {
                        MessageBox.Show(string.Format("La hauteur fond de fourche doit être supérieure à {0}m et inférieur à {1}m pour {2} niveau(x) de cadre.",
                            iHauteur.hauteurMin, iHauteur.hauteurMax, iHauteur.nbNiv),
                            maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        // Returns without a DialogResult, so the form stays open for the height to
                        // be corrected.
                        return;
                    }

                }
                else
                {
                    setMiniTour();
                }

                if (iHauteur.hauteurFF > 6)
                {
                    MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }

                if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
                {
                    MessageBox.Show(maRM.GetString("ErreurMoisePlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (configPlancher.isErreurMoise)
                {
                    MessageBox.Show(maRM.GetString("ErreurMoise"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (configPlancher.isErreurPlancher)
                {
                    MessageBox.Show(maRM.GetString("ErreurPlancher"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                EnregistrementStructure();// Pour le RefChantier des documents exportés
                omTaldaNor.CreerDocumentDxf();
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
            }
        }

        /// <summary>
        /// Cancel needs no code: the button's DialogResult is Cancel and it is the form's
        /// CancelButton.
        /// </summary>
        private void bt_Annuler_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Writes a calculation note (docx) for the current CEP once the user picks a file. Lp/ep
        /// and Ls/es are the structural span and the span next to it, read at the governing primary
        /// and secondary beams; exceptions are reported through NoemiError.
        /// </summary>
        private void buttonNoteCalcul_Click(object sender, EventArgs e)
        {
            if (uC_CEP_Param1.isValid)
            {
                try
                {
                    if (saveFileDialogNoteCalcul.ShowDialog() == DialogResult.OK)
                    {
                        double Lp = 0, ep = 0, ls = 0, es = 0;
                        // Span indexes start at 1 to skip the edge span, and each beam before the
                        // governing one moves the index on by nbApp − 1: with listPP = [A (nbApp
                        // 3), B (nbApp 2)] and PP_Max = B, B reads spans 3 and 4.
                        int indexHeight = 1;
                        foreach (var lpp in cep.listPP)
                        {
                            if (lpp == cep.PP_Max)
                            {
                                // Whichever of the two spans is marked IsStruct becomes Lp, the
                                // other one ep.
                                if (cep.listHeight[indexHeight].IsStruct)
                                {
                                    Lp = cep.listHeight[indexHeight].Dim;
                                    ep = cep.listHeight[indexHeight + 1].Dim;
                                }
                                else
                                {
                                    Lp = cep.listHeight[indexHeight + 1].Dim;
                                    ep = cep.listHeight[indexHeight].Dim;
                                }

                                break;
                            }

                            indexHeight += lpp.getNbApp() - 1;
                        }

                        int indexWidth = 1;
                        foreach (var lps in cep.listPS)
                        {
                            if (lps == cep.PS_Max)
                            {
                                if (cep.listWidth[indexWidth].IsStruct)
                                {
                                    ls = cep.listWidth[indexWidth].Dim;
                                    es = cep.listWidth[indexWidth + 1].Dim;
                                }
                                else
                                {
                                    ls = cep.listWidth[indexWidth + 1].Dim;
                                    es = cep.listWidth[indexWidth].Dim;
                                }

                                break;
                            }

                            indexWidth += lps.getNbApp() - 1;
                        }
                        NoteCalculCEP noteCalculCEP = new NoteCalculCEP(cep);
                        noteCalculCEP.Client = omListe.nom_entreprise;
                        noteCalculCEP.Chantier = omListe.nom_chantier;
                        noteCalculCEP.Dossier = omListe.ref_dossier;
                        noteCalculCEP.Plan = omListe.ref_plan;
                        // The note number is the plan reference prefixed with NC.
                        noteCalculCEP.NumNC = "NC" + omListe.ref_plan;
                        noteCalculCEP.Lp = Lp;
                        noteCalculCEP.ep = ep;
                        noteCalculCEP.Ls = ls;
                        noteCalculCEP.es = es;

                        IGNoteCalcul ignoteCalcul = new GNoteCalculDocx();
                        noteCalculCEP.creationNoteCalcul(ignoteCalcul, saveFileDialogNoteCalcul.FileName);
                    }
                }
                catch (Exception exp)
                {
                    NoemiError err = new NoemiError(exp, "FM_CalculVolume.buttonNoteCalcul_Click()");
                    err.ShowError();
                    err.PushError();
                }
            }
            else
            {
                MessageBox.Show("Paramètre incorrect", "Attention");
            }
        }

        #endregion
        #region UC_CEP_Param

        /// <summary>
        /// Any CEP parameter change recomputes with floor optimisation.
        /// </summary>
        private void uC_CEP_Param1_ParamChanged(object sender, EventArgs e)
        {
            afficherCEP(true);
        }

        /// <summary>
        /// Length or width changes also recompute with floor optimisation.
        /// </summary>
        private void uC_CEP_Param1LongueurLargueur_ParamChanged(object sender, EventArgs e)
        {
            afficherCEP(true);
        }
        #endregion
        #region UC_LIAISON_PARAM

        /// <summary>
        /// Liaison parameter changes recompute but keep the current floor rotations (majPlancher
        /// false).
        /// </summary>
        private void uC_Liaison1_ParamChanged(object sender, EventArgs e)
        {
            afficherCEP(false);
        }

        #endregion
        #region UC_PLNACHER_PARAM

        /// <summary>
        /// Floor type change: the liaison height offset depends on platelage, and any afficherCEP
        /// call reached while it is updated returns at once because init is raised meanwhile, so
        /// only the final call below computes.
        /// </summary>
        private void uC_Planchers1_ParamChanged(object sender, EventArgs e)
        {
            var oldInit = init;
            init = true;
            uC_Liaison1.majDecHautLiaison(uC_Planchers1.isPlatelage);
            cep.isPlatelage = uC_Planchers1.isPlatelage;
            init = oldInit;

            // Makes majMaille set the liaison cell floors to the new platelage state during this
            // pass.
            changementPlancher = true;
            afficherCEP(true);
        }

        #endregion
        #region UC_Prix_PARAM

        /// <summary>
        /// Price settings only affect prices, so the count and prices are refreshed without
        /// recomputing the structure.
        /// </summary>
        private void uC_Prix_Param1_ParamChanged(object sender, EventArgs e)
        {
            decompter();
        }
        #endregion
        #region BORDER PICTURE BOX

        /// <summary>
        /// Toggles the top wall and redraws; wall flags survive EnregistrementMailles, which copies
        /// them onto the new structure.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurTop = !omTaldaNor.structure.isMurTop;
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the bottom wall and redraws without recomputing.
        /// </summary>
        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurBottom = !omTaldaNor.structure.isMurBottom;
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the left wall and redraws without recomputing.
        /// </summary>
        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurLeft = !omTaldaNor.structure.isMurLeft;
            updatePanel(false);
        }

        /// <summary>
        /// Toggles the right wall and redraws without recomputing.
        /// </summary>
        private void pictureBoxMurDroite_Click(object sender, EventArgs e)
        {
            omTaldaNor.structure.isMurRight = !omTaldaNor.structure.isMurRight;
            updatePanel(false);
        }

        #endregion
        #region AUTO MANU
        /// <summary>
        /// Switching mode raises CheckedChanged on both radio buttons; recomputing only for the
        /// auto button's event runs afficherCEP once per switch, in either direction.
        /// </summary>
        private void rb_DessinAutoManu_CheckedChanged(object sender, EventArgs e)
        {
            cep.isAutoDim = rb_DessinAuto.Checked;
            colorMode(rb_DessinAuto);
            colorMode(rb_DessinManu);

            if (sender == rb_DessinAuto)
            {
                afficherCEP(true);
            }
        }

        /// <summary>
        /// Highlights the selected mode in pink and the other one in white.
        /// </summary>
        private void colorMode(RadioButton rb)
        {
            if (rb.Checked)
            {
                rb.BackColor = Color.FromArgb(226, 174, 220);
            }
            else
            {
                rb.BackColor = Color.White;
            }
        }

        #endregion
        #region CEP

        /// <summary>
        /// Prepares and shows the size menu for a row: extension rows offer 35–70 cm, console rows
        /// 70–100, rows with TEC 100–150, other rows 35–300, and the free size box appears only for
        /// a row with no TEC, no liaison and no extension or console mark.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            int index = heightRangeeList.IndexOf(iRangee);

            if (index >= 0)
            {
                int cm, minDim, maxDim;
                bool isUserDim = false;

                minDim = 35;
                maxDim = 300;

                if (iRangee.isExtension)
                {
                    minDim = 35;
                    maxDim = 70;
                }
                else if (iRangee.isConsole)
                {
                    minDim = 70;
                    maxDim = 100;
                }
                else if (isTecHeight(index))
                {
                    minDim = 100;
                    maxDim = 150;
                }
                else if (!isLiaisonHeight(index))
                {
                    isUserDim = true;
                }

                cm = iRangee.cmDimension;
                majContextMenuDimension(cm, minDim, maxDim, isUserDim);
                contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);

                // currentRangee is set after Show, which does not block, so it is in place before
                // any item can be clicked.
                currentRangee = iRangee;
                currentRangeeIsWidth = false;
            }
        }

        /// <summary>
        /// Column version of showContextMenuDimensionHeight, with the same size ranges.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            int index = widthRangeeList.IndexOf(iRangee);

            if (index >= 0)
            {
                int cm, minDim, maxDim;
                bool isUserDim = false;

                minDim = 35;
                maxDim = 300;

                if (iRangee.isExtension)
                {
                    minDim = 35;
                    maxDim = 70;
                }
                else if (iRangee.isConsole)
                {
                    minDim = 70;
                    maxDim = 100;
                }
                else if (isTecWidth(index))
                {
                    minDim = 100;
                    maxDim = 150;
                }
                else if (!isLiaisonWidth(index))
                {
                    isUserDim = true;
                }

                cm = iRangee.cmDimension;
                majContextMenuDimension(cm, minDim, maxDim, isUserDim);
                contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);

                currentRangee = iRangee;
                currentRangeeIsWidth = true;
            }
        }

        /// <summary>
        /// Turns a row into TEC. Extension and console rows first revert to the default TEC width;
        /// if the size is allowed for TEC, only cells in 100 or 150 cm columns change: edge columns
        /// become void, and other cells take their kind from their column marks or from the rows
        /// above and below. Other sizes show a message.
        /// </summary>
        private void paramModifTecHeight(InfoRangee iRangee)
        {
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = cmDefLargeurTec;
                iRangee.isExtension = false; iRangee.isConsole = false;
            }

            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int h = heightRangeeList.IndexOf(iRangee);

                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    InfoMaille iMaille = listInfoMaille[h][w];
                    InfoMaille? hinf = null;
                    InfoMaille? hsup = null;

                    // Columns of any other size are left unchanged.
                    if (widthRangeeList[w].cmDimension == 100 || widthRangeeList[w].cmDimension == 150)
                    {
                        if (w == 0 || w == widthRangeeList.Count - 1)
                        {
                            iMaille.isVide = true;
                        }
                        else if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (widthRangeeList[w].isExtension)
                        {
                            iMaille.isExtension = true;
                        }
                        else if (widthRangeeList[w].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (h > 0 && h < heightRangeeList.Count - 1)
                        {
                            // Inner row: the cells above and below feed paramModifTecMaille.
                            hinf = listInfoMaille[h - 1][w];
                            hsup = listInfoMaille[h + 1][w];

                            iMaille.paramModifTecMaille(hinf, hsup);
                        }
                        else if (h == 0 && h < heightRangeeList.Count - 2)
                        {
                            // On the top row both reference cells come from below it.
                            hinf = listInfoMaille[h + 1][w];
                            hsup = listInfoMaille[h + 2][w];

                            (iMaille).paramModifTecMaille(hinf, hsup);
                        }
                        else if (h > 1 && h == heightRangeeList.Count - 1)
                        {
                            // On the bottom row both reference cells come from above it.
                            hinf = listInfoMaille[h - 1][w];
                            hsup = listInfoMaille[h - 2][w];

                            iMaille.paramModifTecMaille(hinf, hsup);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
                afficherCEP(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Column version of paramModifTecHeight, using the default TEC length and the cells left
        /// and right.
        /// </summary>
        private void paramModifTecWidth(InfoRangee iRangee)
        {
            if (iRangee.isExtension || iRangee.isConsole)
            {
                iRangee.cmDimension = cmDefLongueurTec;
                iRangee.isExtension = false; iRangee.isConsole = false;
            }

            if (InfoStructureTec.isTecPosible(iRangee.cmDimension))
            {
                int w = widthRangeeList.IndexOf(iRangee);
                for (int h = 0; h < heightRangeeList.Count; h++)
                {
                    InfoMaille iMaille = listInfoMaille[h][w];
                    InfoMaille? winf = null;
                    InfoMaille? wsup = null;

                    if (heightRangeeList[h].cmDimension == 100 || heightRangeeList[h].cmDimension == 150)
                    {
                        if (h == 0 || h == heightRangeeList.Count - 1)
                        {
                            iMaille.isVide = true;
                        }
                        else if (iMaille.isTec)
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (heightRangeeList[h].isExtension)
                        {
                            iMaille.isExtension = true;
                        }
                        else if (heightRangeeList[h].isConsole)
                        {
                            iMaille.isConsole = true;
                        }
                        else if (w > 0 && w < widthRangeeList.Count - 1)
                        {
                            winf = listInfoMaille[h][w - 1];
                            wsup = listInfoMaille[h][w + 1];

                            iMaille.paramModifTecMaille(winf, wsup);
                        }
                        else if (w == 0 && w < widthRangeeList.Count - 2)
                        {
                            winf = listInfoMaille[h][w + 1];
                            wsup = listInfoMaille[h][w + 2];

                            (iMaille).paramModifTecMaille(winf, wsup);
                        }
                        else if (w > 1 && w == widthRangeeList.Count - 1)
                        {
                            winf = listInfoMaille[h][w - 1];
                            wsup = listInfoMaille[h][w - 2];

                            iMaille.paramModifTecMaille(winf, wsup);
                        }
                        else if (iMaille.isTecPossible())
                        {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else
                        {
                            iMaille.isVide = true;
                        }
                    }
                }
                afficherCEP(true);
            }
            else
            {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Returns the eight neighbours clockwise from top-left: 0 top-left, 1 top, 2 top-right, 3
        /// right, 4 bottom-right, 5 bottom, 6 bottom-left, 7 left; entries beyond the grid edge
        /// stay null.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            int maxh = heightRangeeList.Count - 1;
            int maxw = widthRangeeList.Count - 1;

            InfoMaille[] tM = new InfoMaille[8];

            if (i > 0 && j > 0)
                tM[0] = listInfoMaille[i - 1][j - 1];

            if (i > 0)
                tM[1] = listInfoMaille[i - 1][j];

            if (i > 0 && j < maxw)
                tM[2] = listInfoMaille[i - 1][j + 1];

            if (j < maxw)
                tM[3] = listInfoMaille[i][j + 1];

            if (i < maxh && j < maxw)
                tM[4] = listInfoMaille[i + 1][j + 1];

            if (i < maxh)
                tM[5] = listInfoMaille[i + 1][j];

            if (i < maxh && j > 0)
                tM[6] = listInfoMaille[i + 1][j - 1];

            if (j > 0)
                tM[7] = listInfoMaille[i][j - 1];

            return tM;
        }

        /// <summary>
        /// Returns the four corner poles clockwise from top-left: 0 top-left, 1 top-right, 2
        /// bottom-right, 3 bottom-left; it needs the pole grid to be one larger than the cell grid
        /// in both directions.
        /// </summary>
        private InfoPoteau[] getPoteauMaille(int i, int j)
        {
            InfoPoteau[] tM = new InfoPoteau[4];

            tM[0] = listInfoPoteau[i][j];
            tM[1] = listInfoPoteau[i][j + 1];
            tM[2] = listInfoPoteau[i + 1][j + 1];
            tM[3] = listInfoPoteau[i + 1][j];

            return tM;
        }

        /// <summary>
        /// Resets every pole, then gives each cell, row by row, its four corner poles.
        /// </summary>
        private void majjPoteauMaille()
        {
            rmPoteau();

            int i = 0, j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoPoteau[] poteau = getPoteauMaille(i, j);
                listInfoMaille[i][j].tPoteau = poteau;

                if (j < widthRangeeList.Count - 1) j++;
                else { j = 0; i++; }
            }
        }

        /// <summary>
        /// Cells of a 4, 6 or 9-pole tower lose every side and entry set by majMaille, then each
        /// tower is set up again: its floor rotation is recomputed (for 6P and 9P through the first
        /// cell) only when majPlancher is true and the rotation was not validated, and
        /// majAutoMaille runs on every tower cell.
        /// </summary>
        private void majMailleTourIsolee(bool majPlancher)
        {
            int i = 0, j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];

                if (iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P)
                {
                    iMaille.rmBottom();
                    iMaille.rmLeft();
                    iMaille.rmRight();
                    iMaille.rmTop();

                    iMaille.IsEntreeBasBottom = false;
                    iMaille.IsEntreeBasTop = false;
                    iMaille.IsEntreeBasRight = false;
                    iMaille.IsEntreeBasLeft = false;
                    iMaille.IsEntreeHautBottom = false;
                    iMaille.IsEntreeHautTop = false;
                    iMaille.IsEntreeHautRight = false;
                    iMaille.IsEntreeHautLeft = false;
                }

                if (j < widthRangeeList.Count - 1) j++;
                else { j = 0; i++; }
            }

            foreach (Tour4P t4 in listTour4P)
            {
                InfoMaille iMaille = t4.iMaille;

                // & evaluates both operands; both are plain bools, so the result is the same as
                // with &&.
                if (!iMaille.isRotationPlancherValidée & majPlancher)
                    iMaille.majRotationPlancherTour4P();

                iMaille.majAutoMaille(omTaldaNor.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }

            foreach (Tour6P t6 in listTour6P)
            {
                if (!t6.listIMaille[0].isRotationPlancherValidée & majPlancher)
                    t6.listIMaille[0].majRotationPlancherTour6P();

                foreach (InfoMaille iMaille in t6.listIMaille)
                    iMaille.majAutoMaille(omTaldaNor.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }

            foreach (Tour9P t9 in listTour9P)
            {
                if (!t9.listIMaille[0].isRotationPlancherValidée & majPlancher)
                    t9.listIMaille[0].majRotationPlancherTour9P();

                foreach (InfoMaille iMaille in t9.listIMaille)
                    iMaille.majAutoMaille(omTaldaNor.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
        }

        /// <summary>
        /// Resets each cell's sides and entries, refreshes its neighbours and reapplies its
        /// automatic setup, row by row. Without platelage, extension and console cells lose their
        /// floor; after a floor type change outside loading, liaison cells take the platelage
        /// state.
        /// </summary>
        private void majMaille()
        {
            int i = 0, j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count)
            {
                InfoMaille iMaille = listInfoMaille[i][j];

                iMaille.rmBottom();
                iMaille.rmLeft();
                iMaille.rmRight();
                iMaille.rmTop();

                iMaille.IsEntreeBasBottom = false;
                iMaille.IsEntreeBasTop = false;
                iMaille.IsEntreeBasRight = false;
                iMaille.IsEntreeBasLeft = false;
                iMaille.IsEntreeHautBottom = false;
                iMaille.IsEntreeHautTop = false;
                iMaille.IsEntreeHautRight = false;
                iMaille.IsEntreeHautLeft = false;

                iMaille.tMaille = getMailleVoisine(i, j);

                if (!uC_Planchers1.isPlatelage)
                {
                    if (iMaille.isExtension || iMaille.isConsole)
                        iMaille.isPlancher = false;
                }
                if (changementPlancher && iMaille.isLiaison && !chargementStructure)
                {
                    iMaille.isPlancher = uC_Planchers1.isPlatelage;
                }
                iMaille.majAutoMaille(omTaldaNor.idTypeConsole, uC_Liaison1.iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);

                if (j < widthRangeeList.Count - 1) j++;
                else { j = 0; i++; }
            }
        }

        /// <summary>
        /// Resets every pole, row by row across the whole pole grid.
        /// </summary>
        private void rmPoteau()
        {
            int i = 0, j = 0;
            // The pole grid is one row and one column larger than the cell grid; with no rows it is a
            // single empty row, so the bounds are those of listInfoPoteau.
            while (i < listInfoPoteau.Count && j < listInfoPoteau[i].Count)
            {
                InfoPoteau iPoteau = listInfoPoteau[i][j];
                iPoteau.rmPoteau();

                if (j < widthRangeeList.Count) j++;
                else { j = 0; i++; }
            }
        }

        /// <summary>
        /// Clears the grid completely before auto mode rebuilds it: removes every control from
        /// panelStruct, disposes the labels and buttons (Controls.Clear does not dispose them), and
        /// empties the lists in place, since configPlancher holds the same instances.
        /// </summary>
        private void removeAllPan()
        {
            this.panelStruct.Controls.Clear();
            foreach (InfoRangee iWR in widthRangeeList)
            {
                iWR.labelRangee.Dispose();
                iWR.pbLess.Dispose();
            }
            foreach (InfoRangee iHR in heightRangeeList)
            {
                iHR.labelRangee.Dispose();
                iHR.pbLess.Dispose();
            }
            foreach (Control ic in widthPbMore)
            {
                ic.Dispose();
            }
            foreach (Control ic in heightPbMore)
            {
                ic.Dispose();
            }

            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();

            foreach (List<InfoMaille> l in listInfoMaille)
            {
                l.Clear();
            }

            listInfoMaille.Clear();

            foreach (List<InfoPoteau> l in listInfoPoteau)
            {
                l.Clear();
            }

            listInfoPoteau.Clear();
        }

        /// <summary>
        /// The lower-liaison option of uC_Liaison1 is given true below four levels and false from
        /// four levels up.
        /// </summary>
        private void majGroupBoxLiaison()
        {
            if (iHauteur.nbNiv < 4)
            {
                uC_Liaison1.majCbLiaisonInf(true);
            }
            else
            {
                uC_Liaison1.majCbLiaisonInf(false);
            }
        }

        /// <summary>
        /// Sums the area in m² of cells that are neither void nor wall; a 150 × 100 cm cell adds
        /// 1.5.
        /// </summary>
        private float getSurface()
        {
            float surf = 0;
            foreach (List<InfoMaille> lInfoMaille in listInfoMaille)
            {
                foreach (InfoMaille iMaille in lInfoMaille)
                {
                    if (!iMaille.isVide && !iMaille.isMur)
                        surf += iMaille.rWidth.cmDimension / 100f * (iMaille.rHeight.cmDimension / 100f);
                }
            }
            return surf;
        }

        /// <summary>
        /// Returns the first graph control in drawing order that reports the point as inside it, or
        /// null; each cell comes before its poles in the list.
        /// </summary>
        private IGraphControl getMailleClick(MouseEventArgs e)
        {
            IGraphControl retIMaille = null;
            foreach (var iMaille in lGraphControl)
            {
                if (iMaille.isClick(e.X, e.Y))
                {
                    retIMaille = iMaille;
                    break;
                }
            }
            return retIMaille;
        }

        /// <summary>
        /// Warns that a liaison cannot be added, through the SF_AjoutImpossible format.
        /// </summary>
        private void showMsgLiaisonImpossible()
        {
            MessageBox.Show(string.Format(this.maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison")),
                maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Main recompute after an edit. It updates heights and snapshots floor rotations, then in
        /// auto mode lets the CEP build its span lists and rebuilds the grid from them, or in
        /// manual mode sizes the edge spans and pushes the grid into the CEP before calculating.
        /// The check controls, drawing, saved structure, DXF and quantities follow in that order.
        /// </summary>
        public void afficherCEP(bool majPlancher)
        {
            if (init) return;

            // An empty grid cannot be computed; validation stays disabled until there are rows and
            // columns.
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
            {
                bt_Valider.Enabled = false;
                return;
            }

            // A locked model can be viewed but not validated.
            bt_Valider.Enabled = !omTaldaNor.isLock;

            majHauteur();

            //retient les rotations des planchers
            tabRotation = createTabRotation();

            if (cep.isAutoDim)
            {
                // Liaison spans are laid out when there is a platelage, more than three levels or
                // a lower liaison; the same flag decides in majRangeeListAuto whether
                // non-structural cells become liaison or void.
                var isliaison = uC_Planchers1.isPlatelage || iHauteur.nbNiv > 3 || uC_Liaison1.iLiaison.IsLiaisonInf;
                cep.construireStructureAuto(isliaison);

                majRangeeListAuto(cep.listWidth, cep.listHeight, isliaison);
            }
            else
            {
                //ajustement du panel auto width et height selon rive auto
                riveAuto();
                // The CEP span lists are refilled from the grid before calculer, which works on
                // them.
                majCEPListAuto();
                cep.calculer();
            }
            uC_VerifCP1.initCp(cep.cp);
            uC_CEP_Param1.majPoidsCoffrage();
            uC_CEP_Param1.majEntraxe();
            uC_VerifGlobal1.initVerifGlobal(cep, true);
            uC_VerifPoutrellesSecondaires.initPoutrelle(cep.PS_Max);
            uC_VerifPoutrellesPrimaires.initPoutrelle(cep.PP_Max);
            uC_VerifTour1.initTour(cep.tourMax);

            this.Cursor = Cursors.WaitCursor;
            updatePanel(majPlancher);
            this.Cursor = Cursors.Default;
            EnregistrementStructure();// Pour le RefChantier des documents exportés
            omTaldaNor.CreerDocumentDxf();// Pour le RefChantier des documents exportés
            decompter();
        }

        /// <summary>
        /// Counts beams and tower material for the current CEP, shows linear metres and section
        /// totals, recomputes rental, assembly and dismantling prices from the count, and shows
        /// tonnage and kg per m²: 12 t over 240 m² shows 50 kg/m².
        /// </summary>
        private void decompter()
        {
            Decompte d = omTaldaNor.decompte;
            d.decompterPoutrelle(cep);
            d.decompterTour(omTaldaNor);

            labelVal_mPP.Text = d.mlPP.ToString();
            labelVal_mPS.Text = d.mlPS.ToString();
            labelVal_mm2PP.Text = d.mm2PP.ToString("N");
            labelVal_mm2PS.Text = d.mm2PS.ToString("N");

            omTaldaNor.prix.calculLoc(d.tonnageMat, d.mlP1, d.mlM20, cep.nbJoursLoc);
            omTaldaNor.prix.calculMont(d.tonnageMat, d.nbPS, d.nbPP);
            omTaldaNor.prix.calculDem(d.tonnageMat, d.nbPS, d.nbPP);

            uC_Prix1.initPrix(omTaldaNor.prix, true);

            labelValTonnageTour.Text = d.tonnageMat.ToString("N") + " t";
            labelValPoidsVol.Text = ((d.tonnageMat / cep.surface) * 1000).ToString("N0") + " kg/m²";
        }

        /// <summary>
        /// Rebuilds the grid from the CEP's automatic span lists. Columns come first, which creates
        /// no cells or poles while there are no rows; each row then brings its cells and its pole
        /// row, and an extra pole row at the top closes the grid. height is walked from its end, so
        /// display row i is height[Count − 1 − i].
        /// </summary>
        private void majRangeeListAuto(ListMailleCalcul width, ListMailleCalcul height, bool isDimLiais)
        {
            removeAllPan();
            try
            {
                for (int i = 0; i < width.Count; i++)
                {
                    // Dim is in metres; rounding to whole cm turns 1.35 into 135.
                    int w = (int)Math.Round(width[i].Dim * 100);
                    addWidthControls(w);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }

                for (int i = height.Count - 1; i >= 0; i--)
                {
                    int h = (int)Math.Round(height[i].Dim * 100);
                    addHeightControls(h);
                    insertHeightControlPoteau(heightRangeeList.Count - 1);
                    insertHeightControlMaille(heightRangeeList.Count - 1);

                    // After the last row, one extra pole row at index 0 gives rows + 1 pole rows.
                    if (i == 0)
                    {
                        insertHeightControlPoteau(0);
                    }
                }

                for (int i = 0; i < height.Count; i++)
                {
                    for (int j = 0; j < width.Count; j++)
                    {
                        // Edge cells become void; cells in a non-structural row or column become
                        // liaison, floored according to platelage, when liaisons apply and void
                        // otherwise; other cells keep the kind InfoMaille gives them on creation.
                        if (height[height.Count - 1 - i].IsRive || width[j].IsRive)
                        {
                            listInfoMaille[i][j].isVide = true;
                        }
                        else if (!height[height.Count - 1 - i].IsStruct || !width[j].IsStruct)
                        {
                            if (isDimLiais)
                            {
                                listInfoMaille[i][j].isLiaison = true;
                                listInfoMaille[i][j].isPlancher = uC_Planchers1.isPlatelage;
                            }
                            else
                            {
                                listInfoMaille[i][j].isVide = true;
                            }
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                // The error is shown and logged, then rethrown to the caller.
                NoemiError err = new NoemiError(this.maRM.GetString("Erreur"), "\nNoemi.Presentation.FM_Volume.addPanelAuto()", exp.Message);
                err.ShowError();
                err.PushError();
                throw exp;
            }
        }

        /// <summary>
        /// Copies each cell's floor rotation into a [row, column] array of the current grid size.
        /// </summary>
        private bool[,] createTabRotation()
        {
            bool[,] retTab = new bool[heightRangeeList.Count, widthRangeeList.Count];
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    retTab[i, j] = listInfoMaille[i][j].isRotationPlancher;
                }
            }
            return retTab;
        }

        /// <summary>
        /// Writes the snapshot back by position; updatePanel calls it only when the grid has kept
        /// the snapshot's size.
        /// </summary>
        private void setOldRotation()
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    listInfoMaille[i][j].isRotationPlancher = tabRotation[i, j];
                }
            }
        }

        /// <summary>
        /// Refills the CEP span lists from the grid, heights from the bottom display row up and
        /// widths from left to right. Edge rows and columns go in as edge spans; each inner span
        /// takes its TEC and void flags from one sample cell, column 1 for rows and row 1 for
        /// columns, the first inner cell.
        /// </summary>
        private void majCEPListAuto()
        {
            cep.listHeight.Clear();
            cep.listWidth.Clear();
            for (int i = listInfoMaille.Count - 1; i >= 0; i--)
            {
                if (i == 0 || i == listInfoMaille.Count - 1)
                {
                    cep.listHeight.AddRive(listInfoMaille[i][0].rHeight.cmDimension / 100.0);
                }
                else
                {
                    cep.listHeight.Add(listInfoMaille[i][1].rHeight.cmDimension / 100.0, listInfoMaille[i][1].isTec, listInfoMaille[i][1].isVide);
                }
            }
            for (int i = 0; i < listInfoMaille[0].Count; i++)
            {
                if (i == 0 || i == listInfoMaille[0].Count - 1)
                {
                    cep.listWidth.AddRive(listInfoMaille[0][i].rWidth.cmDimension / 100.0);
                }
                else
                {
                    cep.listWidth.Add(listInfoMaille[1][i].rWidth.cmDimension / 100.0, listInfoMaille[1][i].isTec, listInfoMaille[1][i].isVide);
                }
            }
        }

        /// <summary>
        /// Recomputes heights: the mini tower jacks are reset first when the height field holds a
        /// number, then the CEP height gives iHauteur its fork height, iHauteur derives the rest,
        /// and the liaison options follow the level count.
        /// </summary>
        private void majHauteur()
        {
            if (omTaldaNor.isMiniTour && uC_CEP_Param1.isNumeric())
            {
                setMiniTour();
            }
            //rétient le nombre de niveaux
            int nbNiv = iHauteur.nbNiv;

            cep.calculerHauteur();
            iHauteur.hauteurFF = (decimal)cep.HauteurPP;
            iHauteur.calculerHauteur();

            majGroupBoxLiaison();
        }

        /// <summary>
        /// Gives each edge span half of what the inner spans leave of the overall size. For a 5.00
        /// m height with inner rows of 150, 100 and 150 cm the rest is 1.00 m, so each edge row
        /// becomes 50 cm.
        /// </summary>
        private void riveAuto()
        {
            int dimCalH = 0;
            for (int i = 1; i < heightRangeeList.Count - 1; i++) { dimCalH += heightRangeeList[i].cmDimension; }

            double riveLH = cep.height - (dimCalH / 100.0);
            heightRangeeList[0].cmDimension = (int)Math.Round(riveLH * 100 / 2);
            heightRangeeList[heightRangeeList.Count - 1].cmDimension = (int)Math.Round(riveLH * 100 / 2);

            int dimCalW = 0;
            for (int i = 1; i < widthRangeeList.Count - 1; i++) { dimCalW += widthRangeeList[i].cmDimension; }

            double riveLW = cep.width - (dimCalW / 100.0);
            widthRangeeList[0].cmDimension = (int)Math.Round(riveLW * 100 / 2);
            widthRangeeList[widthRangeeList.Count - 1].cmDimension = (int)Math.Round(riveLW * 100 / 2);
        }

        /// <summary>
        /// Sets up the size menu for one rangee: the free box shows the current size, with its
        /// handler detached meanwhile so this does not start timerUserDim; the preset equal to the
        /// current size is bold, and presets outside [cmDim1, cmDim2] are hidden.
        /// </summary>
        private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim)
        {
            if (isUserDim)
            {
                contextMenuUserDim.TextChanged -= this.userDimToolStripMenuItem_TextChanged;
                contextMenuUserDim.Text = cmDim.ToString();
                contextMenuUserDim.TextChanged += this.userDimToolStripMenuItem_TextChanged;
                contextMenuUserDim.Visible = true;
            }
            else
            {
                contextMenuUserDim.Visible = false;
            }

            for (int i = 0; i < contextMenuDimension.Count; i++)
            {
                int value = (int)contextMenuDimension[i].Tag;
                contextMenuDimension[i].Font = (value == cmDim ?
                   new Font(contextMenuDimension[i].Font, FontStyle.Bold) : new Font(contextMenuDimension[i].Font, FontStyle.Regular));
                contextMenuDimension[i].Visible = !(value < cmDim1 || value > cmDim2);
            }
        }

        /// <summary>
        /// Warns that the chosen size does not allow TEC.
        /// </summary>
        private void showMsgDimTec()
        {
            MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Sets the mini tower jacks from the free height under the beams: the height field minus
        /// the primary and secondary beam heights (in cm) and the plywood thickness (in mm), all
        /// converted to metres.
        /// </summary>
        private void setMiniTour()
        {
            //Top 100 de 50 à 70
            if ((uC_CEP_Param1.getHauteur()
                - (decimal)cep.typePoutrellePrimaire.Hauteur / 100
                - (decimal)cep.typePoutrelleSecondaire.Hauteur / 100
                - (decimal)cep.cp.Epaisseur / 1000) <= (decimal)0.69)
            {
                // At 0.69 m or less, the level-50 option is cleared and both foot and head jacks
                // are taken from the jack library by idInt.
                omTaldaNor.isNiv50 = false;
                iHauteur.isNiv50 = false;
                omTaldaNor.vPied = (from v in S_BibVerin.Instance.lVerinPied where v.idInt == 1 select v).First();
                omTaldaNor.vFourche = (from v in S_BibVerin.Instance.lVerinTete where v.idInt == 7 select v).First();

                iHauteur.verinPied = omTaldaNor.vPied;
                iHauteur.verinTete = omTaldaNor.vFourche;

                iHauteur.calculerHauteur();
            }
            else
            {
                // Above 0.69 m, the level-50 option is set and only the foot jack is replaced; the
                // head jack in iHauteur is kept.
                omTaldaNor.isNiv50 = true;
                iHauteur.isNiv50 = true;
                omTaldaNor.vPied = (from v in S_BibVerin.Instance.lVerinPied where v.idInt == 1 select v).First();
                iHauteur.verinPied = omTaldaNor.vPied;

                omTaldaNor.vFourche = iHauteur.verinTete;

                iHauteur.calculerHauteur();
            }
        }

        /// <summary>
        /// Warns that the liaisons attached to the row or column must be removed first, through the
        /// SF_SupprimerContigues format.
        /// </summary>
        private void showMsgIsLiaison()
        {
            MessageBox.Show(string.Format(this.maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"),
                maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Regroups TEC cells into towers from scratch: every tower flag is cleared, then each TEC
        /// cell whose flags are still clear is tried as part of a 4-pole tower, then 6, then 9,
        /// with each isInTour method receiving the matching tower list.
        /// </summary>
        private void majListTypeTour()
        {
            listTour4P.Clear();
            listTour6P.Clear();
            listTour9P.Clear();

            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    iMaille.isTour4P = false;
                    iMaille.isTour6P = false;
                    iMaille.isTour9P = false;
                }
            }

            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (iMaille.isTec && !iMaille.isTour4P && !iMaille.isTour6P && !iMaille.isTour9P)
                    {
                        iMaille.isTour4P = iMaille.isInTour4P(listTour4P);

                        if (!iMaille.isTour4P & !iMaille.isTour6P)
                        {
                            iMaille.isTour6P = iMaille.isInTour6P(listTour6P);

                            if (!iMaille.isTour6P & !iMaille.isTour9P)
                            {
                                iMaille.isTour9P = iMaille.isInTour9P(listTour9P);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Toggles the floor of the cell under the last right-click and only redraws; the CEP is
        /// recomputed and the structure saved at the next afficherCEP or on validation.
        /// </summary>
        private void ajouterPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = (InfoMaille)currentMaille;

            iMaille.isPlancher = !iMaille.isPlancher;

            updatePanel(false);
        }

        /// <summary>
        /// Toggles the floor span direction of that cell; the other cells keep theirs, since
        /// majPlancher is false.
        /// </summary>
        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = (InfoMaille)currentMaille;

            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;

            updatePanel(false);
        }
        #endregion

        /// <summary>
        /// Redraws with the full floor optimisation; the button is shown next to a floor or tie
        /// error.
        /// </summary>
        private void btConfigAuto_Click(object sender, EventArgs e)
        {
            updatePanel(true);
        }
    }
}
