namespace Noemi.Presentation
{
    using System.Drawing;
    using System.Windows.Forms;

    public partial class FM_Tableau
    {
        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Tableau));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle17 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle18 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle19 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle20 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle21 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle22 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.dgv_Pieces = new Noemi.Presentation.DoubleBufferedDataGridView();
            this.Famille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SousFamille = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DateTarVente = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DateTarLoc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TarifVente = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TarifLoc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.LibPieces = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.RefPieces = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Poids = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Total = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.UnitA = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TotA = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CM_clique_droit_liste = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.copierToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.ajouterPieceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.exporterLaListePDFToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exporterLaListeExcelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exporterNOEMI2DToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.mailToolStripSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.envoyerParMailToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tarifToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.venteLocToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.VLSupprimerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.VLRestaurerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.venteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.venteSupprimerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.venteRestaurerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.locationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.locSupprimerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.locRestaurerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.RestaurerReferenceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparatorGAE2 = new System.Windows.Forms.ToolStripSeparator();
            this.transfertGAE2ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemBonPrepa = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItemSpecifNormale = new System.Windows.Forms.ToolStripMenuItem();
            this.stockGAE2ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.Suppression_Action_Manuel = new System.Windows.Forms.ToolStripMenuItem();
            this.groupBoxObservation = new System.Windows.Forms.GroupBox();
            this.tb_Observations = new System.Windows.Forms.TextBox();
            this.groupBoxInformationBP = new System.Windows.Forms.GroupBox();
            this.lb_datelistedtp = new System.Windows.Forms.Label();
            this.rbLivraisonNosSoins = new System.Windows.Forms.RadioButton();
            this.rbTransportClient = new System.Windows.Forms.RadioButton();
            this.lb_datePrevueLivraison = new System.Windows.Forms.Label();
            this.tb_Auteur = new System.Windows.Forms.TextBox();
            this.dtp_Date = new System.Windows.Forms.DateTimePicker();
            this.tb_DatePrevueLivraison = new System.Windows.Forms.TextBox();
            this.lb_Auteur = new System.Windows.Forms.Label();
            this.changerTarifsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.grpb_Client = new System.Windows.Forms.GroupBox();
            this.buttonRechercheAffaire = new System.Windows.Forms.Button();
            this.tb_Ouvrage = new System.Windows.Forms.TextBox();
            this.lb_dossier = new System.Windows.Forms.Label();
            this.lb_ouvrage = new System.Windows.Forms.Label();
            this.tb_Dossier = new System.Windows.Forms.TextBox();
            this.tb_Plan = new System.Windows.Forms.TextBox();
            this.lb_Plan = new System.Windows.Forms.Label();
            this.tb_Chantier = new System.Windows.Forms.TextBox();
            this.lb_Chantier = new System.Windows.Forms.Label();
            this.tb_client = new System.Windows.Forms.TextBox();
            this.lb_client = new System.Windows.Forms.Label();
            this.MenuStrip_Appli = new System.Windows.Forms.MenuStrip();
            this.menu_Appli = new System.Windows.Forms.ToolStripMenuItem();
            this.nouvelleListeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_ouvrir = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_enregistrer = new System.Windows.Forms.ToolStripMenuItem();
            this.imprimerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_envoyerParMailToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.supprTarifVenteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.supprTarifLocToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.restaurerTarifToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.menu_Quitter = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_edition = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_copier = new System.Windows.Forms.ToolStripMenuItem();
            this.exportationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_exporter_liste_PDF = new System.Windows.Forms.ToolStripMenuItem();
            this.menu_exporter_liste_excel = new System.Windows.Forms.ToolStripMenuItem();
            this.exporterNOEMI2DToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.outilsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.noemi2dToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.langueToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.francaisToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.bresilienToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.anglaisToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.neerlandaisToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.logoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.parametresNOEMIToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.profilToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.installerACADToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.noticesTechniquesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.alsazoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helicrabToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.circulaireToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tourechafToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.crabetaiToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.crabtourToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tourechelleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.millsTourToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.touretaiToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pyloneEtCintreToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.millsPanoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.belrirelToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.talsavikMillsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.escalierDeChantierToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.escalierPublicToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.millsPlatoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tiroirMillsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.GAEToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.bonDePrépaToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.spécifNormaleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.stockGAE2ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rotationStockToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.afislToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rechercheBP = new System.Windows.Forms.ToolStripMenuItem();
            this.aProposToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.noteDeVersionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.forcerLaMiseAJourToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.licenceToolStripSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.licenceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.commandeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.tUTONOEMIBIMToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aProposToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.notificationsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sfdNOEMI = new System.Windows.Forms.SaveFileDialog();
            this.ofdNOEMI = new System.Windows.Forms.OpenFileDialog();
            this.cbb_ref = new System.Windows.Forms.ComboBox();
            this.cbb_designation = new System.Windows.Forms.ComboBox();
            this.pan_boutons = new System.Windows.Forms.Panel();
            this.CM_Options = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.copierToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.collerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.collerListeDesPiècesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.insererColonneCopieeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ajoutColManToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.buttonImportExcel = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.enregistrerLePlanToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exportPlanNOEMIRevitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exportplanNOEMISketchUpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.insererDecompteExistantToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.verouillerColonneToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pb_ouvrir = new System.Windows.Forms.PictureBox();
            this.pb_Imprimer = new System.Windows.Forms.PictureBox();
            this.pb_pdf = new System.Windows.Forms.PictureBox();
            this.pb_Logo = new System.Windows.Forms.PictureBox();
            this.tt_BT = new System.Windows.Forms.ToolTip(this.components);
            this.pb_MasquerDGR = new System.Windows.Forms.PictureBox();
            this.pb_enregistrer = new System.Windows.Forms.PictureBox();
            this.pb_addPiece2 = new System.Windows.Forms.PictureBox();
            this.pb_addPiece1 = new System.Windows.Forms.PictureBox();
            this.pb_paramProfil = new System.Windows.Forms.PictureBox();
            this.longueurPoutrelles = new System.Windows.Forms.PictureBox();
            this.lb_PoidsTotal = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.tb_TransportVente = new System.Windows.Forms.TextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.lb_PrixVenteReduit = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.tb_RemiseVente = new System.Windows.Forms.TextBox();
            this.tb_RemiseLoc = new System.Windows.Forms.TextBox();
            this.lb_PrixlocReduit = new System.Windows.Forms.Label();
            this.tb_TransportLoc = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lb_Vente = new System.Windows.Forms.Label();
            this.lb_Location = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.label12 = new System.Windows.Forms.Label();
            this.tb_TransportPrixTonne = new System.Windows.Forms.TextBox();
            this.lb_PrixTonne = new System.Windows.Forms.Label();
            this.tb_Ratio = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.lbl_DatePrix = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.dgv_Plans = new Noemi.Presentation.DoubleBufferedDataGridView();
            this.Plan0 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pb_logo3D = new System.Windows.Forms.PictureBox();
            this.lb_addPiece = new System.Windows.Forms.Label();
            this.panelPoids = new System.Windows.Forms.Panel();
            this.labelTuto = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).BeginInit();
            this.CM_clique_droit_liste.SuspendLayout();
            this.groupBoxObservation.SuspendLayout();
            this.groupBoxInformationBP.SuspendLayout();
            this.grpb_Client.SuspendLayout();
            this.MenuStrip_Appli.SuspendLayout();
            this.CM_Options.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_ouvrir)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Imprimer)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_pdf)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Logo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_MasquerDGR)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_enregistrer)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_addPiece2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_addPiece1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_paramProfil)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.longueurPoutrelles)).BeginInit();
            this.tableLayoutPanel1.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Plans)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_logo3D)).BeginInit();
            this.panelPoids.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.dgv_Pieces);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent;
            this.splitContainer1.Panel2.Controls.Add(this.groupBoxObservation);
            this.splitContainer1.Panel2.Controls.Add(this.groupBoxInformationBP);
            // 
            // dgv_Pieces
            // 
            this.dgv_Pieces.AllowUserToAddRows = false;
            this.dgv_Pieces.AllowUserToDeleteRows = false;
            this.dgv_Pieces.AllowUserToResizeColumns = false;
            this.dgv_Pieces.AllowUserToResizeRows = false;
            this.dgv_Pieces.BackgroundColor = System.Drawing.Color.AliceBlue;
            this.dgv_Pieces.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(220)))), ((int)(((byte)(255)))));
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgv_Pieces.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            resources.ApplyResources(this.dgv_Pieces, "dgv_Pieces");
            this.dgv_Pieces.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgv_Pieces.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Famille,
            this.SousFamille,
            this.DateTarVente,
            this.DateTarLoc,
            this.TarifVente,
            this.TarifLoc,
            this.LibPieces,
            this.RefPieces,
            this.Poids,
            this.Total,
            this.UnitA,
            this.TotA});
            this.dgv_Pieces.ContextMenuStrip = this.CM_clique_droit_liste;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.Red;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgv_Pieces.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgv_Pieces.EnableHeadersVisualStyles = false;
            this.dgv_Pieces.Name = "dgv_Pieces";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgv_Pieces.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgv_Pieces.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.White;
            this.dgv_Pieces.RowsDefaultCellStyle = dataGridViewCellStyle5;
            this.dgv_Pieces.RowTemplate.Height = 24;
            this.dgv_Pieces.StandardTab = true;
            this.dgv_Pieces.TabStop = false;
            this.dgv_Pieces.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellClick);
            this.dgv_Pieces.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellEndEdit);
            this.dgv_Pieces.CellMouseEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellMouseEnter);
            this.dgv_Pieces.CellMouseLeave += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellMouseLeave);
            this.dgv_Pieces.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.dgv_Pieces_CellParsing);
            this.dgv_Pieces.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.dgv_Pieces_CellValidating);
            this.dgv_Pieces.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Pieces_CellValueChanged);
            this.dgv_Pieces.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgv_Pieces_Scroll);
            this.dgv_Pieces.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.dgv_Pieces_KeyPress);
            this.dgv_Pieces.KeyUp += new System.Windows.Forms.KeyEventHandler(this.dgv_Pieces_KeyUp);
            // 
            // Famille
            // 
            this.Famille.DataPropertyName = "Famille";
            this.Famille.Frozen = true;
            resources.ApplyResources(this.Famille, "Famille");
            this.Famille.Name = "Famille";
            this.Famille.ReadOnly = true;
            this.Famille.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // SousFamille
            // 
            this.SousFamille.DataPropertyName = "SousFamille";
            this.SousFamille.Frozen = true;
            resources.ApplyResources(this.SousFamille, "SousFamille");
            this.SousFamille.Name = "SousFamille";
            this.SousFamille.ReadOnly = true;
            this.SousFamille.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // DateTarVente
            // 
            this.DateTarVente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle6.Format = "N2";
            dataGridViewCellStyle6.NullValue = null;
            this.DateTarVente.DefaultCellStyle = dataGridViewCellStyle6;
            this.DateTarVente.Frozen = true;
            resources.ApplyResources(this.DateTarVente, "DateTarVente");
            this.DateTarVente.Name = "DateTarVente";
            this.DateTarVente.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // DateTarLoc
            // 
            this.DateTarLoc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle7.Format = "N2";
            dataGridViewCellStyle7.NullValue = null;
            this.DateTarLoc.DefaultCellStyle = dataGridViewCellStyle7;
            this.DateTarLoc.Frozen = true;
            resources.ApplyResources(this.DateTarLoc, "DateTarLoc");
            this.DateTarLoc.Name = "DateTarLoc";
            this.DateTarLoc.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // TarifVente
            // 
            this.TarifVente.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.TarifVente.DataPropertyName = "PrixVenteHT";
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle12.Format = "N2";
            this.TarifVente.DefaultCellStyle = dataGridViewCellStyle12;
            this.TarifVente.FillWeight = 66.65807F;
            this.TarifVente.Frozen = true;
            resources.ApplyResources(this.TarifVente, "TarifVente");
            this.TarifVente.Name = "TarifVente";
            this.TarifVente.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // TarifLoc
            // 
            this.TarifLoc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.TarifLoc.DataPropertyName = "PrixLocHT";
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle13.Format = "N2";
            dataGridViewCellStyle13.NullValue = null;
            this.TarifLoc.DefaultCellStyle = dataGridViewCellStyle13;
            this.TarifLoc.FillWeight = 75.01672F;
            this.TarifLoc.Frozen = true;
            resources.ApplyResources(this.TarifLoc, "TarifLoc");
            this.TarifLoc.Name = "TarifLoc";
            this.TarifLoc.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // LibPieces
            // 
            this.LibPieces.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.LibPieces.DataPropertyName = "Designation";
            this.LibPieces.FillWeight = 187.9769F;
            this.LibPieces.Frozen = true;
            resources.ApplyResources(this.LibPieces, "LibPieces");
            this.LibPieces.Name = "LibPieces";
            this.LibPieces.ReadOnly = true;
            this.LibPieces.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // RefPieces
            // 
            this.RefPieces.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.RefPieces.DataPropertyName = "RefUser";
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.RefPieces.DefaultCellStyle = dataGridViewCellStyle14;
            this.RefPieces.FillWeight = 98.88412F;
            this.RefPieces.Frozen = true;
            resources.ApplyResources(this.RefPieces, "RefPieces");
            this.RefPieces.Name = "RefPieces";
            this.RefPieces.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // Poids
            // 
            this.Poids.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Poids.DataPropertyName = "Poids";
            dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle15.Format = "N3";
            dataGridViewCellStyle15.NullValue = null;
            this.Poids.DefaultCellStyle = dataGridViewCellStyle15;
            this.Poids.FillWeight = 82.72965F;
            this.Poids.Frozen = true;
            resources.ApplyResources(this.Poids, "Poids");
            this.Poids.Name = "Poids";
            this.Poids.ReadOnly = true;
            this.Poids.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // Total
            // 
            this.Total.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle16.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle16.ForeColor = System.Drawing.Color.Red;
            dataGridViewCellStyle16.Format = "N0";
            dataGridViewCellStyle16.NullValue = null;
            this.Total.DefaultCellStyle = dataGridViewCellStyle16;
            this.Total.FillWeight = 89.84672F;
            this.Total.Frozen = true;
            resources.ApplyResources(this.Total, "Total");
            this.Total.Name = "Total";
            this.Total.ReadOnly = true;
            this.Total.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // UnitA
            // 
            this.UnitA.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle17.Format = "N0";
            dataGridViewCellStyle17.NullValue = null;
            this.UnitA.DefaultCellStyle = dataGridViewCellStyle17;
            this.UnitA.FillWeight = 40F;
            resources.ApplyResources(this.UnitA, "UnitA");
            this.UnitA.Name = "UnitA";
            this.UnitA.ReadOnly = true;
            this.UnitA.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.UnitA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // TotA
            // 
            this.TotA.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle18.Format = "N0";
            this.TotA.DefaultCellStyle = dataGridViewCellStyle18;
            this.TotA.FillWeight = 40F;
            resources.ApplyResources(this.TotA, "TotA");
            this.TotA.Name = "TotA";
            this.TotA.ReadOnly = true;
            this.TotA.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // CM_clique_droit_liste
            // 
            this.CM_clique_droit_liste.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.copierToolStripMenuItem1,
            this.toolStripSeparator4,
            this.ajouterPieceToolStripMenuItem,
            this.toolStripSeparator9,
            this.exporterLaListePDFToolStripMenuItem,
            this.exporterLaListeExcelToolStripMenuItem,
            this.exporterNOEMI2DToolStripMenuItem1,
            this.mailToolStripSeparator,
            this.envoyerParMailToolStripMenuItem,
            this.toolStripSeparator3,
            this.tarifToolStripMenuItem,
            this.RestaurerReferenceToolStripMenuItem,
            this.toolStripSeparatorGAE2,
            this.transfertGAE2ToolStripMenuItem,
            this.stockGAE2ToolStripMenuItem1,
            this.Suppression_Action_Manuel});
            this.CM_clique_droit_liste.Name = "CM_clique_droit_liste";
            resources.ApplyResources(this.CM_clique_droit_liste, "CM_clique_droit_liste");
            this.CM_clique_droit_liste.Opening += new System.ComponentModel.CancelEventHandler(this.CM_clique_droit_liste_Opening);
            // 
            // copierToolStripMenuItem1
            // 
            this.copierToolStripMenuItem1.Image = global::Noemi.Properties.Resources.copier_16;
            this.copierToolStripMenuItem1.Name = "copierToolStripMenuItem1";
            resources.ApplyResources(this.copierToolStripMenuItem1, "copierToolStripMenuItem1");
            this.copierToolStripMenuItem1.Click += new System.EventHandler(this.copierContextToolStripMenuItem1_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            // 
            // ajouterPieceToolStripMenuItem
            // 
            this.ajouterPieceToolStripMenuItem.Image = global::Noemi.Properties.Resources.boulon;
            this.ajouterPieceToolStripMenuItem.Name = "ajouterPieceToolStripMenuItem";
            resources.ApplyResources(this.ajouterPieceToolStripMenuItem, "ajouterPieceToolStripMenuItem");
            this.ajouterPieceToolStripMenuItem.Click += new System.EventHandler(this.ajouterPieceToolStripMenuItem_Click);
            // 
            // toolStripSeparator9
            // 
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            resources.ApplyResources(this.toolStripSeparator9, "toolStripSeparator9");
            // 
            // exporterLaListePDFToolStripMenuItem
            // 
            this.exporterLaListePDFToolStripMenuItem.Image = global::Noemi.Properties.Resources.pdf_16;
            this.exporterLaListePDFToolStripMenuItem.Name = "exporterLaListePDFToolStripMenuItem";
            resources.ApplyResources(this.exporterLaListePDFToolStripMenuItem, "exporterLaListePDFToolStripMenuItem");
            this.exporterLaListePDFToolStripMenuItem.Click += new System.EventHandler(this.exporterLaListePDFContextToolStripMenuItem_Click);
            // 
            // exporterLaListeExcelToolStripMenuItem
            // 
            this.exporterLaListeExcelToolStripMenuItem.Image = global::Noemi.Properties.Resources.excel;
            this.exporterLaListeExcelToolStripMenuItem.Name = "exporterLaListeExcelToolStripMenuItem";
            resources.ApplyResources(this.exporterLaListeExcelToolStripMenuItem, "exporterLaListeExcelToolStripMenuItem");
            this.exporterLaListeExcelToolStripMenuItem.Click += new System.EventHandler(this.exporterLaListeExcelContextToolStripMenuItem_Click);
            // 
            // exporterNOEMI2DToolStripMenuItem1
            // 
            this.exporterNOEMI2DToolStripMenuItem1.Image = global::Noemi.Properties.Resources.logo_noemi_EE;
            this.exporterNOEMI2DToolStripMenuItem1.Name = "exporterNOEMI2DToolStripMenuItem1";
            resources.ApplyResources(this.exporterNOEMI2DToolStripMenuItem1, "exporterNOEMI2DToolStripMenuItem1");
            this.exporterNOEMI2DToolStripMenuItem1.Click += new System.EventHandler(this.exporterNOEMI2DToolStripMenuItem1_Click);
            // 
            // mailToolStripSeparator
            // 
            this.mailToolStripSeparator.Name = "mailToolStripSeparator";
            resources.ApplyResources(this.mailToolStripSeparator, "mailToolStripSeparator");
            // 
            // envoyerParMailToolStripMenuItem
            // 
            this.envoyerParMailToolStripMenuItem.Image = global::Noemi.Properties.Resources.email_16;
            this.envoyerParMailToolStripMenuItem.Name = "envoyerParMailToolStripMenuItem";
            resources.ApplyResources(this.envoyerParMailToolStripMenuItem, "envoyerParMailToolStripMenuItem");
            this.envoyerParMailToolStripMenuItem.Click += new System.EventHandler(this.envoyerParMailToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // tarifToolStripMenuItem
            // 
            this.tarifToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.venteLocToolStripMenuItem,
            this.venteToolStripMenuItem,
            this.locationToolStripMenuItem});
            this.tarifToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarif_16;
            this.tarifToolStripMenuItem.Name = "tarifToolStripMenuItem";
            resources.ApplyResources(this.tarifToolStripMenuItem, "tarifToolStripMenuItem");
            // 
            // venteLocToolStripMenuItem
            // 
            this.venteLocToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.VLSupprimerToolStripMenuItem,
            this.VLRestaurerToolStripMenuItem});
            this.venteLocToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarif_16;
            this.venteLocToolStripMenuItem.Name = "venteLocToolStripMenuItem";
            resources.ApplyResources(this.venteLocToolStripMenuItem, "venteLocToolStripMenuItem");
            // 
            // VLSupprimerToolStripMenuItem
            // 
            this.VLSupprimerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifS_16;
            this.VLSupprimerToolStripMenuItem.Name = "VLSupprimerToolStripMenuItem";
            resources.ApplyResources(this.VLSupprimerToolStripMenuItem, "VLSupprimerToolStripMenuItem");
            this.VLSupprimerToolStripMenuItem.Click += new System.EventHandler(this.VLSupprimerToolStripMenuItem_Click);
            // 
            // VLRestaurerToolStripMenuItem
            // 
            this.VLRestaurerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifR_16;
            this.VLRestaurerToolStripMenuItem.Name = "VLRestaurerToolStripMenuItem";
            resources.ApplyResources(this.VLRestaurerToolStripMenuItem, "VLRestaurerToolStripMenuItem");
            this.VLRestaurerToolStripMenuItem.Click += new System.EventHandler(this.VLRestaurerToolStripMenuItem_Click);
            // 
            // venteToolStripMenuItem
            // 
            this.venteToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.venteSupprimerToolStripMenuItem,
            this.venteRestaurerToolStripMenuItem});
            this.venteToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifV_16;
            this.venteToolStripMenuItem.Name = "venteToolStripMenuItem";
            resources.ApplyResources(this.venteToolStripMenuItem, "venteToolStripMenuItem");
            // 
            // venteSupprimerToolStripMenuItem
            // 
            this.venteSupprimerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifS_16;
            this.venteSupprimerToolStripMenuItem.Name = "venteSupprimerToolStripMenuItem";
            resources.ApplyResources(this.venteSupprimerToolStripMenuItem, "venteSupprimerToolStripMenuItem");
            this.venteSupprimerToolStripMenuItem.Click += new System.EventHandler(this.venteSupprimerToolStripMenuItem_Click);
            // 
            // venteRestaurerToolStripMenuItem
            // 
            this.venteRestaurerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifR_16;
            this.venteRestaurerToolStripMenuItem.Name = "venteRestaurerToolStripMenuItem";
            resources.ApplyResources(this.venteRestaurerToolStripMenuItem, "venteRestaurerToolStripMenuItem");
            this.venteRestaurerToolStripMenuItem.Click += new System.EventHandler(this.venteRestaurerToolStripMenuItem_Click);
            // 
            // locationToolStripMenuItem
            // 
            this.locationToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.locSupprimerToolStripMenuItem,
            this.locRestaurerToolStripMenuItem});
            this.locationToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifL_16;
            this.locationToolStripMenuItem.Name = "locationToolStripMenuItem";
            resources.ApplyResources(this.locationToolStripMenuItem, "locationToolStripMenuItem");
            // 
            // locSupprimerToolStripMenuItem
            // 
            this.locSupprimerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifS_16;
            this.locSupprimerToolStripMenuItem.Name = "locSupprimerToolStripMenuItem";
            resources.ApplyResources(this.locSupprimerToolStripMenuItem, "locSupprimerToolStripMenuItem");
            this.locSupprimerToolStripMenuItem.Click += new System.EventHandler(this.locSupprimerToolStripMenuItem_Click);
            // 
            // locRestaurerToolStripMenuItem
            // 
            this.locRestaurerToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifR_16;
            this.locRestaurerToolStripMenuItem.Name = "locRestaurerToolStripMenuItem";
            resources.ApplyResources(this.locRestaurerToolStripMenuItem, "locRestaurerToolStripMenuItem");
            this.locRestaurerToolStripMenuItem.Click += new System.EventHandler(this.locRestaurerToolStripMenuItem_Click);
            // 
            // RestaurerReferenceToolStripMenuItem
            // 
            this.RestaurerReferenceToolStripMenuItem.Name = "RestaurerReferenceToolStripMenuItem";
            resources.ApplyResources(this.RestaurerReferenceToolStripMenuItem, "RestaurerReferenceToolStripMenuItem");
            this.RestaurerReferenceToolStripMenuItem.Click += new System.EventHandler(this.restaurerReferenceToolStripMenuItem_Click);
            // 
            // toolStripSeparatorGAE2
            // 
            this.toolStripSeparatorGAE2.Name = "toolStripSeparatorGAE2";
            resources.ApplyResources(this.toolStripSeparatorGAE2, "toolStripSeparatorGAE2");
            // 
            // transfertGAE2ToolStripMenuItem
            // 
            this.transfertGAE2ToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItemBonPrepa,
            this.toolStripMenuItemSpecifNormale});
            this.transfertGAE2ToolStripMenuItem.Name = "transfertGAE2ToolStripMenuItem";
            resources.ApplyResources(this.transfertGAE2ToolStripMenuItem, "transfertGAE2ToolStripMenuItem");
            this.transfertGAE2ToolStripMenuItem.Click += new System.EventHandler(this.transfertGAE2ToolStripMenuItem_Click);
            // 
            // toolStripMenuItemBonPrepa
            // 
            this.toolStripMenuItemBonPrepa.Name = "toolStripMenuItemBonPrepa";
            resources.ApplyResources(this.toolStripMenuItemBonPrepa, "toolStripMenuItemBonPrepa");
            this.toolStripMenuItemBonPrepa.Click += new System.EventHandler(this.toolStripMenuItemBonPrepa_Click);
            // 
            // toolStripMenuItemSpecifNormale
            // 
            this.toolStripMenuItemSpecifNormale.Name = "toolStripMenuItemSpecifNormale";
            resources.ApplyResources(this.toolStripMenuItemSpecifNormale, "toolStripMenuItemSpecifNormale");
            this.toolStripMenuItemSpecifNormale.Click += new System.EventHandler(this.toolStripMenuItemSpecifNormale_Click);
            // 
            // stockGAE2ToolStripMenuItem1
            // 
            this.stockGAE2ToolStripMenuItem1.Name = "stockGAE2ToolStripMenuItem1";
            resources.ApplyResources(this.stockGAE2ToolStripMenuItem1, "stockGAE2ToolStripMenuItem1");
            this.stockGAE2ToolStripMenuItem1.Click += new System.EventHandler(this.stockGAE2ToolStripMenuItem1_Click);
            // 
            // Suppression_Action_Manuel
            // 
            this.Suppression_Action_Manuel.Name = "Suppression_Action_Manuel";
            resources.ApplyResources(this.Suppression_Action_Manuel, "Suppression_Action_Manuel");
            this.Suppression_Action_Manuel.Click += new System.EventHandler(this.Suppression_Action_Manuel_Click);
            // 
            // groupBoxObservation
            // 
            resources.ApplyResources(this.groupBoxObservation, "groupBoxObservation");
            this.groupBoxObservation.Controls.Add(this.tb_Observations);
            this.groupBoxObservation.Name = "groupBoxObservation";
            this.groupBoxObservation.TabStop = false;
            // 
            // tb_Observations
            // 
            resources.ApplyResources(this.tb_Observations, "tb_Observations");
            this.tb_Observations.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.tb_Observations.Name = "tb_Observations";
            this.tb_Observations.TextChanged += new System.EventHandler(this.tb_Observations_TextChanged);
            // 
            // groupBoxInformationBP
            // 
            resources.ApplyResources(this.groupBoxInformationBP, "groupBoxInformationBP");
            this.groupBoxInformationBP.Controls.Add(this.lb_datelistedtp);
            this.groupBoxInformationBP.Controls.Add(this.rbLivraisonNosSoins);
            this.groupBoxInformationBP.Controls.Add(this.rbTransportClient);
            this.groupBoxInformationBP.Controls.Add(this.lb_datePrevueLivraison);
            this.groupBoxInformationBP.Controls.Add(this.tb_Auteur);
            this.groupBoxInformationBP.Controls.Add(this.dtp_Date);
            this.groupBoxInformationBP.Controls.Add(this.tb_DatePrevueLivraison);
            this.groupBoxInformationBP.Controls.Add(this.lb_Auteur);
            this.groupBoxInformationBP.Name = "groupBoxInformationBP";
            this.groupBoxInformationBP.TabStop = false;
            // 
            // lb_datelistedtp
            // 
            resources.ApplyResources(this.lb_datelistedtp, "lb_datelistedtp");
            this.lb_datelistedtp.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lb_datelistedtp.Name = "lb_datelistedtp";
            // 
            // rbLivraisonNosSoins
            // 
            resources.ApplyResources(this.rbLivraisonNosSoins, "rbLivraisonNosSoins");
            this.rbLivraisonNosSoins.Checked = true;
            this.rbLivraisonNosSoins.Name = "rbLivraisonNosSoins";
            this.rbLivraisonNosSoins.TabStop = true;
            this.rbLivraisonNosSoins.UseVisualStyleBackColor = true;
            this.rbLivraisonNosSoins.CheckedChanged += new System.EventHandler(this.rbLivraisonNosSoins_CheckedChanged);
            // 
            // rbTransportClient
            // 
            resources.ApplyResources(this.rbTransportClient, "rbTransportClient");
            this.rbTransportClient.Name = "rbTransportClient";
            this.rbTransportClient.UseVisualStyleBackColor = true;
            this.rbTransportClient.CheckedChanged += new System.EventHandler(this.rbTransportClient_CheckedChanged);
            // 
            // lb_datePrevueLivraison
            // 
            resources.ApplyResources(this.lb_datePrevueLivraison, "lb_datePrevueLivraison");
            this.lb_datePrevueLivraison.Name = "lb_datePrevueLivraison";
            // 
            // tb_Auteur
            // 
            resources.ApplyResources(this.tb_Auteur, "tb_Auteur");
            this.tb_Auteur.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.tb_Auteur.Name = "tb_Auteur";
            this.tb_Auteur.TextChanged += new System.EventHandler(this.tb_Auteur_TextChanged);
            this.tb_Auteur.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_Auteur_KeyUp);
            // 
            // dtp_Date
            // 
            this.dtp_Date.CalendarMonthBackground = System.Drawing.Color.White;
            this.dtp_Date.CalendarTitleBackColor = System.Drawing.SystemColors.ControlText;
            this.dtp_Date.CalendarTitleForeColor = System.Drawing.Color.White;
            resources.ApplyResources(this.dtp_Date, "dtp_Date");
            this.dtp_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtp_Date.MaxDate = new System.DateTime(2100, 12, 31, 0, 0, 0, 0);
            this.dtp_Date.MinDate = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            this.dtp_Date.Name = "dtp_Date";
            this.dtp_Date.Value = new System.DateTime(2023, 1, 5, 0, 0, 0, 0);
            // 
            // tb_DatePrevueLivraison
            // 
            resources.ApplyResources(this.tb_DatePrevueLivraison, "tb_DatePrevueLivraison");
            this.tb_DatePrevueLivraison.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.tb_DatePrevueLivraison.Name = "tb_DatePrevueLivraison";
            this.tb_DatePrevueLivraison.TextChanged += new System.EventHandler(this.tb_DatePrevueLivraison_TextChanged);
            this.tb_DatePrevueLivraison.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_DatePrevueLivraison_KeyUp);
            // 
            // lb_Auteur
            // 
            resources.ApplyResources(this.lb_Auteur, "lb_Auteur");
            this.lb_Auteur.Name = "lb_Auteur";
            // 
            // changerTarifsToolStripMenuItem
            // 
            this.changerTarifsToolStripMenuItem.Name = "changerTarifsToolStripMenuItem";
            resources.ApplyResources(this.changerTarifsToolStripMenuItem, "changerTarifsToolStripMenuItem");
            this.changerTarifsToolStripMenuItem.Click += new System.EventHandler(this.changerTarifsToolStripMenuItem_Click);
            // 
            // grpb_Client
            // 
            this.grpb_Client.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Client.Controls.Add(this.buttonRechercheAffaire);
            this.grpb_Client.Controls.Add(this.tb_Ouvrage);
            this.grpb_Client.Controls.Add(this.lb_dossier);
            this.grpb_Client.Controls.Add(this.lb_ouvrage);
            this.grpb_Client.Controls.Add(this.tb_Dossier);
            this.grpb_Client.Controls.Add(this.tb_Plan);
            this.grpb_Client.Controls.Add(this.lb_Plan);
            this.grpb_Client.Controls.Add(this.tb_Chantier);
            this.grpb_Client.Controls.Add(this.lb_Chantier);
            this.grpb_Client.Controls.Add(this.tb_client);
            this.grpb_Client.Controls.Add(this.lb_client);
            resources.ApplyResources(this.grpb_Client, "grpb_Client");
            this.grpb_Client.Name = "grpb_Client";
            this.grpb_Client.TabStop = false;
            // 
            // buttonRechercheAffaire
            // 
            this.buttonRechercheAffaire.BackColor = System.Drawing.Color.White;
            this.buttonRechercheAffaire.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.buttonRechercheAffaire, "buttonRechercheAffaire");
            this.buttonRechercheAffaire.Name = "buttonRechercheAffaire";
            this.buttonRechercheAffaire.UseVisualStyleBackColor = false;
            this.buttonRechercheAffaire.Click += new System.EventHandler(this.buttonRechercheAffaire_Click);
            // 
            // tb_Ouvrage
            // 
            this.tb_Ouvrage.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_Ouvrage, "tb_Ouvrage");
            this.tb_Ouvrage.Name = "tb_Ouvrage";
            this.tb_Ouvrage.TextChanged += new System.EventHandler(this.tb_Ouvrage_TextChanged);
            this.tb_Ouvrage.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_Ouvrage_KeyUp);
            // 
            // lb_dossier
            // 
            resources.ApplyResources(this.lb_dossier, "lb_dossier");
            this.lb_dossier.Name = "lb_dossier";
            // 
            // lb_ouvrage
            // 
            resources.ApplyResources(this.lb_ouvrage, "lb_ouvrage");
            this.lb_ouvrage.Name = "lb_ouvrage";
            // 
            // tb_Dossier
            // 
            this.tb_Dossier.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.tb_Dossier.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            resources.ApplyResources(this.tb_Dossier, "tb_Dossier");
            this.tb_Dossier.Name = "tb_Dossier";
            this.tb_Dossier.TextChanged += new System.EventHandler(this.tb_Dossier_TextChanged);
            this.tb_Dossier.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_Dossier_KeyUp);
            // 
            // tb_Plan
            // 
            this.tb_Plan.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_Plan, "tb_Plan");
            this.tb_Plan.Name = "tb_Plan";
            this.tb_Plan.TextChanged += new System.EventHandler(this.tb_Plan_TextChanged);
            this.tb_Plan.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_Plan_KeyUp);
            // 
            // lb_Plan
            // 
            resources.ApplyResources(this.lb_Plan, "lb_Plan");
            this.lb_Plan.Name = "lb_Plan";
            // 
            // tb_Chantier
            // 
            this.tb_Chantier.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_Chantier, "tb_Chantier");
            this.tb_Chantier.Name = "tb_Chantier";
            this.tb_Chantier.TextChanged += new System.EventHandler(this.tb_Chantier_TextChanged);
            this.tb_Chantier.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_Chantier_KeyUp);
            // 
            // lb_Chantier
            // 
            resources.ApplyResources(this.lb_Chantier, "lb_Chantier");
            this.lb_Chantier.Name = "lb_Chantier";
            // 
            // tb_client
            // 
            this.tb_client.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_client, "tb_client");
            this.tb_client.Name = "tb_client";
            this.tb_client.TextChanged += new System.EventHandler(this.tb_client_TextChanged);
            this.tb_client.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tb_client_KeyUp);
            // 
            // lb_client
            // 
            resources.ApplyResources(this.lb_client, "lb_client");
            this.lb_client.Name = "lb_client";
            // 
            // MenuStrip_Appli
            // 
            this.MenuStrip_Appli.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.MenuStrip_Appli, "MenuStrip_Appli");
            this.MenuStrip_Appli.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menu_Appli,
            this.menu_edition,
            this.exportationToolStripMenuItem,
            this.outilsToolStripMenuItem,
            this.noticesTechniquesToolStripMenuItem,
            this.changerTarifsToolStripMenuItem,
            this.GAEToolStripMenuItem,
            this.stockGAE2ToolStripMenuItem,
            this.rotationStockToolStripMenuItem,
            this.afislToolStripMenuItem,
            this.rechercheBP,
            this.aProposToolStripMenuItem,
            this.notificationsToolStripMenuItem});
            this.MenuStrip_Appli.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.MenuStrip_Appli.Name = "MenuStrip_Appli";
            this.MenuStrip_Appli.Stretch = false;
            // 
            // menu_Appli
            // 
            this.menu_Appli.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.nouvelleListeToolStripMenuItem,
            this.menu_ouvrir,
            this.menu_enregistrer,
            this.imprimerToolStripMenuItem,
            this.m_envoyerParMailToolStripMenuItem,
            this.toolStripSeparator1,
            this.supprTarifVenteToolStripMenuItem,
            this.supprTarifLocToolStripMenuItem,
            this.restaurerTarifToolStripMenuItem,
            this.toolStripSeparator8,
            this.menu_Quitter});
            this.menu_Appli.Name = "menu_Appli";
            resources.ApplyResources(this.menu_Appli, "menu_Appli");
            // 
            // nouvelleListeToolStripMenuItem
            // 
            this.nouvelleListeToolStripMenuItem.Image = global::Noemi.Properties.Resources.nouveau_16;
            this.nouvelleListeToolStripMenuItem.Name = "nouvelleListeToolStripMenuItem";
            resources.ApplyResources(this.nouvelleListeToolStripMenuItem, "nouvelleListeToolStripMenuItem");
            this.nouvelleListeToolStripMenuItem.Click += new System.EventHandler(this.nouvelleListeToolStripMenuItem_Click);
            // 
            // menu_ouvrir
            // 
            this.menu_ouvrir.BackColor = System.Drawing.SystemColors.Control;
            this.menu_ouvrir.Image = global::Noemi.Properties.Resources.mesDocuments;
            this.menu_ouvrir.Name = "menu_ouvrir";
            resources.ApplyResources(this.menu_ouvrir, "menu_ouvrir");
            this.menu_ouvrir.Click += new System.EventHandler(this.menu_ouvrir_Click);
            // 
            // menu_enregistrer
            // 
            this.menu_enregistrer.Image = global::Noemi.Properties.Resources.enregistrer_16;
            this.menu_enregistrer.Name = "menu_enregistrer";
            resources.ApplyResources(this.menu_enregistrer, "menu_enregistrer");
            this.menu_enregistrer.Click += new System.EventHandler(this.menu_enregistrer_Click);
            // 
            // imprimerToolStripMenuItem
            // 
            this.imprimerToolStripMenuItem.Image = global::Noemi.Properties.Resources.print_16;
            this.imprimerToolStripMenuItem.Name = "imprimerToolStripMenuItem";
            resources.ApplyResources(this.imprimerToolStripMenuItem, "imprimerToolStripMenuItem");
            this.imprimerToolStripMenuItem.Click += new System.EventHandler(this.imprimerToolStripMenuItem_Click);
            // 
            // m_envoyerParMailToolStripMenuItem
            // 
            this.m_envoyerParMailToolStripMenuItem.Image = global::Noemi.Properties.Resources.email_16;
            this.m_envoyerParMailToolStripMenuItem.Name = "m_envoyerParMailToolStripMenuItem";
            resources.ApplyResources(this.m_envoyerParMailToolStripMenuItem, "m_envoyerParMailToolStripMenuItem");
            this.m_envoyerParMailToolStripMenuItem.Click += new System.EventHandler(this.m_envoyerParMailToolStripMenuItem_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // supprTarifVenteToolStripMenuItem
            // 
            this.supprTarifVenteToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifV_16;
            this.supprTarifVenteToolStripMenuItem.Name = "supprTarifVenteToolStripMenuItem";
            resources.ApplyResources(this.supprTarifVenteToolStripMenuItem, "supprTarifVenteToolStripMenuItem");
            this.supprTarifVenteToolStripMenuItem.Click += new System.EventHandler(this.supprTarifVenteToolStripMenuItem_Click);
            // 
            // supprTarifLocToolStripMenuItem
            // 
            this.supprTarifLocToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifL_16;
            this.supprTarifLocToolStripMenuItem.Name = "supprTarifLocToolStripMenuItem";
            resources.ApplyResources(this.supprTarifLocToolStripMenuItem, "supprTarifLocToolStripMenuItem");
            this.supprTarifLocToolStripMenuItem.Click += new System.EventHandler(this.supprTarifLocToolStripMenuItem_Click);
            // 
            // restaurerTarifToolStripMenuItem
            // 
            this.restaurerTarifToolStripMenuItem.Image = global::Noemi.Properties.Resources.tarifR_16;
            this.restaurerTarifToolStripMenuItem.Name = "restaurerTarifToolStripMenuItem";
            resources.ApplyResources(this.restaurerTarifToolStripMenuItem, "restaurerTarifToolStripMenuItem");
            this.restaurerTarifToolStripMenuItem.Click += new System.EventHandler(this.restaurerTarifToolStripMenuItem_Click);
            // 
            // toolStripSeparator8
            // 
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            resources.ApplyResources(this.toolStripSeparator8, "toolStripSeparator8");
            // 
            // menu_Quitter
            // 
            this.menu_Quitter.Image = global::Noemi.Properties.Resources.exit_16;
            this.menu_Quitter.Name = "menu_Quitter";
            resources.ApplyResources(this.menu_Quitter, "menu_Quitter");
            this.menu_Quitter.Click += new System.EventHandler(this.menu_Quitter_Click);
            // 
            // menu_edition
            // 
            this.menu_edition.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menu_copier});
            this.menu_edition.Name = "menu_edition";
            resources.ApplyResources(this.menu_edition, "menu_edition");
            // 
            // menu_copier
            // 
            this.menu_copier.Image = global::Noemi.Properties.Resources.copier_16;
            this.menu_copier.Name = "menu_copier";
            resources.ApplyResources(this.menu_copier, "menu_copier");
            this.menu_copier.Click += new System.EventHandler(this.menu_copier_Click);
            // 
            // exportationToolStripMenuItem
            // 
            this.exportationToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menu_exporter_liste_PDF,
            this.menu_exporter_liste_excel,
            this.exporterNOEMI2DToolStripMenuItem});
            this.exportationToolStripMenuItem.Name = "exportationToolStripMenuItem";
            resources.ApplyResources(this.exportationToolStripMenuItem, "exportationToolStripMenuItem");
            // 
            // menu_exporter_liste_PDF
            // 
            this.menu_exporter_liste_PDF.Image = global::Noemi.Properties.Resources.pdf_16;
            this.menu_exporter_liste_PDF.Name = "menu_exporter_liste_PDF";
            resources.ApplyResources(this.menu_exporter_liste_PDF, "menu_exporter_liste_PDF");
            this.menu_exporter_liste_PDF.Click += new System.EventHandler(this.exporterLaListeEnPDFToolStripMenuItem_Click);
            // 
            // menu_exporter_liste_excel
            // 
            this.menu_exporter_liste_excel.Image = global::Noemi.Properties.Resources.excel;
            this.menu_exporter_liste_excel.Name = "menu_exporter_liste_excel";
            resources.ApplyResources(this.menu_exporter_liste_excel, "menu_exporter_liste_excel");
            this.menu_exporter_liste_excel.Click += new System.EventHandler(this.exporterEnExcelToolStripMenuItem_Click);
            // 
            // exporterNOEMI2DToolStripMenuItem
            // 
            this.exporterNOEMI2DToolStripMenuItem.Image = global::Noemi.Properties.Resources.logo_noemi_EE;
            this.exporterNOEMI2DToolStripMenuItem.Name = "exporterNOEMI2DToolStripMenuItem";
            resources.ApplyResources(this.exporterNOEMI2DToolStripMenuItem, "exporterNOEMI2DToolStripMenuItem");
            this.exporterNOEMI2DToolStripMenuItem.Click += new System.EventHandler(this.exporterNOEMI2DToolStripMenuItem_Click);
            // 
            // outilsToolStripMenuItem
            // 
            this.outilsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.noemi2dToolStripMenuItem,
            this.toolStripSeparator11,
            this.langueToolStripMenuItem,
            this.logoToolStripMenuItem,
            this.parametresNOEMIToolStripMenuItem,
            this.profilToolStripMenuItem,
            this.toolStripSeparator6,
            this.installerACADToolStripMenuItem});
            this.outilsToolStripMenuItem.Name = "outilsToolStripMenuItem";
            resources.ApplyResources(this.outilsToolStripMenuItem, "outilsToolStripMenuItem");
            // 
            // noemi2dToolStripMenuItem
            // 
            this.noemi2dToolStripMenuItem.Image = global::Noemi.Properties.Resources.logo_noemi_EE;
            this.noemi2dToolStripMenuItem.Name = "noemi2dToolStripMenuItem";
            resources.ApplyResources(this.noemi2dToolStripMenuItem, "noemi2dToolStripMenuItem");
            this.noemi2dToolStripMenuItem.Click += new System.EventHandler(this.noemi2dToolStripMenuItem_Click);
            // 
            // toolStripSeparator11
            // 
            this.toolStripSeparator11.Name = "toolStripSeparator11";
            resources.ApplyResources(this.toolStripSeparator11, "toolStripSeparator11");
            // 
            // langueToolStripMenuItem
            // 
            this.langueToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.francaisToolStripMenuItem,
            this.bresilienToolStripMenuItem,
            this.anglaisToolStripMenuItem,
            this.neerlandaisToolStripMenuItem});
            this.langueToolStripMenuItem.Image = global::Noemi.Properties.Resources.langue;
            this.langueToolStripMenuItem.Name = "langueToolStripMenuItem";
            resources.ApplyResources(this.langueToolStripMenuItem, "langueToolStripMenuItem");
            // 
            // francaisToolStripMenuItem
            // 
            this.francaisToolStripMenuItem.Image = global::Noemi.Properties.Resources.drapeau16_fr;
            resources.ApplyResources(this.francaisToolStripMenuItem, "francaisToolStripMenuItem");
            this.francaisToolStripMenuItem.Name = "francaisToolStripMenuItem";
            this.francaisToolStripMenuItem.Click += new System.EventHandler(this.langueToolStripMenuItem_Click);
            // 
            // bresilienToolStripMenuItem
            // 
            this.bresilienToolStripMenuItem.Image = global::Noemi.Properties.Resources.drapeau16_br;
            resources.ApplyResources(this.bresilienToolStripMenuItem, "bresilienToolStripMenuItem");
            this.bresilienToolStripMenuItem.Name = "bresilienToolStripMenuItem";
            this.bresilienToolStripMenuItem.Click += new System.EventHandler(this.langueToolStripMenuItem_Click);
            // 
            // anglaisToolStripMenuItem
            // 
            this.anglaisToolStripMenuItem.Image = global::Noemi.Properties.Resources.drapeau16_gb;
            resources.ApplyResources(this.anglaisToolStripMenuItem, "anglaisToolStripMenuItem");
            this.anglaisToolStripMenuItem.Name = "anglaisToolStripMenuItem";
            this.anglaisToolStripMenuItem.Click += new System.EventHandler(this.langueToolStripMenuItem_Click);
            // 
            // neerlandaisToolStripMenuItem
            // 
            this.neerlandaisToolStripMenuItem.Image = global::Noemi.Properties.Resources.drapeau16_nl;
            resources.ApplyResources(this.neerlandaisToolStripMenuItem, "neerlandaisToolStripMenuItem");
            this.neerlandaisToolStripMenuItem.Name = "neerlandaisToolStripMenuItem";
            this.neerlandaisToolStripMenuItem.Click += new System.EventHandler(this.langueToolStripMenuItem_Click);
            // 
            // logoToolStripMenuItem
            // 
            this.logoToolStripMenuItem.Image = global::Noemi.Properties.Resources.images;
            this.logoToolStripMenuItem.Name = "logoToolStripMenuItem";
            resources.ApplyResources(this.logoToolStripMenuItem, "logoToolStripMenuItem");
            this.logoToolStripMenuItem.Click += new System.EventHandler(this.logoToolStripMenuItem_Click);
            // 
            // parametresNOEMIToolStripMenuItem
            // 
            this.parametresNOEMIToolStripMenuItem.Image = global::Noemi.Properties.Resources.parametres;
            this.parametresNOEMIToolStripMenuItem.Name = "parametresNOEMIToolStripMenuItem";
            resources.ApplyResources(this.parametresNOEMIToolStripMenuItem, "parametresNOEMIToolStripMenuItem");
            this.parametresNOEMIToolStripMenuItem.Click += new System.EventHandler(this.parametresNOEMIToolStripMenuItem_Click);
            // 
            // profilToolStripMenuItem
            // 
            this.profilToolStripMenuItem.Image = global::Noemi.Properties.Resources.param_tablau_16;
            this.profilToolStripMenuItem.Name = "profilToolStripMenuItem";
            resources.ApplyResources(this.profilToolStripMenuItem, "profilToolStripMenuItem");
            this.profilToolStripMenuItem.Click += new System.EventHandler(this.profilToolStripMenuItem_Click);
            // 
            // toolStripSeparator6
            // 
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            resources.ApplyResources(this.toolStripSeparator6, "toolStripSeparator6");
            // 
            // installerACADToolStripMenuItem
            // 
            this.installerACADToolStripMenuItem.Image = global::Noemi.Properties.Resources.plugin_16;
            this.installerACADToolStripMenuItem.Name = "installerACADToolStripMenuItem";
            resources.ApplyResources(this.installerACADToolStripMenuItem, "installerACADToolStripMenuItem");
            this.installerACADToolStripMenuItem.Click += new System.EventHandler(this.installerACADToolStripMenuItem_Click);
            // 
            // noticesTechniquesToolStripMenuItem
            // 
            this.noticesTechniquesToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.alsazoToolStripMenuItem,
            this.helicrabToolStripMenuItem,
            this.circulaireToolStripMenuItem,
            this.tourechafToolStripMenuItem,
            this.crabetaiToolStripMenuItem,
            this.crabtourToolStripMenuItem,
            this.tourechelleToolStripMenuItem,
            this.millsTourToolStripMenuItem,
            this.touretaiToolStripMenuItem,
            this.pyloneEtCintreToolStripMenuItem,
            this.millsPanoToolStripMenuItem,
            this.belrirelToolStripMenuItem,
            this.talsavikMillsToolStripMenuItem,
            this.escalierDeChantierToolStripMenuItem,
            this.escalierPublicToolStripMenuItem,
            this.millsPlatoToolStripMenuItem,
            this.tiroirMillsToolStripMenuItem});
            this.noticesTechniquesToolStripMenuItem.Name = "noticesTechniquesToolStripMenuItem";
            resources.ApplyResources(this.noticesTechniquesToolStripMenuItem, "noticesTechniquesToolStripMenuItem");
            // 
            // alsazoToolStripMenuItem
            // 
            this.alsazoToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_CRAB_EE;
            this.alsazoToolStripMenuItem.Name = "alsazoToolStripMenuItem";
            resources.ApplyResources(this.alsazoToolStripMenuItem, "alsazoToolStripMenuItem");
            this.alsazoToolStripMenuItem.Tag = "Alsazo";
            this.alsazoToolStripMenuItem.Click += new System.EventHandler(this.alsazoToolStripMenuItem_Click);
            // 
            // helicrabToolStripMenuItem
            // 
            this.helicrabToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_TEC_EE;
            this.helicrabToolStripMenuItem.Name = "helicrabToolStripMenuItem";
            resources.ApplyResources(this.helicrabToolStripMenuItem, "helicrabToolStripMenuItem");
            this.helicrabToolStripMenuItem.Click += new System.EventHandler(this.helicrabToolStripMenuItem_Click);
            // 
            // circulaireToolStripMenuItem
            // 
            this.circulaireToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_CRAB_EE;
            this.circulaireToolStripMenuItem.Name = "circulaireToolStripMenuItem";
            resources.ApplyResources(this.circulaireToolStripMenuItem, "circulaireToolStripMenuItem");
            this.circulaireToolStripMenuItem.Click += new System.EventHandler(this.circulaireToolStripMenuItem_Click);
            // 
            // tourechafToolStripMenuItem
            // 
            this.tourechafToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_TEC_EE;
            this.tourechafToolStripMenuItem.Name = "tourechafToolStripMenuItem";
            resources.ApplyResources(this.tourechafToolStripMenuItem, "tourechafToolStripMenuItem");
            this.tourechafToolStripMenuItem.Click += new System.EventHandler(this.tourechafToolStripMenuItem_Click);
            // 
            // crabetaiToolStripMenuItem
            // 
            this.crabetaiToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_CRAB_EE;
            this.crabetaiToolStripMenuItem.Name = "crabetaiToolStripMenuItem";
            resources.ApplyResources(this.crabetaiToolStripMenuItem, "crabetaiToolStripMenuItem");
            this.crabetaiToolStripMenuItem.Click += new System.EventHandler(this.crabetaiToolStripMenuItem_Click);
            // 
            // crabtourToolStripMenuItem
            // 
            this.crabtourToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_CRAB_EE;
            this.crabtourToolStripMenuItem.Name = "crabtourToolStripMenuItem";
            resources.ApplyResources(this.crabtourToolStripMenuItem, "crabtourToolStripMenuItem");
            this.crabtourToolStripMenuItem.Click += new System.EventHandler(this.crabtourToolStripMenuItem_Click);
            // 
            // tourechelleToolStripMenuItem
            // 
            this.tourechelleToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_TOUR_ECHELLE_16;
            this.tourechelleToolStripMenuItem.Name = "tourechelleToolStripMenuItem";
            resources.ApplyResources(this.tourechelleToolStripMenuItem, "tourechelleToolStripMenuItem");
            this.tourechelleToolStripMenuItem.Click += new System.EventHandler(this.tourechelleToolStripMenuItem_Click);
            // 
            // millsTourToolStripMenuItem
            // 
            this.millsTourToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_MILLS_TOUR_16;
            this.millsTourToolStripMenuItem.Name = "millsTourToolStripMenuItem";
            resources.ApplyResources(this.millsTourToolStripMenuItem, "millsTourToolStripMenuItem");
            this.millsTourToolStripMenuItem.Click += new System.EventHandler(this.millsTourToolStripMenuItem_Click);
            // 
            // touretaiToolStripMenuItem
            // 
            this.touretaiToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_TOURETAI_16;
            this.touretaiToolStripMenuItem.Name = "touretaiToolStripMenuItem";
            resources.ApplyResources(this.touretaiToolStripMenuItem, "touretaiToolStripMenuItem");
            this.touretaiToolStripMenuItem.Click += new System.EventHandler(this.touretaiToolStripMenuItem_Click);
            // 
            // pyloneEtCintreToolStripMenuItem
            // 
            this.pyloneEtCintreToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_PYLONE_16;
            this.pyloneEtCintreToolStripMenuItem.Name = "pyloneEtCintreToolStripMenuItem";
            resources.ApplyResources(this.pyloneEtCintreToolStripMenuItem, "pyloneEtCintreToolStripMenuItem");
            this.pyloneEtCintreToolStripMenuItem.Click += new System.EventHandler(this.pyloneEtCintreToolStripMenuItem_Click);
            // 
            // millsPanoToolStripMenuItem
            // 
            this.millsPanoToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_MILLS_PANO_16;
            this.millsPanoToolStripMenuItem.Name = "millsPanoToolStripMenuItem";
            resources.ApplyResources(this.millsPanoToolStripMenuItem, "millsPanoToolStripMenuItem");
            this.millsPanoToolStripMenuItem.Click += new System.EventHandler(this.millsCoffrageToolStripMenuItem_Click);
            // 
            // belrirelToolStripMenuItem
            // 
            this.belrirelToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_BELRIREL_16;
            this.belrirelToolStripMenuItem.Name = "belrirelToolStripMenuItem";
            resources.ApplyResources(this.belrirelToolStripMenuItem, "belrirelToolStripMenuItem");
            this.belrirelToolStripMenuItem.Click += new System.EventHandler(this.belrirelToolStripMenuItem_Click);
            // 
            // talsavikMillsToolStripMenuItem
            // 
            this.talsavikMillsToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_TALSAVIK_16;
            this.talsavikMillsToolStripMenuItem.Name = "talsavikMillsToolStripMenuItem";
            resources.ApplyResources(this.talsavikMillsToolStripMenuItem, "talsavikMillsToolStripMenuItem");
            this.talsavikMillsToolStripMenuItem.Click += new System.EventHandler(this.talsavikMillsToolStripMenuItem_Click);
            // 
            // escalierDeChantierToolStripMenuItem
            // 
            this.escalierDeChantierToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_BELRIREL_16;
            this.escalierDeChantierToolStripMenuItem.Name = "escalierDeChantierToolStripMenuItem";
            resources.ApplyResources(this.escalierDeChantierToolStripMenuItem, "escalierDeChantierToolStripMenuItem");
            this.escalierDeChantierToolStripMenuItem.Click += new System.EventHandler(this.escalierDeChantierToolStripMenuItem_Click);
            // 
            // escalierPublicToolStripMenuItem
            // 
            this.escalierPublicToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_BELRIREL_16;
            this.escalierPublicToolStripMenuItem.Name = "escalierPublicToolStripMenuItem";
            resources.ApplyResources(this.escalierPublicToolStripMenuItem, "escalierPublicToolStripMenuItem");
            this.escalierPublicToolStripMenuItem.Click += new System.EventHandler(this.escalierPublicToolStripMenuItem_Click);
            // 
            // millsPlatoToolStripMenuItem
            // 
            this.millsPlatoToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_MILLS_PLATO_16;
            this.millsPlatoToolStripMenuItem.Name = "millsPlatoToolStripMenuItem";
            resources.ApplyResources(this.millsPlatoToolStripMenuItem, "millsPlatoToolStripMenuItem");
            this.millsPlatoToolStripMenuItem.Click += new System.EventHandler(this.millsPlatoToolStripMenuItem_Click);
            // 
            // tiroirMillsToolStripMenuItem
            // 
            this.tiroirMillsToolStripMenuItem.Image = global::Noemi.Properties.Resources.NT_MILLS_TOUR_16;
            this.tiroirMillsToolStripMenuItem.Name = "tiroirMillsToolStripMenuItem";
            resources.ApplyResources(this.tiroirMillsToolStripMenuItem, "tiroirMillsToolStripMenuItem");
            this.tiroirMillsToolStripMenuItem.Click += new System.EventHandler(this.tiroirMillsToolStripMenuItem_Click);
            // 
            // GAEToolStripMenuItem
            // 
            this.GAEToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.bonDePrépaToolStripMenuItem,
            this.spécifNormaleToolStripMenuItem});
            this.GAEToolStripMenuItem.Name = "GAEToolStripMenuItem";
            resources.ApplyResources(this.GAEToolStripMenuItem, "GAEToolStripMenuItem");
            this.GAEToolStripMenuItem.Click += new System.EventHandler(this.GAEToolStripMenuItem_Click);
            // 
            // bonDePrépaToolStripMenuItem
            // 
            this.bonDePrépaToolStripMenuItem.Name = "bonDePrépaToolStripMenuItem";
            resources.ApplyResources(this.bonDePrépaToolStripMenuItem, "bonDePrépaToolStripMenuItem");
            this.bonDePrépaToolStripMenuItem.Click += new System.EventHandler(this.bonDePrépaToolStripMenuItem_Click);
            // 
            // spécifNormaleToolStripMenuItem
            // 
            this.spécifNormaleToolStripMenuItem.Name = "spécifNormaleToolStripMenuItem";
            resources.ApplyResources(this.spécifNormaleToolStripMenuItem, "spécifNormaleToolStripMenuItem");
            this.spécifNormaleToolStripMenuItem.Click += new System.EventHandler(this.spécifNormaleToolStripMenuItem_Click);
            // 
            // stockGAE2ToolStripMenuItem
            // 
            this.stockGAE2ToolStripMenuItem.Name = "stockGAE2ToolStripMenuItem";
            resources.ApplyResources(this.stockGAE2ToolStripMenuItem, "stockGAE2ToolStripMenuItem");
            this.stockGAE2ToolStripMenuItem.Click += new System.EventHandler(this.stockGAE2ToolStripMenuItem_Click);
            // 
            // rotationStockToolStripMenuItem
            // 
            this.rotationStockToolStripMenuItem.Name = "rotationStockToolStripMenuItem";
            resources.ApplyResources(this.rotationStockToolStripMenuItem, "rotationStockToolStripMenuItem");
            this.rotationStockToolStripMenuItem.Click += new System.EventHandler(this.rotationStockToolStripMenuItem_Click);
            // 
            // afislToolStripMenuItem
            // 
            this.afislToolStripMenuItem.Name = "afislToolStripMenuItem";
            resources.ApplyResources(this.afislToolStripMenuItem, "afislToolStripMenuItem");
            this.afislToolStripMenuItem.Click += new System.EventHandler(this.afislToolStripMenuItem_Click);
            // 
            // rechercheBP
            // 
            this.rechercheBP.Name = "rechercheBP";
            resources.ApplyResources(this.rechercheBP, "rechercheBP");
            this.rechercheBP.Click += new System.EventHandler(this.rechercheBP_Click);
            // 
            // aProposToolStripMenuItem
            // 
            this.aProposToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.noteDeVersionToolStripMenuItem,
            this.toolStripSeparator2,
            this.forcerLaMiseAJourToolStripMenuItem,
            this.licenceToolStripSeparator,
            this.licenceToolStripMenuItem,
            this.commandeToolStripMenuItem,
            this.toolStripSeparator7,
            this.tUTONOEMIBIMToolStripMenuItem,
            this.aProposToolStripMenuItem1});
            this.aProposToolStripMenuItem.Name = "aProposToolStripMenuItem";
            resources.ApplyResources(this.aProposToolStripMenuItem, "aProposToolStripMenuItem");
            // 
            // noteDeVersionToolStripMenuItem
            // 
            this.noteDeVersionToolStripMenuItem.Image = global::Noemi.Properties.Resources.fichier;
            this.noteDeVersionToolStripMenuItem.Name = "noteDeVersionToolStripMenuItem";
            resources.ApplyResources(this.noteDeVersionToolStripMenuItem, "noteDeVersionToolStripMenuItem");
            this.noteDeVersionToolStripMenuItem.Click += new System.EventHandler(this.noteDeVersionToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // forcerLaMiseAJourToolStripMenuItem
            // 
            this.forcerLaMiseAJourToolStripMenuItem.Image = global::Noemi.Properties.Resources.maj;
            this.forcerLaMiseAJourToolStripMenuItem.Name = "forcerLaMiseAJourToolStripMenuItem";
            resources.ApplyResources(this.forcerLaMiseAJourToolStripMenuItem, "forcerLaMiseAJourToolStripMenuItem");
            this.forcerLaMiseAJourToolStripMenuItem.Click += new System.EventHandler(this.forcerLaMiseAJourToolStripMenuItem_Click);
            // 
            // licenceToolStripSeparator
            // 
            this.licenceToolStripSeparator.Name = "licenceToolStripSeparator";
            resources.ApplyResources(this.licenceToolStripSeparator, "licenceToolStripSeparator");
            // 
            // licenceToolStripMenuItem
            // 
            this.licenceToolStripMenuItem.Image = global::Noemi.Properties.Resources.cadenas_16;
            this.licenceToolStripMenuItem.Name = "licenceToolStripMenuItem";
            resources.ApplyResources(this.licenceToolStripMenuItem, "licenceToolStripMenuItem");
            this.licenceToolStripMenuItem.Click += new System.EventHandler(this.licenceToolStripMenuItem_Click);
            // 
            // commandeToolStripMenuItem
            // 
            this.commandeToolStripMenuItem.Image = global::Noemi.Properties.Resources.CommandeContratLicence_16;
            this.commandeToolStripMenuItem.Name = "commandeToolStripMenuItem";
            resources.ApplyResources(this.commandeToolStripMenuItem, "commandeToolStripMenuItem");
            this.commandeToolStripMenuItem.Click += new System.EventHandler(this.commandeToolStripMenuItem_Click);
            // 
            // toolStripSeparator7
            // 
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            resources.ApplyResources(this.toolStripSeparator7, "toolStripSeparator7");
            // 
            // tUTONOEMIBIMToolStripMenuItem
            // 
            this.tUTONOEMIBIMToolStripMenuItem.Image = global::Noemi.Properties.Resources.interrogation;
            this.tUTONOEMIBIMToolStripMenuItem.Name = "tUTONOEMIBIMToolStripMenuItem";
            resources.ApplyResources(this.tUTONOEMIBIMToolStripMenuItem, "tUTONOEMIBIMToolStripMenuItem");
            this.tUTONOEMIBIMToolStripMenuItem.Click += new System.EventHandler(this.tUTONOEMIBIMToolStripMenuItem_Click);
            // 
            // aProposToolStripMenuItem1
            // 
            this.aProposToolStripMenuItem1.Image = global::Noemi.Properties.Resources.interrogation;
            this.aProposToolStripMenuItem1.Name = "aProposToolStripMenuItem1";
            resources.ApplyResources(this.aProposToolStripMenuItem1, "aProposToolStripMenuItem1");
            this.aProposToolStripMenuItem1.Click += new System.EventHandler(this.aProposToolStripMenuItem1_Click);
            // 
            // notificationsToolStripMenuItem
            // 
            resources.ApplyResources(this.notificationsToolStripMenuItem, "notificationsToolStripMenuItem");
            this.notificationsToolStripMenuItem.ForeColor = System.Drawing.Color.Red;
            this.notificationsToolStripMenuItem.Image = global::Noemi.Properties.Resources.cloche;
            this.notificationsToolStripMenuItem.Name = "notificationsToolStripMenuItem";
            this.notificationsToolStripMenuItem.Click += new System.EventHandler(this.notificationsToolStripMenuItem_Click);
            // 
            // ofdNOEMI
            // 
            this.ofdNOEMI.Multiselect = true;
            // 
            // cbb_ref
            // 
            this.cbb_ref.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.cbb_ref.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cbb_ref.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.cbb_ref.CausesValidation = false;
            this.cbb_ref.DisplayMember = "Ref_Design";
            this.cbb_ref.DropDownWidth = 270;
            resources.ApplyResources(this.cbb_ref, "cbb_ref");
            this.cbb_ref.Name = "cbb_ref";
            this.cbb_ref.Sorted = true;
            this.cbb_ref.ValueMember = "Reference";
            this.cbb_ref.SelectedIndexChanged += new System.EventHandler(this.cbb_ref_SelectedIndexChanged);
            this.cbb_ref.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbb_ref_KeyDown);
            // 
            // cbb_designation
            // 
            this.cbb_designation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.cbb_designation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cbb_designation.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            this.cbb_designation.CausesValidation = false;
            this.cbb_designation.DisplayMember = "Designation";
            resources.ApplyResources(this.cbb_designation, "cbb_designation");
            this.cbb_designation.Name = "cbb_designation";
            this.cbb_designation.Sorted = true;
            this.cbb_designation.ValueMember = "Reference";
            this.cbb_designation.SelectedIndexChanged += new System.EventHandler(this.cbb_designation_SelectedIndexChanged);
            this.cbb_designation.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbb_designation_KeyDown);
            // 
            // pan_boutons
            // 
            resources.ApplyResources(this.pan_boutons, "pan_boutons");
            this.pan_boutons.BackColor = System.Drawing.Color.Transparent;
            this.pan_boutons.Name = "pan_boutons";
            // 
            // CM_Options
            // 
            this.CM_Options.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.copierToolStripMenuItem,
            this.collerToolStripMenuItem,
            this.collerListeDesPiècesToolStripMenuItem,
            this.insererColonneCopieeToolStripMenuItem,
            this.ajoutColManToolStripMenuItem,
            this.buttonImportExcel,
            this.toolStripSeparator5,
            this.enregistrerLePlanToolStripMenuItem,
            this.exportPlanNOEMIRevitToolStripMenuItem,
            this.exportplanNOEMISketchUpToolStripMenuItem,
            this.toolStripSeparator10,
            this.insererDecompteExistantToolStripMenuItem,
            this.verouillerColonneToolStripMenuItem});
            this.CM_Options.Name = "menu_supp";
            resources.ApplyResources(this.CM_Options, "CM_Options");
            // 
            // copierToolStripMenuItem
            // 
            this.copierToolStripMenuItem.Image = global::Noemi.Properties.Resources.copier_16;
            resources.ApplyResources(this.copierToolStripMenuItem, "copierToolStripMenuItem");
            this.copierToolStripMenuItem.Name = "copierToolStripMenuItem";
            this.copierToolStripMenuItem.Tag = "Copier";
            this.copierToolStripMenuItem.Click += new System.EventHandler(this.copierContextToolStripMenuItem_Click_1);
            // 
            // collerToolStripMenuItem
            // 
            resources.ApplyResources(this.collerToolStripMenuItem, "collerToolStripMenuItem");
            this.collerToolStripMenuItem.Image = global::Noemi.Properties.Resources.coller_16;
            this.collerToolStripMenuItem.Name = "collerToolStripMenuItem";
            this.collerToolStripMenuItem.Click += new System.EventHandler(this.collerContextToolStripMenuItem_Click_1);
            // 
            // collerListeDesPiècesToolStripMenuItem
            // 
            this.collerListeDesPiècesToolStripMenuItem.Image = global::Noemi.Properties.Resources._coller_liste_materiel;
            this.collerListeDesPiècesToolStripMenuItem.Name = "collerListeDesPiècesToolStripMenuItem";
            resources.ApplyResources(this.collerListeDesPiècesToolStripMenuItem, "collerListeDesPiècesToolStripMenuItem");
            this.collerListeDesPiècesToolStripMenuItem.Click += new System.EventHandler(this.collerListeDesPiècesToolStripMenuItem_Click);
            // 
            // insererColonneCopieeToolStripMenuItem
            // 
            resources.ApplyResources(this.insererColonneCopieeToolStripMenuItem, "insererColonneCopieeToolStripMenuItem");
            this.insererColonneCopieeToolStripMenuItem.Image = global::Noemi.Properties.Resources.insertcp_16;
            this.insererColonneCopieeToolStripMenuItem.Name = "insererColonneCopieeToolStripMenuItem";
            this.insererColonneCopieeToolStripMenuItem.Click += new System.EventHandler(this.insererColonneCopieeContextToolStripMenuItem_Click);
            // 
            // ajoutColManToolStripMenuItem
            // 
            this.ajoutColManToolStripMenuItem.Image = global::Noemi.Properties.Resources.insert_16;
            this.ajoutColManToolStripMenuItem.Name = "ajoutColManToolStripMenuItem";
            resources.ApplyResources(this.ajoutColManToolStripMenuItem, "ajoutColManToolStripMenuItem");
            this.ajoutColManToolStripMenuItem.Click += new System.EventHandler(this.ajoutColManContextToolStripMenuItem_Click);
            // 
            // buttonImportExcel
            // 
            this.buttonImportExcel.Image = global::Noemi.Properties.Resources.excel;
            this.buttonImportExcel.Name = "buttonImportExcel";
            resources.ApplyResources(this.buttonImportExcel, "buttonImportExcel");
            this.buttonImportExcel.Click += new System.EventHandler(this.buttonImportExcel_Click);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            // 
            // enregistrerLePlanToolStripMenuItem
            // 
            this.enregistrerLePlanToolStripMenuItem.Image = global::Noemi.Properties.Resources.acadLogo_16;
            this.enregistrerLePlanToolStripMenuItem.Name = "enregistrerLePlanToolStripMenuItem";
            resources.ApplyResources(this.enregistrerLePlanToolStripMenuItem, "enregistrerLePlanToolStripMenuItem");
            this.enregistrerLePlanToolStripMenuItem.Click += new System.EventHandler(this.enregistrerLePlanContextToolStripMenuItem_Click);
            // 
            // exportPlanNOEMIRevitToolStripMenuItem
            // 
            this.exportPlanNOEMIRevitToolStripMenuItem.Image = global::Noemi.Properties.Resources.revitLogo_16;
            this.exportPlanNOEMIRevitToolStripMenuItem.Name = "exportPlanNOEMIRevitToolStripMenuItem";
            resources.ApplyResources(this.exportPlanNOEMIRevitToolStripMenuItem, "exportPlanNOEMIRevitToolStripMenuItem");
            this.exportPlanNOEMIRevitToolStripMenuItem.Click += new System.EventHandler(this.exportPlanNOEMIRevitToolStripMenuItem_Click);
            // 
            // exportplanNOEMISketchUpToolStripMenuItem
            // 
            this.exportplanNOEMISketchUpToolStripMenuItem.Image = global::Noemi.Properties.Resources.sketchupLogo_16;
            this.exportplanNOEMISketchUpToolStripMenuItem.Name = "exportplanNOEMISketchUpToolStripMenuItem";
            resources.ApplyResources(this.exportplanNOEMISketchUpToolStripMenuItem, "exportplanNOEMISketchUpToolStripMenuItem");
            this.exportplanNOEMISketchUpToolStripMenuItem.Click += new System.EventHandler(this.exportPlanNOEMISketchUpToolStripMenuItem_Click);
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            resources.ApplyResources(this.toolStripSeparator10, "toolStripSeparator10");
            // 
            // insererDecompteExistantToolStripMenuItem
            // 
            this.insererDecompteExistantToolStripMenuItem.Name = "insererDecompteExistantToolStripMenuItem";
            resources.ApplyResources(this.insererDecompteExistantToolStripMenuItem, "insererDecompteExistantToolStripMenuItem");
            this.insererDecompteExistantToolStripMenuItem.Click += new System.EventHandler(this.insererDecompteExistantToolStripMenuItem_Click);
            // 
            // verouillerColonneToolStripMenuItem
            // 
            this.verouillerColonneToolStripMenuItem.Image = global::Noemi.Properties.Resources.cadenas_16;
            this.verouillerColonneToolStripMenuItem.Name = "verouillerColonneToolStripMenuItem";
            resources.ApplyResources(this.verouillerColonneToolStripMenuItem, "verouillerColonneToolStripMenuItem");
            this.verouillerColonneToolStripMenuItem.Click += new System.EventHandler(this.verouillerColonneToolStripMenuItem_Click);
            // 
            // pb_ouvrir
            // 
            this.pb_ouvrir.BackColor = System.Drawing.Color.Transparent;
            this.pb_ouvrir.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_ouvrir.Image = global::Noemi.Properties.Resources.ouvrir_ent;
            resources.ApplyResources(this.pb_ouvrir, "pb_ouvrir");
            this.pb_ouvrir.Name = "pb_ouvrir";
            this.pb_ouvrir.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_ouvrir, resources.GetString("pb_ouvrir.ToolTip"));
            this.pb_ouvrir.Click += new System.EventHandler(this.pb_ouvrir_Click);
            // 
            // pb_Imprimer
            // 
            this.pb_Imprimer.BackColor = System.Drawing.Color.Transparent;
            this.pb_Imprimer.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_Imprimer.Image = global::Noemi.Properties.Resources.print_48;
            resources.ApplyResources(this.pb_Imprimer, "pb_Imprimer");
            this.pb_Imprimer.Name = "pb_Imprimer";
            this.pb_Imprimer.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_Imprimer, resources.GetString("pb_Imprimer.ToolTip"));
            this.pb_Imprimer.Click += new System.EventHandler(this.pb_Imprimer_Click);
            // 
            // pb_pdf
            // 
            this.pb_pdf.BackColor = System.Drawing.Color.Transparent;
            this.pb_pdf.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_pdf.Image = global::Noemi.Properties.Resources.pdf_48;
            resources.ApplyResources(this.pb_pdf, "pb_pdf");
            this.pb_pdf.Name = "pb_pdf";
            this.pb_pdf.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_pdf, resources.GetString("pb_pdf.ToolTip"));
            this.pb_pdf.Click += new System.EventHandler(this.pb_pdf_Click);
            // 
            // pb_Logo
            // 
            this.pb_Logo.BackColor = System.Drawing.Color.Transparent;
            this.pb_Logo.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.pb_Logo, "pb_Logo");
            this.pb_Logo.Name = "pb_Logo";
            this.pb_Logo.TabStop = false;
            this.pb_Logo.Click += new System.EventHandler(this.pb_Logo_Click);
            // 
            // tt_BT
            // 
            this.tt_BT.AutoPopDelay = 1000;
            this.tt_BT.InitialDelay = 100;
            this.tt_BT.ReshowDelay = 200;
            this.tt_BT.UseAnimation = false;
            this.tt_BT.UseFading = false;
            // 
            // pb_MasquerDGR
            // 
            this.pb_MasquerDGR.BackColor = System.Drawing.Color.Transparent;
            this.pb_MasquerDGR.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.pb_MasquerDGR, "pb_MasquerDGR");
            this.pb_MasquerDGR.Name = "pb_MasquerDGR";
            this.pb_MasquerDGR.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_MasquerDGR, resources.GetString("pb_MasquerDGR.ToolTip"));
            this.pb_MasquerDGR.Click += new System.EventHandler(this.bt_MasquerDGR_Click);
            // 
            // pb_enregistrer
            // 
            this.pb_enregistrer.BackColor = System.Drawing.Color.Transparent;
            this.pb_enregistrer.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_enregistrer.Image = global::Noemi.Properties.Resources.enregistrer_48;
            resources.ApplyResources(this.pb_enregistrer, "pb_enregistrer");
            this.pb_enregistrer.Name = "pb_enregistrer";
            this.pb_enregistrer.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_enregistrer, resources.GetString("pb_enregistrer.ToolTip"));
            this.pb_enregistrer.Click += new System.EventHandler(this.pb_enregistrer_Click);
            // 
            // pb_addPiece2
            // 
            this.pb_addPiece2.BackColor = System.Drawing.Color.Transparent;
            this.pb_addPiece2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_addPiece2.Image = global::Noemi.Properties.Resources.plus;
            resources.ApplyResources(this.pb_addPiece2, "pb_addPiece2");
            this.pb_addPiece2.Name = "pb_addPiece2";
            this.pb_addPiece2.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_addPiece2, resources.GetString("pb_addPiece2.ToolTip"));
            this.pb_addPiece2.Click += new System.EventHandler(this.pb_addPiece_Click);
            // 
            // pb_addPiece1
            // 
            this.pb_addPiece1.BackColor = System.Drawing.Color.Transparent;
            this.pb_addPiece1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_addPiece1.Image = global::Noemi.Properties.Resources.plus;
            resources.ApplyResources(this.pb_addPiece1, "pb_addPiece1");
            this.pb_addPiece1.Name = "pb_addPiece1";
            this.pb_addPiece1.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_addPiece1, resources.GetString("pb_addPiece1.ToolTip"));
            this.pb_addPiece1.Click += new System.EventHandler(this.pb_addPiece_Click);
            // 
            // pb_paramProfil
            // 
            this.pb_paramProfil.BackColor = System.Drawing.Color.Transparent;
            this.pb_paramProfil.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pb_paramProfil.Image = global::Noemi.Properties.Resources.engrenage_16;
            resources.ApplyResources(this.pb_paramProfil, "pb_paramProfil");
            this.pb_paramProfil.Name = "pb_paramProfil";
            this.pb_paramProfil.TabStop = false;
            this.tt_BT.SetToolTip(this.pb_paramProfil, resources.GetString("pb_paramProfil.ToolTip"));
            this.pb_paramProfil.Click += new System.EventHandler(this.pb_paramProfil_Click);
            // 
            // longueurPoutrelles
            // 
            this.longueurPoutrelles.BackgroundImage = global::Noemi.Properties.Resources.PoutM20;
            resources.ApplyResources(this.longueurPoutrelles, "longueurPoutrelles");
            this.longueurPoutrelles.Name = "longueurPoutrelles";
            this.longueurPoutrelles.TabStop = false;
            this.tt_BT.SetToolTip(this.longueurPoutrelles, resources.GetString("longueurPoutrelles.ToolTip"));
            this.longueurPoutrelles.Click += new System.EventHandler(this.longueurPoutrelles_Click);
            // 
            // lb_PoidsTotal
            // 
            this.lb_PoidsTotal.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_PoidsTotal, "lb_PoidsTotal");
            this.lb_PoidsTotal.Name = "lb_PoidsTotal";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label8
            // 
            resources.ApplyResources(this.label8, "label8");
            this.label8.Name = "label8";
            // 
            // label10
            // 
            resources.ApplyResources(this.label10, "label10");
            this.label10.ForeColor = System.Drawing.Color.ForestGreen;
            this.label10.Name = "label10";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label16
            // 
            resources.ApplyResources(this.label16, "label16");
            this.label16.ForeColor = System.Drawing.Color.Olive;
            this.label16.Name = "label16";
            // 
            // tb_TransportVente
            // 
            this.tb_TransportVente.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_TransportVente, "tb_TransportVente");
            this.tb_TransportVente.Name = "tb_TransportVente";
            this.tb_TransportVente.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_TransportVente.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // label15
            // 
            resources.ApplyResources(this.label15, "label15");
            this.label15.ForeColor = System.Drawing.Color.Olive;
            this.label15.Name = "label15";
            // 
            // lb_PrixVenteReduit
            // 
            this.lb_PrixVenteReduit.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_PrixVenteReduit, "lb_PrixVenteReduit");
            this.lb_PrixVenteReduit.ForeColor = System.Drawing.Color.Red;
            this.lb_PrixVenteReduit.Name = "lb_PrixVenteReduit";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // tb_RemiseVente
            // 
            this.tb_RemiseVente.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_RemiseVente, "tb_RemiseVente");
            this.tb_RemiseVente.ForeColor = System.Drawing.Color.Olive;
            this.tb_RemiseVente.Name = "tb_RemiseVente";
            this.tb_RemiseVente.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_RemiseVente.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // tb_RemiseLoc
            // 
            this.tb_RemiseLoc.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_RemiseLoc, "tb_RemiseLoc");
            this.tb_RemiseLoc.ForeColor = System.Drawing.Color.Olive;
            this.tb_RemiseLoc.Name = "tb_RemiseLoc";
            this.tb_RemiseLoc.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_RemiseLoc.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // lb_PrixlocReduit
            // 
            this.lb_PrixlocReduit.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_PrixlocReduit, "lb_PrixlocReduit");
            this.lb_PrixlocReduit.ForeColor = System.Drawing.Color.Blue;
            this.lb_PrixlocReduit.Name = "lb_PrixlocReduit";
            // 
            // tb_TransportLoc
            // 
            this.tb_TransportLoc.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_TransportLoc, "tb_TransportLoc");
            this.tb_TransportLoc.Name = "tb_TransportLoc";
            this.tb_TransportLoc.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_TransportLoc.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.ForeColor = System.Drawing.Color.ForestGreen;
            this.label7.Name = "label7";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.ForeColor = System.Drawing.Color.Red;
            this.label3.Name = "label3";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.ForeColor = System.Drawing.Color.Blue;
            this.label5.Name = "label5";
            // 
            // lb_Vente
            // 
            this.lb_Vente.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_Vente, "lb_Vente");
            this.lb_Vente.ForeColor = System.Drawing.Color.Red;
            this.lb_Vente.Name = "lb_Vente";
            // 
            // lb_Location
            // 
            this.lb_Location.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_Location, "lb_Location");
            this.lb_Location.ForeColor = System.Drawing.Color.Blue;
            this.lb_Location.Name = "lb_Location";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.label12, 6, 3);
            this.tableLayoutPanel1.Controls.Add(this.tb_TransportPrixTonne, 5, 3);
            this.tableLayoutPanel1.Controls.Add(this.lb_PrixTonne, 3, 3);
            this.tableLayoutPanel1.Controls.Add(this.tb_Ratio, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.label9, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.label11, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.lb_Location, 3, 2);
            this.tableLayoutPanel1.Controls.Add(this.label4, 4, 0);
            this.tableLayoutPanel1.Controls.Add(this.label8, 5, 0);
            this.tableLayoutPanel1.Controls.Add(this.label15, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.lb_PrixlocReduit, 4, 2);
            this.tableLayoutPanel1.Controls.Add(this.lb_PrixVenteReduit, 4, 1);
            this.tableLayoutPanel1.Controls.Add(this.tb_TransportLoc, 5, 2);
            this.tableLayoutPanel1.Controls.Add(this.label10, 6, 2);
            this.tableLayoutPanel1.Controls.Add(this.tb_TransportVente, 5, 1);
            this.tableLayoutPanel1.Controls.Add(this.label7, 6, 1);
            this.tableLayoutPanel1.Controls.Add(this.label3, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.label5, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.lbl_DatePrix, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.lb_Vente, 3, 1);
            this.tableLayoutPanel1.Controls.Add(this.label16, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.tb_RemiseVente, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.tb_RemiseLoc, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.label6, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.label2, 3, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // label12
            // 
            resources.ApplyResources(this.label12, "label12");
            this.label12.ForeColor = System.Drawing.Color.ForestGreen;
            this.label12.Name = "label12";
            // 
            // tb_TransportPrixTonne
            // 
            this.tb_TransportPrixTonne.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_TransportPrixTonne, "tb_TransportPrixTonne");
            this.tb_TransportPrixTonne.Name = "tb_TransportPrixTonne";
            this.tb_TransportPrixTonne.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_TransportPrixTonne.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // lb_PrixTonne
            // 
            this.lb_PrixTonne.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lb_PrixTonne, "lb_PrixTonne");
            this.lb_PrixTonne.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(51)))), ((int)(((byte)(102)))));
            this.lb_PrixTonne.Name = "lb_PrixTonne";
            // 
            // tb_Ratio
            // 
            this.tb_Ratio.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(204)))), ((int)(((byte)(255)))));
            resources.ApplyResources(this.tb_Ratio, "tb_Ratio");
            this.tb_Ratio.ForeColor = System.Drawing.Color.Olive;
            this.tb_Ratio.Name = "tb_Ratio";
            this.tb_Ratio.TextChanged += new System.EventHandler(this.tb_Prix_TextChanged);
            this.tb_Ratio.Enter += new System.EventHandler(this.tb_Prix_Enter);
            // 
            // label9
            // 
            resources.ApplyResources(this.label9, "label9");
            this.label9.ForeColor = System.Drawing.Color.Olive;
            this.label9.Name = "label9";
            // 
            // label11
            // 
            resources.ApplyResources(this.label11, "label11");
            this.label11.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(153)))), ((int)(((byte)(51)))), ((int)(((byte)(102)))));
            this.label11.Name = "label11";
            // 
            // lbl_DatePrix
            // 
            this.lbl_DatePrix.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.lbl_DatePrix, "lbl_DatePrix");
            this.lbl_DatePrix.Name = "lbl_DatePrix";
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.BackColor = System.Drawing.Color.AliceBlue;
            this.panel2.Controls.Add(this.dgv_Plans);
            this.panel2.Name = "panel2";
            // 
            // dgv_Plans
            // 
            this.dgv_Plans.AllowUserToAddRows = false;
            this.dgv_Plans.AllowUserToDeleteRows = false;
            this.dgv_Plans.AllowUserToResizeColumns = false;
            this.dgv_Plans.AllowUserToResizeRows = false;
            this.dgv_Plans.BackgroundColor = System.Drawing.Color.AliceBlue;
            dataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.ActiveCaptionText;
            dataGridViewCellStyle19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgv_Plans.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle19;
            resources.ApplyResources(this.dgv_Plans, "dgv_Plans");
            this.dgv_Plans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgv_Plans.ColumnHeadersVisible = false;
            this.dgv_Plans.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Plan0});
            dataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle20.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle20.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgv_Plans.DefaultCellStyle = dataGridViewCellStyle20;
            this.dgv_Plans.EnableHeadersVisualStyles = false;
            this.dgv_Plans.Name = "dgv_Plans";
            dataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(221)))), ((int)(((byte)(230)))), ((int)(((byte)(248)))));
            dataGridViewCellStyle21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgv_Plans.RowHeadersDefaultCellStyle = dataGridViewCellStyle21;
            this.dgv_Plans.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            this.dgv_Plans.StandardTab = true;
            this.dgv_Plans.TabStop = false;
            this.dgv_Plans.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Plans_CellClick);
            this.dgv_Plans.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgv_Plans_CellEndEdit);
            this.dgv_Plans.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.dgv_Plans_CellValidating);
            this.dgv_Plans.Scroll += new System.Windows.Forms.ScrollEventHandler(this.dgv_Plans_Scroll);
            // 
            // Plan0
            // 
            this.Plan0.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.Plan0.DefaultCellStyle = dataGridViewCellStyle22;
            resources.ApplyResources(this.Plan0, "Plan0");
            this.Plan0.Name = "Plan0";
            this.Plan0.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // pb_logo3D
            // 
            this.pb_logo3D.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_logo3D, "pb_logo3D");
            this.pb_logo3D.Name = "pb_logo3D";
            this.pb_logo3D.TabStop = false;
            // 
            // lb_addPiece
            // 
            resources.ApplyResources(this.lb_addPiece, "lb_addPiece");
            this.lb_addPiece.BackColor = System.Drawing.Color.Transparent;
            this.lb_addPiece.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_addPiece.Name = "lb_addPiece";
            this.lb_addPiece.Click += new System.EventHandler(this.lb_addPiece_Click);
            // 
            // panelPoids
            // 
            this.panelPoids.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelPoids.Controls.Add(this.longueurPoutrelles);
            this.panelPoids.Controls.Add(this.lb_PoidsTotal);
            this.panelPoids.Controls.Add(this.label1);
            resources.ApplyResources(this.panelPoids, "panelPoids");
            this.panelPoids.Name = "panelPoids";
            // 
            // labelTuto
            // 
            resources.ApplyResources(this.labelTuto, "labelTuto");
            this.labelTuto.BackColor = System.Drawing.Color.YellowGreen;
            this.labelTuto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.labelTuto.Cursor = System.Windows.Forms.Cursors.Hand;
            this.labelTuto.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.labelTuto.Image = global::Noemi.Properties.Resources.interrogation;
            this.labelTuto.Name = "labelTuto";
            this.labelTuto.Click += new System.EventHandler(this.labelTuto_Click);
            // 
            // $this
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BackgroundImage = global::Noemi.Properties.Resources.degrade_ee;
            this.Controls.Add(this.labelTuto);
            this.Controls.Add(this.pb_paramProfil);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.panelPoids);
            this.Controls.Add(this.lb_addPiece);
            this.Controls.Add(this.pb_addPiece1);
            this.Controls.Add(this.pb_addPiece2);
            this.Controls.Add(this.pb_enregistrer);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.pb_MasquerDGR);
            this.Controls.Add(this.pb_pdf);
            this.Controls.Add(this.pb_logo3D);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.pb_ouvrir);
            this.Controls.Add(this.cbb_designation);
            this.Controls.Add(this.cbb_ref);
            this.Controls.Add(this.pb_Imprimer);
            this.Controls.Add(this.grpb_Client);
            this.Controls.Add(this.MenuStrip_Appli);
            this.Controls.Add(this.pb_Logo);
            this.Controls.Add(this.pan_boutons);
            this.DoubleBuffered = true;
            this.Name = "FM_Tableau";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Tableau_FormClosing);
            this.Load += new System.EventHandler(this.Tableau_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Pieces)).EndInit();
            this.CM_clique_droit_liste.ResumeLayout(false);
            this.groupBoxObservation.ResumeLayout(false);
            this.groupBoxObservation.PerformLayout();
            this.groupBoxInformationBP.ResumeLayout(false);
            this.groupBoxInformationBP.PerformLayout();
            this.grpb_Client.ResumeLayout(false);
            this.grpb_Client.PerformLayout();
            this.MenuStrip_Appli.ResumeLayout(false);
            this.MenuStrip_Appli.PerformLayout();
            this.CM_Options.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_ouvrir)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Imprimer)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_pdf)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Logo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_MasquerDGR)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_enregistrer)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_addPiece2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_addPiece1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_paramProfil)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.longueurPoutrelles)).EndInit();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgv_Plans)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_logo3D)).EndInit();
            this.panelPoids.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
