/*
 * Main window for editing a list of parts: it sets up the form, loads the part collections and
 * shows them in two grids. The constructor first builds shared helpers (registry access, tariffs,
 * notifications, saved window sizes and print settings). It then applies colours, logos and menu
 * visibility according to `Constante.societe`, the Windows domain and whether Outlook is
 * installed. `Initialisation` runs inside the constructor, so the empty list, the four `dgv_Plans`
 * rows and the first structure already exist when `Tableau_Load` fills the parts grid and
 * subscribes to notifications. On closing, `isExit` decides whether the form may close; if it may,
 * `SaveNoemiEnvironment` writes user prices, references, window sizes, print settings and
 * statistics, and releases temporary files and the 3D viewer process.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;
using Noemi.Presentation.Transport;
using Noemi.Activation;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Looks up translated strings in the `Noemi.MesTraductions` resources of this assembly,
        /// using the current UI culture; it supplies the `dgv_Plans` row headers and the loading
        /// error message below.
        /// </summary>
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        /// <summary>
        /// Decimal separator of the UI culture, read once when the form is built; a culture change
        /// made later does not update it.
        /// </summary>
        private string Separateur = System.Globalization.CultureInfo.CurrentUICulture.NumberFormat.NumberDecimalSeparator;
        /// <summary>
        /// Base paths under `Constante.CheminBase`, kept without extension; `nomBddProfil` only
        /// becomes usable once the constructor appends `GetBasePays()` into `cheminBddProfil`.
        /// </summary>
        private string nomBdd = Constante.CheminBase + "\\base_piece";
        private string nomBddNonRef = Constante.CheminBase + "\\NonRef";
        private string nomBddTarif = Constante.CheminBase + "\\Tarif";
        private string nomBddProfil = Constante.CheminBase + "\\base_profil_parameters";
        /// <summary>
        /// Per-user XML files kept in the application data folder, apart from the shared bases
        /// above.
        /// </summary>
        private string nomBddUser = Constante.noemiAppDataPath + "\\" + "user_base_piece.xml";
        private string nomBddTarifUser = Constante.noemiAppDataPath + "\\" + "user_Tarif.xml";
        private string nomBddRefUser = Constante.noemiAppDataPath + "\\" + "user_Ref.xml";

        /// <summary>
        /// Ends with a backslash so that a bare file name can be appended directly.
        /// </summary>
        private string CheminTemp = Constante.tempPath + "\\";

        /// <summary>
        /// Set in the constructor from `Constante.societe`: light blue for "EE", pale yellow
        /// otherwise. `Initialisation` reads it for the editable `dgv_Plans` rows, so it must be
        /// assigned before that call.
        /// </summary>
        private Color colorEdition;
        /// <summary>
        /// Fixed colours, unlike `colorEdition` and `colorRows`, which depend on the company
        /// branch.
        /// </summary>
        private Color colorModif = Color.Orange;
        private Color color0 = Color.Red;
        private Color colorRows;

        /// <summary>
        /// Both start empty rather than null, so string operations on them do not need a null
        /// check.
        /// </summary>
        private string tb_Sauvegarde_temp = "";
        private string datePrix = "";

        /// <summary>
        /// Built and initialised in the constructor before any branding or list loading.
        /// </summary>
        private TarifsGAE2 tarifsGae;
        /// <summary>
        /// Built as `nomBddProfil` plus `GetBasePays()`, so the profile base can differ by country.
        /// </summary>
        private string cheminBddProfil;
        private S_WinReg winReg;

        private ActivationChecking activ;
        private Stat stat;
        private SaveFmSize saveFmSizeVol;
        private SaveFmSize saveFmSizeTecVol;
        private SaveFmSize saveFmSizeTecCal;
        private SavePrintParameters SavePrintParameters;

        /// <summary>
        /// The list being edited; `Initialisation` replaces it with a new `om_Liste` and adds
        /// "Structure A" to its `MesStructures`.
        /// </summary>
        public om_Liste MaListe;
        /// <summary>
        /// Public state flags that other forms can read or set; none of them is assigned in the
        /// constructor, so they start false.
        /// </summary>
        public bool isSave;
        public bool isSaveTarif;
        public bool isSaveRef;
        public bool isTarif;
        public bool isTarifUser;

        /// <summary>
        /// Starts true; no code here changes it.
        /// </summary>
        private bool triPerso = true;
        /// <summary>
        /// Stays null until assigned elsewhere; `SaveNoemiEnvironment` calls `Close` only when it
        /// is not null.
        /// </summary>
        public Process viewer3D = null; // permet de fermer le process du lancement du visualiseur de fichier 3D lorsque l'appli se ferme

        /// <summary>
        /// Part collections; `Piece_collec_All` is passed to the first `om_Structure` in
        /// `Initialisation`, so it must be filled before that point.
        /// </summary>
        private CollectionPiece Piece_collec_All;
        private CollectionPiece Piece_collec_defaut;
        private CollectionPiece Piece_collec_user;
        private CollectionPiece SourceTrie;
        private CollectionPiece SourceTriePlus;
        private om_Structure copyStruct;
        private om_Colisage colisage;
        private FM_Transport fmTransport;
        private S_Notifications notifications;

        /// <summary>
        /// Starts false; no code here changes it.
        /// </summary>
        bool LigneVideMasque = false;

        /// <summary>
        /// WinForms timer with a 1 ms interval, so its tick runs on the UI thread as soon as the
        /// message loop allows. The actual delay is limited by the system timer resolution and is
        /// not 1 ms.
        /// </summary>
        private Timer timerBugDataSourceDgv;
        private Update update;

        /// <summary>
        /// As a `const`, 1.2 is compiled directly into every use rather than read at run time.
        /// </summary>
        private const double IMG_ROW_H_CM = 1.2;
        /// <summary>
        /// Null until assigned elsewhere.
        /// </summary>
        private string _cachedImagesDir;

        /// <summary>
        /// Designer container for components such as the tooltip and context menus.
        /// </summary>
        private IContainer components;
        private GroupBox grpb_Client;
        private TextBox tb_client;
        private Label lb_client;
        private PictureBox pb_Logo;
        private DateTimePicker dtp_Date;
        private TextBox tb_Plan;
        private Label lb_Plan;
        private TextBox tb_Dossier;
        private Label lb_dossier;
        private TextBox tb_Chantier;
        private Label lb_Chantier;
        private MenuStrip MenuStrip_Appli;
        private DoubleBufferedDataGridView dgv_Plans;
        private PictureBox pb_pdf;
        private SaveFileDialog sfdNOEMI;
        private OpenFileDialog ofdNOEMI;
        private ComboBox cbb_ref;
        private ComboBox cbb_designation;
        private PictureBox pb_Imprimer;
        private ToolStripMenuItem outilsToolStripMenuItem;
        private ToolStripMenuItem parametresNOEMIToolStripMenuItem;
        private Panel pan_boutons;
        private ContextMenuStrip CM_Options;
        private ToolStripMenuItem copierToolStripMenuItem;
        private ToolStripMenuItem collerToolStripMenuItem;
        private PictureBox pb_ouvrir;
        private ToolTip tt_BT;
        private ToolStripMenuItem noticesTechniquesToolStripMenuItem;
        private ToolStripMenuItem alsazoToolStripMenuItem;
        private ToolStripMenuItem aProposToolStripMenuItem;
        private ToolStripMenuItem aProposToolStripMenuItem1;
        private ToolStripMenuItem ajoutColManToolStripMenuItem;
        private ToolStripMenuItem langueToolStripMenuItem;
        private ToolStripMenuItem francaisToolStripMenuItem;
        private Label lb_PoidsTotal;
        private Label label1;
        private PictureBox pb_MasquerDGR;
        private ToolStripMenuItem insererColonneCopieeToolStripMenuItem;
        private Label label8;
        private Label label10;
        private Label label2;
        private Label label16;
        private TextBox tb_TransportVente;
        private Label label15;
        private Label lb_PrixVenteReduit;
        private Label label6;
        private TextBox tb_RemiseVente;
        private TextBox tb_RemiseLoc;
        private Label lb_PrixlocReduit;
        private TextBox tb_TransportLoc;
        private Label label7;
        private Label label4;
        private Label label3;
        private Label label5;
        private Label lb_Vente;
        private Label lb_Location;
        private TableLayoutPanel tableLayoutPanel1;
        private DoubleBufferedDataGridView dgv_Pieces;
        private Panel panel2;
        private PictureBox pb_logo3D;
        private Label lbl_DatePrix;
        private ToolStripMenuItem noteDeVersionToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripMenuItem tourechafToolStripMenuItem;
        private ToolStripMenuItem bresilienToolStripMenuItem;
        private ToolStripMenuItem GAEToolStripMenuItem;
        private ToolStripMenuItem menu_edition;
        private ToolStripMenuItem menu_copier;
        private ToolStripMenuItem enregistrerLePlanToolStripMenuItem;
        private ToolStripMenuItem menu_Appli;
        private ToolStripMenuItem menu_ouvrir;
        private ToolStripMenuItem menu_enregistrer;
        private ToolStripMenuItem menu_exporter_liste_PDF;
        private ToolStripMenuItem menu_exporter_liste_excel;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem menu_Quitter;
        private ContextMenuStrip CM_clique_droit_liste;
        private PictureBox pb_enregistrer;
        private ToolStripMenuItem exporterLaListePDFToolStripMenuItem;
        private ToolStripMenuItem exporterLaListeExcelToolStripMenuItem;
        private ToolStripMenuItem copierToolStripMenuItem1;
        private ToolStripSeparator toolStripSeparator4;
        private ToolStripSeparator toolStripSeparator5;
        private DataGridViewTextBoxColumn Plan0;
        private ToolStripMenuItem imprimerToolStripMenuItem;
        private ToolStripMenuItem logoToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator6;
        private ToolStripMenuItem anglaisToolStripMenuItem;
        private ToolStripMenuItem exporterNOEMI2DToolStripMenuItem;
        private ToolStripMenuItem exporterNOEMI2DToolStripMenuItem1;
        private ToolStripMenuItem exportationToolStripMenuItem;
        private ToolStripMenuItem supprTarifVenteToolStripMenuItem;
        private ToolStripMenuItem supprTarifLocToolStripMenuItem;
        private ToolStripMenuItem restaurerTarifToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator7;
        private ToolStripMenuItem forcerLaMiseAJourToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator8;
        private PictureBox pb_addPiece2;
        private ToolStripSeparator toolStripSeparator9;
        private ToolStripMenuItem ajouterPieceToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripMenuItem tarifToolStripMenuItem;
        private ToolStripMenuItem venteToolStripMenuItem;
        private ToolStripMenuItem locationToolStripMenuItem;
        private ToolStripMenuItem venteSupprimerToolStripMenuItem;
        private ToolStripMenuItem venteRestaurerToolStripMenuItem;
        private ToolStripMenuItem locSupprimerToolStripMenuItem;
        private ToolStripMenuItem locRestaurerToolStripMenuItem;
        private ToolStripMenuItem venteLocToolStripMenuItem;
        private ToolStripMenuItem VLSupprimerToolStripMenuItem;
        private ToolStripMenuItem VLRestaurerToolStripMenuItem;
        private PictureBox pb_addPiece1;
        private Label lb_addPiece;
        private ToolStripMenuItem crabetaiToolStripMenuItem;
        private ToolStripMenuItem crabtourToolStripMenuItem;
        private ToolStripMenuItem belrirelToolStripMenuItem;
        private ToolStripMenuItem millsTourToolStripMenuItem;
        private ToolStripMenuItem tourechelleToolStripMenuItem;
        private ToolStripMenuItem touretaiToolStripMenuItem;
        private ToolStripMenuItem millsPlatoToolStripMenuItem;
        private ToolStripMenuItem millsPanoToolStripMenuItem;
        private ToolStripMenuItem escalierDeChantierToolStripMenuItem;
        private ToolStripMenuItem escalierPublicToolStripMenuItem;
        private ToolStripMenuItem pyloneEtCintreToolStripMenuItem;
        private ToolStripMenuItem m_envoyerParMailToolStripMenuItem;
        private ToolStripSeparator mailToolStripSeparator;
        private ToolStripMenuItem envoyerParMailToolStripMenuItem;
        private ToolStripSeparator licenceToolStripSeparator;
        private ToolStripMenuItem licenceToolStripMenuItem;
        private TextBox tb_Ratio;
        private Label label9;
        private Label lb_PrixTonne;
        private Label label11;
        private Panel panelPoids;
        private Label label12;
        private TextBox tb_TransportPrixTonne;
        private ToolStripMenuItem talsavikMillsToolStripMenuItem;
        private ToolStripMenuItem commandeToolStripMenuItem;
        private ToolStripMenuItem nouvelleListeToolStripMenuItem;
        private TextBox tb_Observations;
        private SplitContainer splitContainer1;
        private ToolStripMenuItem helicrabToolStripMenuItem;
        private ToolStripMenuItem installerACADToolStripMenuItem;
        private ToolStripMenuItem exportPlanNOEMIRevitToolStripMenuItem;
        private ToolStripMenuItem exportplanNOEMISketchUpToolStripMenuItem;
        private ToolStripMenuItem circulaireToolStripMenuItem;
        private ToolStripMenuItem tiroirMillsToolStripMenuItem;
        private ToolStripMenuItem notificationsToolStripMenuItem;
        private ToolStripMenuItem insererDecompteExistantToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator10;
        private ToolStripMenuItem profilToolStripMenuItem;
        private PictureBox pb_paramProfil;
        private ToolStripMenuItem verouillerColonneToolStripMenuItem;
        private ToolStripMenuItem noemi2dToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator11;
        private ToolStripMenuItem RestaurerReferenceToolStripMenuItem;
        private DataGridViewTextBoxColumn Famille;
        private DataGridViewTextBoxColumn SousFamille;
        private DataGridViewTextBoxColumn DateTarVente;
        private DataGridViewTextBoxColumn DateTarLoc;
        private DataGridViewTextBoxColumn TarifVente;
        private DataGridViewTextBoxColumn TarifLoc;
        private DataGridViewTextBoxColumn LibPieces;
        private DataGridViewTextBoxColumn RefPieces;
        private DataGridViewTextBoxColumn Poids;
        private DataGridViewTextBoxColumn Total;
        private DataGridViewTextBoxColumn UnitA;
        private DataGridViewTextBoxColumn TotA;
        private PictureBox longueurPoutrelles;
        private ToolStripMenuItem collerListeDesPiècesToolStripMenuItem;
        private Label labelTuto;
        private ToolStripMenuItem tUTONOEMIBIMToolStripMenuItem;
        private ToolStripMenuItem stockGAE2ToolStripMenuItem;
        private ToolStripSeparator toolStripSeparatorGAE2;
        private ToolStripMenuItem transfertGAE2ToolStripMenuItem;
        private ToolStripMenuItem stockGAE2ToolStripMenuItem1;
        private ToolStripMenuItem changerTarifsToolStripMenuItem;
        private ToolStripMenuItem rotationStockToolStripMenuItem;
        private ToolStripMenuItem bonDePrépaToolStripMenuItem;
        private ToolStripMenuItem spécifNormaleToolStripMenuItem;
        private ToolStripMenuItem toolStripMenuItemBonPrepa;
        private ToolStripMenuItem toolStripMenuItemSpecifNormale;
        private TextBox tb_Ouvrage;
        private Label lb_ouvrage;
        private Button buttonRechercheAffaire;
        private TextBox tb_DatePrevueLivraison;
        private Label lb_Auteur;
        private TextBox tb_Auteur;
        private GroupBox groupBoxInformationBP;
        private GroupBox groupBoxObservation;
        private Label lb_datePrevueLivraison;
        private ToolStripMenuItem afislToolStripMenuItem;
        private ToolStripMenuItem neerlandaisToolStripMenuItem;
        private RadioButton rbLivraisonNosSoins;
        private RadioButton rbTransportClient;
        private Label lb_datelistedtp;
        private ToolStripMenuItem rechercheBP;
        private ToolStripMenuItem Suppression_Action_Manuel;
        private ToolStripMenuItem buttonImportExcel;

        /// <summary>
        /// Takes the activation checker, usage statistics and update objects from the caller;
        /// `activ.isVolume()` picks the logo in the non-EE branch below.
        /// </summary>
        public FM_Tableau(ActivationChecking activ, Stat stat, Update _update)
        {
            // Must run first: every control touched below is created here, and setting a colour or
            // visibility on a null control would throw.
            InitializeComponent();
            this.winReg = S_WinReg.Instance;
            this.tarifsGae = new TarifsGAE2();
            // Depends on `GetBasePays()`, so the profile path is fixed once per form instance.
            this.cheminBddProfil = this.nomBddProfil + GetBasePays();
            tarifsGae.init();
            this.activ = activ;
            this.stat = stat;
            this.update = _update;
            this.notifications = S_Notifications.Instance;
            // Each `SaveFmSize` is keyed by a fixed name; the same three objects are written back
            // in `SaveNoemiEnvironment`.
            saveFmSizeVol = new SaveFmSize("FmVolumeSize");
            saveFmSizeTecVol = new SaveFmSize("FmTaldaNorSize");
            saveFmSizeTecCal = new SaveFmSize("FmTecCalculSize");
            this.SavePrintParameters = Noemi.Presentation.SavePrintParameters.getUserPrintParm();
            // The timer is created and wired here; nothing in the constructor starts it.
            timerBugDataSourceDgv = new Timer();
            timerBugDataSourceDgv.Interval = 1;
            timerBugDataSourceDgv.Tick += timerBugDataSourceDgv_Tick;
            this.Text = Constante.societe_app3DVersion;
            // Exact, case-sensitive string comparison: only "EE" selects the blue branding, and
            // any other value, empty included, gets the yellow branding.
            if (Constante.societe == "EE")
            {
                colorEdition = Color.FromArgb(153, 204, 255);
                colorRows = Color.FromArgb(239, 245, 255);
                ToolBox.loadPictureBox(pb_Logo, Constante.logoPath);
                pb_logo3D.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\logo_noemiBIM_EE.png");
                MenuStrip_Appli.BackgroundImage = Properties.Resources.degrade_ee;
                this.BackgroundImage = Properties.Resources.degrade_ee;
                pb_ouvrir.Image = Properties.Resources.ouvrir_ent;
                panelPoids.BackColor = Color.AliceBlue;
                dgv_Plans.BackgroundColor = Color.AliceBlue;
                dgv_Plans.RowHeadersDefaultCellStyle.BackColor = Color.FromArgb(220, 230, 250);
                dgv_Pieces.BackgroundColor = Color.AliceBlue;
                dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(220, 230, 250);
                // The same sixteen editable boxes are coloured in both branches; a new editable
                // field needs adding to both lists to keep the editing colour consistent.
                tb_client.BackColor = colorEdition;
                tb_Chantier.BackColor = colorEdition;
                tb_Dossier.BackColor = colorEdition;
                tb_Ouvrage.BackColor = colorEdition;
                tb_Plan.BackColor = colorEdition;
                tb_RemiseLoc.BackColor = colorEdition;
                tb_RemiseVente.BackColor = colorEdition;
                tb_Ratio.BackColor = colorEdition;
                tb_TransportLoc.BackColor = colorEdition;
                tb_TransportVente.BackColor = colorEdition;
                tb_TransportPrixTonne.BackColor = colorEdition;
                tb_Observations.BackColor = colorEdition;
                tb_DatePrevueLivraison.BackColor = colorEdition;
                tb_Auteur.BackColor = colorEdition;
                cbb_designation.BackColor = colorEdition;
                cbb_ref.BackColor = colorEdition;
                this.Icon = Properties.Resources.ico_noemi_EE;
                this.exporterNOEMI2DToolStripMenuItem.Image = Properties.Resources.logo_noemi_EE;
                this.exporterNOEMI2DToolStripMenuItem1.Image = Properties.Resources.logo_noemi_EE;
                this.noemi2dToolStripMenuItem.Image = Properties.Resources.logo_noemi_EE;
                this.tourechafToolStripMenuItem.Image = Properties.Resources.NT_TEC_EE;
                // EE hides a set of product menus and the tutorial label. `longueurPoutrelles`
                // hidden here can be shown again by the domain check further down, which runs
                // later and wins.
                this.belrirelToolStripMenuItem.Visible = false;
                this.millsTourToolStripMenuItem.Visible = false;
                this.tourechelleToolStripMenuItem.Visible = false;
                this.touretaiToolStripMenuItem.Visible = false;
                this.millsPlatoToolStripMenuItem.Visible = false;
                this.millsPanoToolStripMenuItem.Visible = false;
                this.talsavikMillsToolStripMenuItem.Visible = false;
                this.escalierDeChantierToolStripMenuItem.Visible = false;
                this.escalierPublicToolStripMenuItem.Visible = false;
                this.pyloneEtCintreToolStripMenuItem.Visible = false;
                this.tiroirMillsToolStripMenuItem.Visible = false;
                this.longueurPoutrelles.Visible = false;
                this.tUTONOEMIBIMToolStripMenuItem.Visible = false;
                this.labelTuto.Visible = false;
            }
            else
            {
                colorEdition = Color.FromArgb(255, 255, 195);
                colorRows = Color.FromArgb(255, 255, 240);
                // Shows the "pro" logo when `activ.isVolume()` is true, and the standard logo
                // otherwise.
                if (activ.isVolume())
                {
                    ToolBox.loadPictureBox(pb_Logo, Constante.CheminResource + "\\MI\\logo_noemiBIM_MI_pro.png");
                }
                else
                {
                    ToolBox.loadPictureBox(pb_Logo, Constante.CheminResource + "\\MI\\logo_noemiBIM_MI.png");
                }
                pb_logo3D.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.logoPath);
                // Clears any designer background image so the flat `BackColor` set next is what
                // shows.
                this.BackgroundImage = null;
                this.BackColor = Color.FromArgb(242, 243, 245);
                pb_ouvrir.Image = Properties.Resources.ouvrir_mills;
                panelPoids.BackColor = Color.FromArgb(255, 255, 230);
                dgv_Plans.BackgroundColor = Color.FromArgb(255, 255, 255);
                dgv_Plans.RowHeadersDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 215);
                dgv_Pieces.BackgroundColor = Color.FromArgb(255, 255, 255);
                dgv_Pieces.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 215);
                tb_client.BackColor = colorEdition;
                tb_Chantier.BackColor = colorEdition;
                tb_Dossier.BackColor = colorEdition;
                tb_Ouvrage.BackColor = colorEdition;
                tb_Plan.BackColor = colorEdition;
                tb_RemiseLoc.BackColor = colorEdition;
                tb_RemiseVente.BackColor = colorEdition;
                tb_Ratio.BackColor = colorEdition;
                tb_TransportLoc.BackColor = colorEdition;
                tb_TransportVente.BackColor = colorEdition;
                tb_TransportPrixTonne.BackColor = colorEdition;
                tb_Observations.BackColor = colorEdition;
                tb_DatePrevueLivraison.BackColor = colorEdition;
                tb_Auteur.BackColor = colorEdition;
                cbb_designation.BackColor = colorEdition;
                cbb_ref.BackColor = colorEdition;
                this.Icon = Properties.Resources.ico_noemi_MI;
                this.exporterNOEMI2DToolStripMenuItem.Image = Properties.Resources.logo_noemi_MI;
                this.exporterNOEMI2DToolStripMenuItem1.Image = Properties.Resources.logo_noemi_MI;
                this.noemi2dToolStripMenuItem.Image = Properties.Resources.logo_noemi_MI;
                this.tourechafToolStripMenuItem.Image = Properties.Resources.NT_TEC_MI_16;
                // The non-EE branch hides a different set of menus, so every menu item is visible
                // under at most one of the two branches.
                this.alsazoToolStripMenuItem.Visible = false;
                this.helicrabToolStripMenuItem.Visible = false;
                this.circulaireToolStripMenuItem.Visible = false;
                this.crabetaiToolStripMenuItem.Visible = false;
                this.crabtourToolStripMenuItem.Visible = false;
                this.commandeToolStripMenuItem.Visible = false;
                // Only the separator is hidden here; the licence menu item itself is hidden on
                // that domain for every company, in the domain check below.
                if (ToolBox.isELMERODomain())
                {
                    this.licenceToolStripSeparator.Visible = false;
                }
                // Set explicitly because the EE branch hides it; each branch states its own value.
                this.labelTuto.Visible = true;
            }

            // Runs after the colours are chosen, because it colours `dgv_Plans` rows with
            // `colorEdition`; `detection_langue` follows, once the grid and menus exist.
            Initialisation();
            detection_langue();



            // For example, for company "EE" on the ELMERO domain, `longueurPoutrelles` is hidden
            // at the EE branch and then shown here. On another domain it stays hidden and all GAE2
            // menus disappear.
            if (ToolBox.isELMERODomain())
            {
                this.licenceToolStripMenuItem.Visible = false;
                this.longueurPoutrelles.Visible = true;
            }
            else
            {
                this.GAEToolStripMenuItem.Visible = false;
                this.stockGAE2ToolStripMenuItem.Visible = false;
                this.rotationStockToolStripMenuItem.Visible = false;
                this.toolStripSeparatorGAE2.Visible = false;
                this.transfertGAE2ToolStripMenuItem.Visible = false;
                this.stockGAE2ToolStripMenuItem1.Visible = false;
                this.afislToolStripMenuItem.Visible = false;
                this.rechercheBP.Visible = false;
                this.buttonRechercheAffaire.Visible = false;
                // The case-search button is hidden off the domain, so the case text box gets a
                // fixed width of 180 instead.
                this.tb_Dossier.Width = 180;
                this.longueurPoutrelles.Visible = false;
            }

            // When the `Outlook.Application` ProgID resolves to no type, both "send by mail" items
            // and their separator are hidden.
            if (ToolBox.typeFromProgID("Outlook.Application") == null)
            {
                this.m_envoyerParMailToolStripMenuItem.Visible = false;
                this.envoyerParMailToolStripMenuItem.Visible = false;
                this.mailToolStripSeparator.Visible = false;
            }

            // Visible exactly when `ToolBox.isEMI()` is true, whatever branch ran above.
            this.changerTarifsToolStripMenuItem.Visible = ToolBox.isEMI();
        }

        /// <summary>
        /// Builds an empty list, loads the part sources, prepares the four fixed `dgv_Plans` rows
        /// and creates the first structure with its button. Any exception is caught, shown and
        /// pushed as a `NoemiError`, and the form keeps whatever state was reached before the
        /// failure.
        /// </summary>
        private void Initialisation()
        {
            try
            {

                MaListe = new om_Liste();
                // The date picker starts from the new list's own date, not from the designer
                // value.
                dtp_Date.Value = MaListe.date;

                // Part lists are refreshed before the combo boxes and before the structure below
                // is built from `Piece_collec_All`.
                maj_listes_pieces();
                majCbbPieceCollec();

                //preremplissage du tableau
                dgv_Plans.Rows.Add(4);
                dgv_Plans.Rows[0].HeaderCell.Value = maRM.GetString("Commentaire");
                dgv_Plans.Rows[0].DefaultCellStyle.BackColor = colorEdition;
                // `Tag` keeps a fixed key, while `Value` holds the translated header from `maRM`;
                // the two can differ from one language to another.
                dgv_Plans.Rows[0].HeaderCell.Tag = "Commentaire";
                dgv_Plans.Rows[1].HeaderCell.Value = maRM.GetString("Materiel");
                dgv_Plans.Rows[1].DefaultCellStyle.BackColor = Color.White;
                dgv_Plans.Rows[1].HeaderCell.Tag = "Materiel";
                dgv_Plans.Rows[2].HeaderCell.Value = maRM.GetString("Nb");
                dgv_Plans.Rows[2].DefaultCellStyle.BackColor = colorEdition;
                dgv_Plans.Rows[2].HeaderCell.Tag = "Nb";
                dgv_Plans.Rows[3].HeaderCell.Value = maRM.GetString("Poids");
                dgv_Plans.Rows[3].DefaultCellStyle.BackColor = Color.White;
                dgv_Plans.Rows[3].HeaderCell.Tag = "Poids";

                //fond du bouton de masquage des lignes
                pb_MasquerDGR.Image = Properties.Resources.masquerLigne;

                // First structure: index 0, named "Structure A", count 1, sharing the list's
                // `MonDecompte`. `AjoutBouton(0)` uses the same index 0 as the structure's button.
                om_Structure struc = new om_Structure(0, Piece_collec_All, MaListe.MonDecompte);
                struc.NomStructure = "Structure A";
                struc.NbStructures = 1;
                MaListe.MesStructures.Add(struc);
                AjoutBouton(0);

                // Grid loading and button enabling come last, once the list holds its structure.
                ChargerDgvPlans();

                EnableButtons();
            }
            catch (Exception e)
            {
                // Reports the translated message, the method name and the exception text; the
                // error is both displayed and pushed.
                var error = new NoemiError(maRM.GetString("ErreurChargementForm"), "Noemi.FM_Tableau.Initialisation()", e.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// Load handler: counts one more opening in `stat.nb3dOpen`, then sets the parts grid
        /// source before filling, filtering and summarising it, in that order.
        /// </summary>
        private void Tableau_Load(object sender, EventArgs e)
        {
            stat.nb3dOpen++;
            majSourceDgvPieces();
            RemplirDgvPieces();
            filterRows();
            RemplirResume();
            // The handler is attached to the shared notifications instance, and
            // `refreshNotifications` runs once so the current state appears without waiting for a
            // change event.
            notifications.NotificationsListeChanged += NotificationsListeChanged;
            refreshNotifications();
        }

        /// <summary>
        /// Closing handler: `isExit` decides the outcome. When it returns false, `e.Cancel` keeps
        /// the window open and nothing is saved.
        /// </summary>
        private void Tableau_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (isExit())
            {
                SaveNoemiEnvironment();
            }
            else
            {
                e.Cancel = true;

            }
        }

        /// <summary>
        /// Saves user data (prices, then references), the three window sizes, print settings and
        /// local statistics. It then deletes temporary DXF files and closes the 3D viewer if one
        /// was started.
        /// </summary>
        private void SaveNoemiEnvironment()
        {
            SavePrixUser();
            SaveRefUser();
            saveFmSizeVol.writeFmSize();
            saveFmSizeTecVol.writeFmSize();
            saveFmSizeTecCal.writeFmSize();
            // Static call on `SavePrintParameters`, passing the instance loaded with
            // `getUserPrintParm()` in the constructor.
            Noemi.Presentation.SavePrintParameters.setUserPrintParm(this.SavePrintParameters);
            stat.enregistrerLocal();
            SupprimerDXFTemp();
            if (viewer3D != null)
            {
                // Skipped when no viewer was launched, since `viewer3D` is still null in that
                // case.
                viewer3D.Close();
            }
        }

        /// <summary>
        /// Public entry point that acts as a click on the first control in `pan_boutons`, passing
        /// it as sender. With an empty panel it does nothing.
        /// </summary>
        public void showChoixMateriel()
        {
            if (pan_boutons.Controls.Count > 0)
            {
                bt_nouveau_Click(pan_boutons.Controls[0], new EventArgs());
            }
        }

    }
}
