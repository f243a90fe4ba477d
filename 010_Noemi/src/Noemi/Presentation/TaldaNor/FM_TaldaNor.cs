/*
 * Holds the Windows Forms editor for an om_TaldaNor scaffold structure in three modes: volume,
 * clavetage and roulant. The constructor sets up resources and the data-bound combo boxes, builds
 * the row context menu, then calls ChargementStructure. That method copies the saved values into
 * the controls and into iHauteur and iLiaison, then calls ChargementMailles to rebuild the grid.
 * The grid is kept in widthRangeeList, heightRangeeList and listInfoMaille, which configPlancher
 * also receives. EnregistrementStructure reverses the path: it writes the control state back into
 * uneStructure, then calls EnregistrementMailles and EnregistrementVueRealiste. The combo boxes
 * must be bound before any saved value is selected in them.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.EntreeAutomatique;
using Noemi.Metier.TaldaNor;
using Noemi.Presentation.PEC.Automatique;
using Noemi.Utilitaires;



namespace Noemi.Presentation.TaldaNor;

    public partial class FM_TaldaNor : Form
    {
        #region Déclaration des variables

        /// <summary>
        /// maRM supplies the translated strings for the tooltips and the responsibility label. RM
        /// is loaded from a separate resource set.
        /// </summary>
        protected ResourceManager RM, maRM;
        private Image imgVolume, imgClavetage, imgRoulant;
        /// <summary>
        /// The structure being edited. ChargementStructure reads it and EnregistrementStructure
        /// writes the form state back into it.
        /// </summary>
        public om_TaldaNor uneStructure { get; set; }
        private bool isVolume;
        private om_TaldaNor StructureTemp;

        /// <summary>
        /// Free-entry dimension box at the top of the row context menu. The constructor wires its
        /// TextChanged event to userDimToolStripMenuItem_TextChanged.
        /// </summary>
        private ToolStripTextBox contextMenuUserDim;
        /// <summary>
        /// Source for cbb_DecHautLiaison, holding whole metres 0 to 6.
        /// </summary>
        private BindingSource bsDecHaut;
        /// <summary>
        /// The four wall controls are created by addControlMur only when the matching isMur flag of
        /// the loaded structure is set. Otherwise they stay null.
        /// </summary>
        private Control controlMurTop;
        private Control controlMurBottom;
        private Control controlMurLeft;
        private Control controlMurRight;
        private InfoMaille currentMaille;
        private InfoRangee currentRangee;
        private bool currentRangeeIsWidth;
        /// <summary>
        /// Shared helpers built in the constructor. iLiaison must exist before ChargementStructure
        /// copies the liaison settings into it.
        /// </summary>
        private InfoStructureTec iStructureTec;
        private InfoLiaison iLiaison;
        /// <summary>
        /// Height settings created in ChargementStructure from the saved structure. They are passed
        /// to the height user controls and read back on save.
        /// </summary>
        private InfoHauteur iHauteur;
        /// <summary>
        /// Built in the constructor with references to the three grid lists below, before any row
        /// or column has been loaded into them.
        /// </summary>
        private ConfigPlancher configPlancher;

        /// <summary>
        /// widthRangeeList holds one entry per column and heightRangeeList one per row.
        /// EnregistrementVueRealiste compares their counts and cmDimension values.
        /// </summary>
        private List<InfoRangee> widthRangeeList = new List<InfoRangee>();
        private List<InfoRangee> heightRangeeList = new List<InfoRangee>();
        /// <summary>
        /// Indexed [row][column]. Row 0 corresponds to the last entry of
        /// uneStructure.structure.rows, as traced in ChargementMailles.
        /// </summary>
        private List<List<InfoMaille>> listInfoMaille = new List<List<InfoMaille>>();
        private List<List<InfoPoteau>> listInfoPoteau = new List<List<InfoPoteau>>();
        private List<IGraphControl> lGraphControl = new List<IGraphControl>();
        private List<Control> widthPbMore = new List<Control>();
        private List<Control> heightPbMore = new List<Control>();
        /// <summary>
        /// Menu items for the predefined liaison sizes, in the same order as
        /// InfoStructureTec.cmLiaisonSizes. Each item carries its size in Tag.
        /// </summary>
        private List<ToolStripMenuItem> contextMenuDimension = new List<ToolStripMenuItem>();
        private List<Tour4P> listTour4P = new List<Tour4P>();
        private List<Tour6P> listTour6P = new List<Tour6P>();
        private List<Tour9P> listTour9P = new List<Tour9P>();

        #endregion


        #region Contrôles

        private IContainer components;
        private DoubleBufferedPanel panelStruct;
        private Label labelLarg;
        private Label labelLong;
        private NumericUpDown numericHeight;
        private NumericUpDown numericWidth;
        private GroupBox groupBoxAutoMake;
        private ComboBox cbb_LongueurTec;
        private ContextMenuStrip contextMenuStripMaille;
        private GroupBox grpb_Planchers;
        protected ComboBox cbb_TypeGC;
        private Label labelNbEchaf;
        private NumericUpDown num_NbEchaf;
        private GroupBox grpb_Caracteristique;
        private Label lb_Largeur;
        private Label lb_Surface;
        private Label lb_Longueur;
        private Label lb_SurfaceEchafau;
        private Label lb_LongueurEchafau;
        private Label lb_LargeurEchafau;
        private ToolStripMenuItem rotationPlancherToolStripMenuItem;
        private RadioButton rb_plancherAuto;
        private RadioButton rb_plancherManu;
        private ToolStripMenuItem ajouterVideToolStripMenuItem;
        private ToolStripMenuItem ajouterMurToolStripMenuItem;
        private GroupBox groupBoxPlanchers;
        private PictureBox pictureBoxMurGauche;
        private PictureBox pictureBoxMurHaut;
        private PictureBox pictureBoxMurDroite;
        private PictureBox pictureBoxMurBas;
        private UC_Clavetage uC_Clavetage;
        private UC_Roulant uC_Roulant;
        private Panel panelVolume;
        private ToolTip toolTip1;
        private Button bt_Start;
        private Timer timerResize;
        private Panel panelLTec;
        private Label labelLTec;
        private Label labelLLiaison;
        private Panel panelLLiaison;
        private Label labelLMur;
        private Panel panelLMur;
        private Panel panel6;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem ajouterPlancherToolStripMenuItem;
        private Label lb_Responsabilite;
        private Button bt_Annuler;
        internal Button bt_Valider;
        private Label labelLargeurLiaison;
        private ComboBox cbb_LargeurLiaison;
        private Label labelLargeurTec;
        private ComboBox cbb_LargeurTec;
        private ComboBox cbb_LongueurLiaison;
        private ToolStripMenuItem ajouterLiaisonToolStripMenuItem;
        private Label labelTypeGC;
        private GroupBox grpb_Liaison;
        private ComboBox cbb_HauteurLiaison;
        private Label labelPitch;
        private Label labelHauteurLiaison;
        private PictureBox pb_infoLiaison;
        private CheckBox cb_Platelage;
        private Label labelDecHaut;
        private GroupBox groupBoxLegende;
        private PictureBox pb_Legende;
        private Label labelLegende6;
        private Label labelLegende5;
        private Label labelLegende4;
        private Label labelLegende3;
        private Label labelLegende2;
        private Label labelLegende1;
        private Panel panel2;
        private ContextMenuStrip contextMenuStripRangee;
        private ToolStripMenuItem ajouterVideRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterMurRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterLiaisonRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterTourechafRangeeToolStripMenuItem;
        private ToolStripMenuItem ajouterTourechafToolStripMenuItem;
        private ComboBox cbb_PitchLiaison;
        private ComboBox cbb_DecHautLiaison;
        private ToolStripMenuItem ajouterExtensionRangeeToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator3;
        private Panel panelImgAuto6p;
        private Panel panelImgAuto4p;
        private GroupBox groupBoxDef;
        private RadioButton rb_ModeVolume;
        private RadioButton rb_ModeClavetage;
        private RadioButton rb_ModeRoulant;
        private UC_InfoHauteur uC_InfoHauteur;
        private UC_Hauteur uC_HauteurFF;
        private ToolStripMenuItem ajouterConsoleRangeeToolStripMenuItem;
        private Label labelLegende8;
        private Label labelLegende7;
        private CheckBox cb_liaisonInf;
        private Timer timerUserDim;
        private Timer timerHauteur;
        private CheckBox cb_plancherTrappe;
        private Label labelLegende9;
        private GroupBox groupBoxPlinthes;
        private CheckBox checkBoxPlinthes;
        private ToolStripMenuItem extensionAvecDiagonaleToolStripMenuItem;
        private Label labelCharge;
        private Label labelErreur;
        private Button btConfigAuto;

        #endregion


        #region Constructeur / Destructeur

        /// <summary>
        /// MaStructure is kept as uneStructure. isNewStructure is passed down to ChargementMailles
        /// and then to updatePanel. Resources are created before InitializeComponent and before any
        /// text is read from maRM.
        /// </summary>
        public FM_TaldaNor(om_TaldaNor MaStructure, bool isVolume, bool isNewStructure)
        {
            RM = new ResourceManager("Noemi.Presentation.Ent_Automatique", System.Reflection.Assembly.GetExecutingAssembly());
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
            // Image.FromFile throws if a file is missing, so each company-specific folder under
            // Constante.CheminResource must contain the three images.
            ToolBox.loadPictureBox(pb_Legende, Noemi.Metier.Constante.CheminResource + "\\LegendeTecVol.png");
            imgVolume = Image.FromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TaldaNor-128.jpg");
            imgClavetage = Image.FromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TecClavetage-128.jpg");
            imgRoulant = Image.FromFile(Constante.CheminResource + "\\" + Constante.societe + "\\img_TecRoulant-128.jpg");

            this.isVolume = isVolume;
            uneStructure = MaStructure;
            StructureTemp = MaStructure;

            // configPlancher is built before any row or column is loaded, so it gets the lists
            // while they are still empty.
            configPlancher = new ConfigPlancher(listInfoMaille,widthRangeeList,heightRangeeList);

            // Runs before ChargementStructure, because loading sets SelectedValue and
            // SelectedIndex on these combos, which only works once their data sources are bound.
            InitialisationComboBox();

            // Walking backwards and inserting at index 0 keeps the array order. For sizes [a,b,c],
            // c is inserted first, then b, then a, giving [a,b,c] both in contextMenuDimension and
            // at the top of the row menu.
            for (int i = InfoStructureTec.cmLiaisonSizes.Length - 1; i >= 0; i--)
            {
                ToolStripMenuItem dim = new ToolStripMenuItem(InfoStructureTec.cmLiaisonSizes[i].ToString());
                dim.Tag = InfoStructureTec.cmLiaisonSizes[i];
                dim.Click += dimensionToolStripMenuItem_Click;
                contextMenuDimension.Insert(0, dim);
                contextMenuStripRangee.Items.Insert(0, dim);
            }
            // Inserted at index 0 after the size items, so the free-entry box sits above all
            // predefined sizes.
            ToolStripTextBox uServant = new ToolStripTextBox();
            uServant.BackColor = Color.LightSteelBlue;
            uServant.TextChanged += userDimToolStripMenuItem_TextChanged;
            contextMenuUserDim = uServant;
            contextMenuStripRangee.Items.Insert(0, uServant);

            iStructureTec = new InfoStructureTec();
            iLiaison = new InfoLiaison();

            // This sets iHauteur, which the visibility test below reads, so it must come before
            // that line.
            ChargementStructure(isNewStructure);

            // The maximum becomes 1000, or NbStructures when that is larger. For example, 12 gives
            // 1000 and 2500 gives 2500. This can lower the limit that ChargementStructure already
            // raised.
            if (MaStructure.NbStructures < 1000)
            {
                num_NbEchaf.Maximum = 1000;
            }
            else
            {
                num_NbEchaf.Maximum = MaStructure.NbStructures;
            }
            // The single-level trapdoor option only shows when there is at most one level and the
            // half-level mode (isNiv50) is off.
            cb_plancherTrappe.Visible = uC_HauteurFF.NbNiv <= 1 && !iHauteur.isNiv50;
            cb_plancherTrappe.Checked = MaStructure.isPlancher1Niv;

            // Set again after Maximum changes, since NumericUpDown clamps Value when Maximum falls
            // below it.
            num_NbEchaf.Value = MaStructure.NbStructures;
        }


        #endregion


        #region Fonctions privées


        // Remplir les champs des listes déroulantes avec les valeurs
        protected void InitialisationComboBox()
        {

            // On rajoute les descriptions du formulaire
            ToolTip description = new ToolTip();
            // The tooltips use translated texts from maRM for the main inputs and for the
            // right-click hint on the drawing panel.
            description.SetToolTip(numericWidth, maRM.GetString("InfoVolumeLongueur"));
            description.SetToolTip(numericHeight, maRM.GetString("InfoVolumeLargeur"));
            description.SetToolTip(cbb_LongueurTec, maRM.GetString("InfoVolumeMailleDef"));
            description.SetToolTip(bt_Start, maRM.GetString("InfoVolumeGeneStruct"));
            description.SetToolTip(panelStruct, maRM.GetString("InfoClicDroit"));

            // Par rapport à la liste de longueurs de liaisons et mailles prédéfinis, on rajoute dans les C-combobox leurs longueurs
            // Pour les liaisons
            BindingSource bsLgLiaison = new BindingSource();
            // Each entry pairs a display text such as "150 cm" with the integer value.
            // EnregistrementStructure relies on this when it casts SelectedValue to int.
            BindingSource bsLrLiaison = new BindingSource();
            foreach (int cm in InfoStructureTec.cmLiaisonSizes)
            {
                bsLgLiaison.Add(new KeyValuePair<string, int>(cm + " cm", cm));
                bsLrLiaison.Add(new KeyValuePair<string, int>(cm + " cm", cm));
            }
            cbb_LongueurLiaison.DataSource = bsLgLiaison;
            cbb_LongueurLiaison.DisplayMember = "Key";
            cbb_LongueurLiaison.ValueMember = "Value";
            cbb_LargeurLiaison.DataSource = bsLrLiaison;
            cbb_LargeurLiaison.DisplayMember = "Key";
            cbb_LargeurLiaison.ValueMember = "Value";

            // Pour les mailles
            BindingSource bsLgTec = new BindingSource();
            // The mesh size lists are built the same way from InfoStructureTec.cmTecSizes. The
            // length and width combos get separate sources so their selections stay independent.
            BindingSource bsLrTec = new BindingSource();
            foreach (int cm in InfoStructureTec.cmTecSizes)
            {
                bsLgTec.Add(new KeyValuePair<string, int>(cm + " cm", cm));
                bsLrTec.Add(new KeyValuePair<string, int>(cm + " cm", cm));
            }
            cbb_LongueurTec.DataSource = bsLgTec;
            cbb_LongueurTec.DisplayMember = "Key";
            cbb_LongueurTec.ValueMember = "Value";

            cbb_LargeurTec.DataSource = bsLrTec;
            cbb_LargeurTec.DisplayMember = "Key";
            cbb_LargeurTec.ValueMember = "Value";

            // The minimum of both dimension inputs comes from the first entry of cmLiaisonSizes
            // divided by 100, not from the smallest entry.
            numericWidth.Minimum = numericHeight.Minimum = (InfoStructureTec.cmLiaisonSizes[0] / 100);


            // Index 0 is the tube-and-clamp option and index 1 the intertour option.
            // ChargementStructure picks index 1 when structure.isGC is set.
            cbb_TypeGC.DataSource = new string[] { maRM.GetString("MoiseTubeCollier"), maRM.GetString("GCIntertours") };
            // Hauteur par rapport au sol de la liaison
            cbb_HauteurLiaison.DataSource = new string[] { "1 m", "2 m" };

            // Décalage Haut de la liaison par rapport à (à l'intérieur) du volume
            bsDecHaut = new BindingSource();
            // Seven entries, 0 m to 6 m inclusive.
            for (int i = 0; i <= 6; i++)
            {
                bsDecHaut.Add(new KeyValuePair<string, int>(i + " m", i));
            }
            cbb_DecHautLiaison.DataSource = bsDecHaut;
            cbb_DecHautLiaison.DisplayMember = "Key";
            cbb_DecHautLiaison.ValueMember = "Value";

            // Pitch (distance entre coursives) pour les liaisons inférieures
            BindingSource bsPitchLiaison = new BindingSource();
            // Five entries, 2 m to 6 m inclusive.
            for (int i = 2; i <= 6; i++)
            {
                bsPitchLiaison.Add(new KeyValuePair<string, int>(i + " m", i));
            }
            cbb_PitchLiaison.DataSource = bsPitchLiaison;
            cbb_PitchLiaison.DisplayMember = "Key";
            cbb_PitchLiaison.ValueMember = "Value";
        }

        // Initialisation et chargement des structures enregistree
        protected void ChargementStructure(bool isNewStructure)
        {
            iHauteur = new InfoHauteur();

            iHauteur.nbNiv = uneStructure.nbNiv;
            iHauteur.hauteurFF = uneStructure.HauteurFFourche;
            iHauteur.hauteurPl = uneStructure.HauteurPlancher;
            iHauteur.verinTete = uneStructure.vFourche;
            iHauteur.isFourcheVerticale = uneStructure.isFourcheVerticale;
            iHauteur.verinPied = uneStructure.vPied;
            iHauteur.reglageTete = uneStructure.reglageTete;
            iHauteur.reglagePied = uneStructure.reglagePied;
            iHauteur.isNiv50 = uneStructure.isNiv50;
            checkBoxPlinthes.Checked= uneStructure.isPlintheAcier;
            iHauteur.miniTour = uneStructure.isMiniTour;


            // Both user controls receive the same iHauteur object, so changes made through either
            // control affect the shared height settings.
            uC_HauteurFF.initParam(uneStructure, iHauteur, this);
            uC_Clavetage.initHauteur(iHauteur);

            if (uneStructure.tecType == TecType.clavetage)
            {
                // The handler is detached while the radio is set, so its CheckedChanged logic does
                // not run during loading. It is reattached right after.
                rb_ModeClavetage.CheckedChanged -= rb_ModeClavetage_CheckedChanged;
                rb_ModeClavetage.Checked = true;
                rb_ModeClavetage.CheckedChanged += rb_ModeClavetage_CheckedChanged;
                uC_Clavetage.Visible = true;
                colorMode(rb_ModeClavetage);

            }
            else if (uneStructure.tecType == TecType.roulant)
            {
                rb_ModeRoulant.CheckedChanged -= rb_ModeRoulant_CheckedChanged;
                rb_ModeRoulant.Checked = true;
                rb_ModeRoulant.CheckedChanged += rb_ModeRoulant_CheckedChanged;
                uC_Roulant.Visible = true;
                colorMode(rb_ModeRoulant);
            }
            else
            {
                // Mode Volume par défaut au lancement du TaldaNor
                rb_ModeVolume.CheckedChanged -= rb_ModeVolume_CheckedChanged;
                rb_ModeVolume.Checked = true;
                rb_ModeVolume.CheckedChanged += rb_ModeVolume_CheckedChanged;
                colorMode(rb_ModeVolume);
            }

            // Maximum is raised first, because NumericUpDown throws when Value is set above
            // Maximum.
            num_NbEchaf.Maximum = Math.Max(num_NbEchaf.Maximum, uneStructure.NbStructures);
            num_NbEchaf.Value = uneStructure.NbStructures;

            if (uneStructure.tecType == TecType.roulant)
            {
                uC_Roulant.NbNiv = uneStructure.nbNiv;
            }

            //Récupérer les paramètres à partir de la structure "uneStructure"	

            //Liaison
            cbb_LongueurLiaison.SelectedValue = uneStructure.cmDefLongueurLiaison;
            cbb_LargeurLiaison.SelectedValue = uneStructure.cmDefLargeurLiaison;

            //Maille
            cbb_LongueurTec.SelectedValue = uneStructure.cmDefLongueurTec;
            cbb_LargeurTec.SelectedValue = uneStructure.cmDefLargeurTec;

            //Gestion du platelage et du type de GC
            cb_Platelage.Checked = uneStructure.isPlatelage;
            // The GC type can only be edited while decking (platelage) is checked.
            cbb_TypeGC.Enabled = cb_Platelage.Checked;

            // iLiaison is filled before majInfoLiaison runs, so the liaison controls are updated
            // from the saved values.
            iLiaison.DecHaut = uneStructure.structure.liaisonDecHaut;
            iLiaison.Height = uneStructure.structure.liaisonIdHeight;
            iLiaison.Pitch = uneStructure.structure.liaisonPitch;
            iLiaison.IsLiaisonInf = uneStructure.structure.isLiaisonInf;

            majInfoLiaison();

            if (uneStructure.isPlancherRAuto)
            {
                rb_plancherAuto.Checked = true;
            }
            else
            {
                rb_plancherManu.Checked = true;
            }

            //Typage GC pour plancher finition
            if (uneStructure.structure.isGC)
                cbb_TypeGC.SelectedIndex = 1;
            else
                cbb_TypeGC.SelectedIndex = 0;

            //Récupérer les murs à partir de la structure "uneStructure"	

            //Affichage des murs
            if (uneStructure.structure.isMurTop)
                controlMurTop = addControlMur();

            if (uneStructure.structure.isMurBottom)
                controlMurBottom = addControlMur();

            if (uneStructure.structure.isMurLeft)
                controlMurLeft = addControlMur();

            if (uneStructure.structure.isMurRight)
                controlMurRight = addControlMur();

            // The grid is loaded after the walls and the default sizes have been restored.
            ChargementMailles(isNewStructure);
            uC_InfoHauteur.initInfoHauteur(iHauteur);
            majGroupBoxLiaison();

            // The handler is attached only after the grid and the height panel are loaded, so the
            // calculerHauteur call that follows runs with it already in place.
            iHauteur.InfoHauteurChanged += new System.EventHandler(iHauteur_InfoHauteurChanged);

            iHauteur.calculerHauteur();

        }

        /// <summary>
        /// Does nothing when structure is null. Rows are added starting from the last saved row,
        /// and columns come from the mailles of the first row. Each row and column gets one
        /// inserted post and one mesh, and each axis gets one closing post.
        /// </summary>
        protected void ChargementMailles(bool isNewStructure)
        {
            if (uneStructure.structure != null)
            {
                for (int i = uneStructure.structure.rows.Count - 1; i >= 0; i--)
                {
                    StructureRowTec row = uneStructure.structure.rows[i];
                    addHeightControls(row.cmLargeurMaille);
                    insertHeightControlPoteau(0);
                    insertHeightControlMaille(0);
                }
                // The extra post closes the height axis, giving one more post insert than rows.
                insertHeightControlPoteau(0);

                if (uneStructure.structure.rows.Count > 0)
                {
                    foreach (MailleVolumeTec Maille in uneStructure.structure.rows[0].mailles)
                    {
                        addWidthControls(Maille.cmLongeurMaille);
                        insertWidthControlPoteau(widthRangeeList.Count - 1);
                        insertWidthControlMaille(widthRangeeList.Count - 1);
                    }
                }
                // The extra post closes the width axis.
                insertWidthControlPoteau(widthRangeeList.Count - 1);

                // iRow starts at the last saved row and goes down as h goes up. With 3 saved rows,
                // h=0 reads rows[2], h=1 reads rows[1] and h=2 reads rows[0]. Each saved row must
                // hold at least as many mailles as there are columns.
                int iRow = listInfoMaille.Count - 1;
                for (int h = 0; h < listInfoMaille.Count; h++)
                {
                    for (int w = 0; w < listInfoMaille[h].Count; w++)
                    {
                        MailleVolumeTec tMaille = uneStructure.structure.rows[iRow].mailles[w];
                        // This local currentMaille hides the form field of the same name and only
                        // refers to the grid cell being restored.
                        InfoMaille currentMaille = listInfoMaille[h][w];
                        // The flags are tested in a fixed priority: wall, then beam or post,
                        // empty, liaison, extension, console, and finally plain mesh. A saved cell
                        // with both isVide and isLiaison set is restored as empty only.
                        if (tMaille.isMur)
                        {
                            currentMaille.isMur = true;
                        }
                        else if (tMaille.isPoutre || tMaille.isPoteau)
                        {
                            currentMaille.isPoutre = tMaille.isPoutre;
                            currentMaille.isPoteau = tMaille.isPoteau;
                        }
                        else if (tMaille.isVide)
                        {
                            currentMaille.isVide = true;
                        }
                        else if (tMaille.isLiaison)
                        {
                            currentMaille.isLiaison = true;
                            // isPorteeX on a saved cell becomes isRotationPlancher here. This is
                            // repeated for every kind of cell that can carry a floor.
                            if (tMaille.isPorteeX)
                            {
                                currentMaille.isRotationPlancher = true;
                            }
                            currentMaille.isPlancher = tMaille.isPlancher;
                        }
                        else if (tMaille.isExtension)
                        {
                            currentMaille.isExtension = true;
                            if (tMaille.isPorteeX)
                            {
                                currentMaille.isRotationPlancher = true;
                            }
                            currentMaille.isPlancher = tMaille.isPlancher;
                            // The diagonal flag is set when any of the four saved diagonal flags
                            // is set.
                            currentMaille.isDiagoExtension = tMaille.isMDG || tMaille.isMDD || tMaille.isMDInt || tMaille.isMDExt;
                        }
                        else if (tMaille.isConsole)
                        {
                            currentMaille.isConsole = true;
                            if (tMaille.isPorteeX)
                            {
                                currentMaille.isRotationPlancher = true;
                            }
                            currentMaille.isPlancher = tMaille.isPlancher;
                        }
                        else
                        {
                            currentMaille.isTec = true;
                            if (tMaille.isPorteeX)
                            {
                                currentMaille.isRotationPlancher = true;
                            }
                            currentMaille.isPlancher = tMaille.isPlancher;
                        }
                    }
                    iRow--;
                }

                // The saved console and extension indexes mark whole columns or rows. Each index
                // must fall within the lists just built, or the indexer throws.
                foreach (int i in uneStructure.indexConsoleWidth)
                {
                    widthRangeeList[i].isConsole = true;
                }
                foreach (int i in uneStructure.indexConsoleHeight)
                {
                    heightRangeeList[i].isConsole = true;
                }
                foreach (int i in uneStructure.indexExtensionWidth)
                {
                    widthRangeeList[i].isExtension = true;
                }
                foreach (int i in uneStructure.indexExtensionHeight)
                {
                    heightRangeeList[i].isExtension = true;
                }
                // Called only after all cell and row flags are restored, with the isNewStructure
                // flag passed on from the constructor.
                updatePanel(isNewStructure);
            }
        }

        /// <summary>
        /// Writes the form state back into uneStructure: mode, count, height settings, default
        /// sizes and options. It then saves the grid, then decides the realistic-view preset.
        /// </summary>
        protected void EnregistrementStructure()
        {
            if (rb_ModeClavetage.Checked)
            {
                uneStructure.tecType = TecType.clavetage;
            }
            else if (rb_ModeRoulant.Checked)
            {
                uneStructure.tecType = TecType.roulant;
            }
            else
            {
                uneStructure.tecType = TecType.volume;
            }

            uneStructure.NbStructures = num_NbEchaf.Value;

            // In roulant mode the height data is saved by uC_Roulant. In the other modes it is
            // copied from iHauteur.
            if (rb_ModeRoulant.Checked)
            {
                uC_Roulant.EnregistrementStructure(uneStructure);
            }
            else
            {
                // An idInt of 1 on the foot jack gives baseFix. Any other value gives verin.
                if (iHauteur.verinPied.idInt == 1)
                {
                    uneStructure.piedType = PiedType.baseFix;
                }
                else
                {
                    uneStructure.piedType = PiedType.verin;
                }
                uneStructure.vPied = iHauteur.verinPied;
                uneStructure.isNiv50 = iHauteur.isNiv50;

                uneStructure.nbNiv = iHauteur.nbNiv;
                uneStructure.HauteurFFourche = iHauteur.hauteurFF;
                uneStructure.HauteurPlancher = Convert.ToSingle(iHauteur.hauteurPl);
                uneStructure.HauteurMin = iHauteur.hauteurMin;
                uneStructure.HauteurMax = iHauteur.hauteurMax;
                uneStructure.vFourche = iHauteur.verinTete;
                uneStructure.isFourcheVerticale = iHauteur.isFourcheVerticale;
                uneStructure.reglageTete = iHauteur.reglageTete;
                uneStructure.reglagePied = iHauteur.reglagePied;

            }

            // The fork head is on in every mode except roulant.
            uneStructure.isFourche = !(rb_ModeRoulant.Checked);
            uneStructure.isPlancher1Niv = cb_plancherTrappe.Checked;


            //Dimensions des liaisons
            uneStructure.cmDefLongueurLiaison = (int)cbb_LongueurLiaison.SelectedValue;
            uneStructure.cmDefLargeurLiaison = (int)cbb_LargeurLiaison.SelectedValue;

            //Dimensions des mailles	
            uneStructure.cmDefLongueurTec = (int)cbb_LongueurTec.SelectedValue;
            uneStructure.cmDefLargeurTec = (int)cbb_LargeurTec.SelectedValue;

            //gestion du platelage et du type de GC
            uneStructure.isPlatelage = cb_Platelage.Checked;
            uneStructure.isPlancherRAuto = rb_plancherAuto.Checked;

            uneStructure.isPlintheAcier = checkBoxPlinthes.Checked;

            uneStructure.isMiniTour = iHauteur.miniTour;

            EnregistrementMailles();

            // Works from the form's grid lists and the mode radios, so it runs after everything
            // else is saved.
            EnregistrementVueRealiste();
        }

        /// <summary>
        /// Vérifie si la configuration est comprise dans les ENT Automatique, volume.. afin qu'ils génèrent l'image
        /// </summary>
        private void EnregistrementVueRealiste()
        {
            //configuration générées automatiquement
            if (rb_ModeVolume.Checked)
            {
                // Volume mode needs no half levels, at most 6 levels and at least one row and one
                // column.
                if (!iHauteur.isNiv50 && iHauteur.nbNiv <= 6 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    InfoMaille maille = listInfoMaille[0][0];

                    // A single mesh cell gives 4 feet. Two cells in a line give 6, and a 2 by 2
                    // block gives 9. The larger layouts also check the cell's tMaille neighbours
                    // at indexes 3, 4 and 5. For example, 2 columns by 1 row, both plain mesh, at
                    // 3 levels gives true with 6 feet.
                    if (widthRangeeList.Count == 1 && heightRangeeList.Count == 1 && maille.isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else if (widthRangeeList.Count == 1 && heightRangeeList.Count == 2 && maille.isTec && maille.tMaille[5].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 6;
                    }
                    else if (widthRangeeList.Count == 2 && heightRangeeList.Count == 1 && maille.isTec && maille.tMaille[3].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 6;
                    }
                    else if (widthRangeeList.Count == 2 && heightRangeeList.Count == 2 && maille.isTec && maille.tMaille[3].isTec && maille.tMaille[4].isTec && maille.tMaille[5].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 9;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else if (rb_ModeClavetage.Checked)
            {
                // Clavetage mode allows at most 4 levels, and every accepted layout needs 150 cm
                // outer meshes.
                if (!iHauteur.isNiv50 && iHauteur.nbNiv <= 4 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    if (widthRangeeList.Count == 1 && heightRangeeList.Count == 1 && widthRangeeList[0].cmDimension == 150 && heightRangeeList[0].cmDimension == 150 && listInfoMaille[0][0].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else if (widthRangeeList.Count == 3 && heightRangeeList.Count == 1 && widthRangeeList[0].cmDimension == 150 && widthRangeeList[2].cmDimension == 150 && heightRangeeList[0].cmDimension == 150 && listInfoMaille[0][0].isTec && listInfoMaille[0][1].isPoutre && listInfoMaille[0][2].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 8;
                    }
                    else if (widthRangeeList.Count == 3 && heightRangeeList.Count == 3 && widthRangeeList[0].cmDimension == 150 && heightRangeeList[0].cmDimension == 150 && widthRangeeList[2].cmDimension == 150 && heightRangeeList[2].cmDimension == 150 && listInfoMaille[0][0].isTec && listInfoMaille[0][1].isPoutre && listInfoMaille[0][2].isTec && listInfoMaille[1][0].isPoutre && listInfoMaille[1][1].isPoteau && listInfoMaille[1][2].isPoutre && listInfoMaille[2][0].isTec && listInfoMaille[2][1].isPoutre && listInfoMaille[2][2].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 16;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else if (rb_ModeRoulant.Checked)
            {
                // Roulant mode reads its level count from uC_Roulant rather than iHauteur. Only a
                // single 150 by 150 cm mesh cell qualifies, with 4 feet.
                if (uC_Roulant.NbNiv <= 4 && widthRangeeList.Count > 0 && heightRangeeList.Count > 0)
                {
                    if (widthRangeeList.Count == 1 && heightRangeeList.Count == 1 && widthRangeeList[0].cmDimension == 150 && heightRangeeList[0].cmDimension == 150 && listInfoMaille[0][0].isTec)
                    {
                        uneStructure.isVueRealiste = true;
                        uneStructure.nbPieds = 4;
                    }
                    else
                    {
                        uneStructure.isVueRealiste = false;
                    }
                }
                else
                {
                    uneStructure.isVueRealiste = false;
                }
            }
            else
            {
                uneStructure.isVueRealiste = false;
            }
        }

        #endregion
    }
