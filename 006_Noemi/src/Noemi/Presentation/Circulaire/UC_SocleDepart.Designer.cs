namespace Noemi.Presentation.Circulaire
{
    partial class UC_SocleDepart
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_SocleDepart));
            this.grpb_SimulatSR = new System.Windows.Forms.GroupBox();
            this.grpb_DepFacade = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanelSortieSR = new System.Windows.Forms.TableLayoutPanel();
            this.lb_BaseCamar = new System.Windows.Forms.Label();
            this.lb_DepFacCamar = new System.Windows.Forms.Label();
            this.lb_BaseMadrier = new System.Windows.Forms.Label();
            this.lb_BaseCP = new System.Windows.Forms.Label();
            this.lb_DepFacMadrier = new System.Windows.Forms.Label();
            this.lb_BaseAucun = new System.Windows.Forms.Label();
            this.lb_DepFacCP = new System.Windows.Forms.Label();
            this.lb_DepFacAucun = new System.Windows.Forms.Label();
            this.pb_Exclamation = new System.Windows.Forms.PictureBox();
            this.lb_Camarteau = new System.Windows.Forms.Label();
            this.lb_Madrier = new System.Windows.Forms.Label();
            this.lb_ContrePlaqué = new System.Windows.Forms.Label();
            this.lb_Aucun = new System.Windows.Forms.Label();
            this.grpb_InfosSR = new System.Windows.Forms.GroupBox();
            this.lb_AffichHauteurMax = new System.Windows.Forms.Label();
            this.lb_AffichHauteurMin = new System.Windows.Forms.Label();
            this.lb_AffichSortieSR = new System.Windows.Forms.Label();
            this.lb_HautSupDispo = new System.Windows.Forms.Label();
            this.lb_SortiActSR = new System.Windows.Forms.Label();
            this.lb_HautInfDispo = new System.Windows.Forms.Label();
            this.grpb_MontDepFinit = new System.Windows.Forms.GroupBox();
            this.lb_Finition = new System.Windows.Forms.Label();
            this.cbb_FinitionExt = new System.Windows.Forms.ComboBox();
            this.cbb_FinitionInt = new System.Windows.Forms.ComboBox();
            this.lb_Calage = new System.Windows.Forms.Label();
            this.cbbCale = new System.Windows.Forms.ComboBox();
            this.cbbVerin = new System.Windows.Forms.ComboBox();
            this.cbb_ChoixDepFacade = new System.Windows.Forms.ComboBox();
            this.bt_AffichCompoMont = new System.Windows.Forms.Button();
            this.lb_Départ = new System.Windows.Forms.Label();
            this.cbb_DepartExt = new System.Windows.Forms.ComboBox();
            this.cbb_DepartInt = new System.Windows.Forms.ComboBox();
            this.lb_Exterieur = new System.Windows.Forms.Label();
            this.lb_Interieur = new System.Windows.Forms.Label();
            this.grpb_SimulatSR.SuspendLayout();
            this.grpb_DepFacade.SuspendLayout();
            this.tableLayoutPanelSortieSR.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).BeginInit();
            this.grpb_InfosSR.SuspendLayout();
            this.grpb_MontDepFinit.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_SimulatSR
            // 
            resources.ApplyResources(this.grpb_SimulatSR, "grpb_SimulatSR");
            this.grpb_SimulatSR.BackColor = System.Drawing.Color.Transparent;
            this.grpb_SimulatSR.Controls.Add(this.grpb_DepFacade);
            this.grpb_SimulatSR.Controls.Add(this.pb_Exclamation);
            this.grpb_SimulatSR.Controls.Add(this.lb_Camarteau);
            this.grpb_SimulatSR.Controls.Add(this.lb_Madrier);
            this.grpb_SimulatSR.Controls.Add(this.lb_ContrePlaqué);
            this.grpb_SimulatSR.Controls.Add(this.lb_Aucun);
            this.grpb_SimulatSR.Name = "grpb_SimulatSR";
            this.grpb_SimulatSR.TabStop = false;
            // 
            // grpb_DepFacade
            // 
            resources.ApplyResources(this.grpb_DepFacade, "grpb_DepFacade");
            this.grpb_DepFacade.Controls.Add(this.tableLayoutPanelSortieSR);
            this.grpb_DepFacade.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.grpb_DepFacade.Name = "grpb_DepFacade";
            this.grpb_DepFacade.TabStop = false;
            // 
            // tableLayoutPanelSortieSR
            // 
            resources.ApplyResources(this.tableLayoutPanelSortieSR, "tableLayoutPanelSortieSR");
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseCamar, 1, 3);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacCamar, 0, 3);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseMadrier, 1, 2);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseCP, 1, 1);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacMadrier, 0, 2);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_BaseAucun, 1, 0);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacCP, 0, 1);
            this.tableLayoutPanelSortieSR.Controls.Add(this.lb_DepFacAucun, 0, 0);
            this.tableLayoutPanelSortieSR.Name = "tableLayoutPanelSortieSR";
            // 
            // lb_BaseCamar
            // 
            resources.ApplyResources(this.lb_BaseCamar, "lb_BaseCamar");
            this.lb_BaseCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseCamar.Name = "lb_BaseCamar";
            this.lb_BaseCamar.Tag = "3";
            this.lb_BaseCamar.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacCamar
            // 
            resources.ApplyResources(this.lb_DepFacCamar, "lb_DepFacCamar");
            this.lb_DepFacCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacCamar.Name = "lb_DepFacCamar";
            this.lb_DepFacCamar.Tag = "3";
            this.lb_DepFacCamar.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_BaseMadrier
            // 
            resources.ApplyResources(this.lb_BaseMadrier, "lb_BaseMadrier");
            this.lb_BaseMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseMadrier.Name = "lb_BaseMadrier";
            this.lb_BaseMadrier.Tag = "2";
            this.lb_BaseMadrier.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_BaseCP
            // 
            resources.ApplyResources(this.lb_BaseCP, "lb_BaseCP");
            this.lb_BaseCP.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseCP.Name = "lb_BaseCP";
            this.lb_BaseCP.Tag = "1";
            this.lb_BaseCP.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacMadrier
            // 
            resources.ApplyResources(this.lb_DepFacMadrier, "lb_DepFacMadrier");
            this.lb_DepFacMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacMadrier.Name = "lb_DepFacMadrier";
            this.lb_DepFacMadrier.Tag = "2";
            this.lb_DepFacMadrier.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_BaseAucun
            // 
            resources.ApplyResources(this.lb_BaseAucun, "lb_BaseAucun");
            this.lb_BaseAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_BaseAucun.Name = "lb_BaseAucun";
            this.lb_BaseAucun.Tag = "0";
            this.lb_BaseAucun.Click += new System.EventHandler(this.lb_Base_Click);
            // 
            // lb_DepFacCP
            // 
            resources.ApplyResources(this.lb_DepFacCP, "lb_DepFacCP");
            this.lb_DepFacCP.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacCP.Name = "lb_DepFacCP";
            this.lb_DepFacCP.Tag = "1";
            this.lb_DepFacCP.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // lb_DepFacAucun
            // 
            resources.ApplyResources(this.lb_DepFacAucun, "lb_DepFacAucun");
            this.lb_DepFacAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lb_DepFacAucun.Name = "lb_DepFacAucun";
            this.lb_DepFacAucun.Tag = "0";
            this.lb_DepFacAucun.Click += new System.EventHandler(this.lb_DepFac_Click);
            // 
            // pb_Exclamation
            // 
            resources.ApplyResources(this.pb_Exclamation, "pb_Exclamation");
            this.pb_Exclamation.Image = global::Noemi.Properties.Resources.warning;
            this.pb_Exclamation.Name = "pb_Exclamation";
            this.pb_Exclamation.TabStop = false;
            // 
            // lb_Camarteau
            // 
            resources.ApplyResources(this.lb_Camarteau, "lb_Camarteau");
            this.lb_Camarteau.Name = "lb_Camarteau";
            // 
            // lb_Madrier
            // 
            resources.ApplyResources(this.lb_Madrier, "lb_Madrier");
            this.lb_Madrier.Name = "lb_Madrier";
            // 
            // lb_ContrePlaqué
            // 
            resources.ApplyResources(this.lb_ContrePlaqué, "lb_ContrePlaqué");
            this.lb_ContrePlaqué.Name = "lb_ContrePlaqué";
            // 
            // lb_Aucun
            // 
            resources.ApplyResources(this.lb_Aucun, "lb_Aucun");
            this.lb_Aucun.Name = "lb_Aucun";
            // 
            // grpb_InfosSR
            // 
            resources.ApplyResources(this.grpb_InfosSR, "grpb_InfosSR");
            this.grpb_InfosSR.BackColor = System.Drawing.Color.Transparent;
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMax);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMin);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieSR);
            this.grpb_InfosSR.Controls.Add(this.lb_HautSupDispo);
            this.grpb_InfosSR.Controls.Add(this.lb_SortiActSR);
            this.grpb_InfosSR.Controls.Add(this.lb_HautInfDispo);
            this.grpb_InfosSR.Name = "grpb_InfosSR";
            this.grpb_InfosSR.TabStop = false;
            // 
            // lb_AffichHauteurMax
            // 
            resources.ApplyResources(this.lb_AffichHauteurMax, "lb_AffichHauteurMax");
            this.lb_AffichHauteurMax.Cursor = System.Windows.Forms.Cursors.Default;
            this.lb_AffichHauteurMax.Name = "lb_AffichHauteurMax";
            // 
            // lb_AffichHauteurMin
            // 
            resources.ApplyResources(this.lb_AffichHauteurMin, "lb_AffichHauteurMin");
            this.lb_AffichHauteurMin.Cursor = System.Windows.Forms.Cursors.Default;
            this.lb_AffichHauteurMin.Name = "lb_AffichHauteurMin";
            // 
            // lb_AffichSortieSR
            // 
            resources.ApplyResources(this.lb_AffichSortieSR, "lb_AffichSortieSR");
            this.lb_AffichSortieSR.Name = "lb_AffichSortieSR";
            // 
            // lb_HautSupDispo
            // 
            resources.ApplyResources(this.lb_HautSupDispo, "lb_HautSupDispo");
            this.lb_HautSupDispo.Name = "lb_HautSupDispo";
            // 
            // lb_SortiActSR
            // 
            resources.ApplyResources(this.lb_SortiActSR, "lb_SortiActSR");
            this.lb_SortiActSR.Name = "lb_SortiActSR";
            // 
            // lb_HautInfDispo
            // 
            resources.ApplyResources(this.lb_HautInfDispo, "lb_HautInfDispo");
            this.lb_HautInfDispo.Name = "lb_HautInfDispo";
            // 
            // grpb_MontDepFinit
            // 
            resources.ApplyResources(this.grpb_MontDepFinit, "grpb_MontDepFinit");
            this.grpb_MontDepFinit.BackColor = System.Drawing.Color.Transparent;
            this.grpb_MontDepFinit.Controls.Add(this.lb_Finition);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_FinitionExt);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_FinitionInt);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Calage);
            this.grpb_MontDepFinit.Controls.Add(this.cbbCale);
            this.grpb_MontDepFinit.Controls.Add(this.cbbVerin);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_ChoixDepFacade);
            this.grpb_MontDepFinit.Controls.Add(this.bt_AffichCompoMont);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Départ);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_DepartExt);
            this.grpb_MontDepFinit.Controls.Add(this.cbb_DepartInt);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Exterieur);
            this.grpb_MontDepFinit.Controls.Add(this.lb_Interieur);
            this.grpb_MontDepFinit.Name = "grpb_MontDepFinit";
            this.grpb_MontDepFinit.TabStop = false;
            // 
            // lb_Finition
            // 
            resources.ApplyResources(this.lb_Finition, "lb_Finition");
            this.lb_Finition.Name = "lb_Finition";
            // 
            // cbb_FinitionExt
            // 
            resources.ApplyResources(this.cbb_FinitionExt, "cbb_FinitionExt");
            this.cbb_FinitionExt.BackColor = System.Drawing.Color.White;
            this.cbb_FinitionExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_FinitionExt.DropDownWidth = 125;
            this.cbb_FinitionExt.FormattingEnabled = true;
            this.cbb_FinitionExt.Items.AddRange(new object[] {
            resources.GetString("cbb_FinitionExt.Items"),
            resources.GetString("cbb_FinitionExt.Items1")});
            this.cbb_FinitionExt.Name = "cbb_FinitionExt";
            // 
            // cbb_FinitionInt
            // 
            resources.ApplyResources(this.cbb_FinitionInt, "cbb_FinitionInt");
            this.cbb_FinitionInt.BackColor = System.Drawing.Color.White;
            this.cbb_FinitionInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_FinitionInt.DropDownWidth = 125;
            this.cbb_FinitionInt.FormattingEnabled = true;
            this.cbb_FinitionInt.Items.AddRange(new object[] {
            resources.GetString("cbb_FinitionInt.Items"),
            resources.GetString("cbb_FinitionInt.Items1")});
            this.cbb_FinitionInt.Name = "cbb_FinitionInt";
            // 
            // lb_Calage
            // 
            resources.ApplyResources(this.lb_Calage, "lb_Calage");
            this.lb_Calage.Name = "lb_Calage";
            // 
            // cbbCale
            // 
            resources.ApplyResources(this.cbbCale, "cbbCale");
            this.cbbCale.BackColor = System.Drawing.Color.White;
            this.cbbCale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbCale.FormattingEnabled = true;
            this.cbbCale.Name = "cbbCale";
            this.cbbCale.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // cbbVerin
            // 
            resources.ApplyResources(this.cbbVerin, "cbbVerin");
            this.cbbVerin.BackColor = System.Drawing.Color.White;
            this.cbbVerin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbVerin.FormattingEnabled = true;
            this.cbbVerin.Name = "cbbVerin";
            this.cbbVerin.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // cbb_ChoixDepFacade
            // 
            resources.ApplyResources(this.cbb_ChoixDepFacade, "cbb_ChoixDepFacade");
            this.cbb_ChoixDepFacade.BackColor = System.Drawing.Color.White;
            this.cbb_ChoixDepFacade.DisplayMember = "0.085";
            this.cbb_ChoixDepFacade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_ChoixDepFacade.FormattingEnabled = true;
            this.cbb_ChoixDepFacade.Name = "cbb_ChoixDepFacade";
            this.cbb_ChoixDepFacade.SelectedIndexChanged += new System.EventHandler(this.onCbbTypeDepartChanged);
            // 
            // bt_AffichCompoMont
            // 
            resources.ApplyResources(this.bt_AffichCompoMont, "bt_AffichCompoMont");
            this.bt_AffichCompoMont.BackColor = System.Drawing.Color.White;
            this.bt_AffichCompoMont.Name = "bt_AffichCompoMont";
            this.bt_AffichCompoMont.UseVisualStyleBackColor = false;
            this.bt_AffichCompoMont.Click += new System.EventHandler(this.bt_AffichCompoMont_Click);
            // 
            // lb_Départ
            // 
            resources.ApplyResources(this.lb_Départ, "lb_Départ");
            this.lb_Départ.Name = "lb_Départ";
            // 
            // cbb_DepartExt
            // 
            resources.ApplyResources(this.cbb_DepartExt, "cbb_DepartExt");
            this.cbb_DepartExt.BackColor = System.Drawing.Color.White;
            this.cbb_DepartExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_DepartExt.DropDownWidth = 200;
            this.cbb_DepartExt.FormattingEnabled = true;
            this.cbb_DepartExt.Name = "cbb_DepartExt";
            // 
            // cbb_DepartInt
            // 
            resources.ApplyResources(this.cbb_DepartInt, "cbb_DepartInt");
            this.cbb_DepartInt.BackColor = System.Drawing.Color.White;
            this.cbb_DepartInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_DepartInt.DropDownWidth = 200;
            this.cbb_DepartInt.FormattingEnabled = true;
            this.cbb_DepartInt.Name = "cbb_DepartInt";
            // 
            // lb_Exterieur
            // 
            resources.ApplyResources(this.lb_Exterieur, "lb_Exterieur");
            this.lb_Exterieur.Name = "lb_Exterieur";
            // 
            // lb_Interieur
            // 
            resources.ApplyResources(this.lb_Interieur, "lb_Interieur");
            this.lb_Interieur.Name = "lb_Interieur";
            // 
            // UC_SocleDepart
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_MontDepFinit);
            this.Controls.Add(this.grpb_InfosSR);
            this.Controls.Add(this.grpb_SimulatSR);
            this.Name = "UC_SocleDepart";
            this.grpb_SimulatSR.ResumeLayout(false);
            this.grpb_SimulatSR.PerformLayout();
            this.grpb_DepFacade.ResumeLayout(false);
            this.tableLayoutPanelSortieSR.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).EndInit();
            this.grpb_InfosSR.ResumeLayout(false);
            this.grpb_InfosSR.PerformLayout();
            this.grpb_MontDepFinit.ResumeLayout(false);
            this.grpb_MontDepFinit.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpb_SimulatSR;
        private System.Windows.Forms.GroupBox grpb_DepFacade;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelSortieSR;
        private System.Windows.Forms.Label lb_BaseCamar;
        private System.Windows.Forms.Label lb_DepFacCamar;
        private System.Windows.Forms.Label lb_BaseMadrier;
        private System.Windows.Forms.Label lb_BaseCP;
        private System.Windows.Forms.Label lb_DepFacMadrier;
        private System.Windows.Forms.Label lb_BaseAucun;
        private System.Windows.Forms.Label lb_DepFacCP;
        private System.Windows.Forms.Label lb_DepFacAucun;
        private System.Windows.Forms.PictureBox pb_Exclamation;
        private System.Windows.Forms.Label lb_Camarteau;
        private System.Windows.Forms.Label lb_Madrier;
        private System.Windows.Forms.Label lb_ContrePlaqué;
        private System.Windows.Forms.Label lb_Aucun;
        private System.Windows.Forms.GroupBox grpb_InfosSR;
        private System.Windows.Forms.Label lb_AffichHauteurMax;
        private System.Windows.Forms.Label lb_AffichHauteurMin;
        private System.Windows.Forms.Label lb_AffichSortieSR;
        private System.Windows.Forms.Label lb_HautSupDispo;
        private System.Windows.Forms.Label lb_SortiActSR;
        private System.Windows.Forms.Label lb_HautInfDispo;
        protected System.Windows.Forms.GroupBox grpb_MontDepFinit;
        private System.Windows.Forms.Label lb_Finition;
        public System.Windows.Forms.ComboBox cbb_FinitionExt;
        public System.Windows.Forms.ComboBox cbb_FinitionInt;
        private System.Windows.Forms.Label lb_Calage;
        private System.Windows.Forms.ComboBox cbbCale;
        private System.Windows.Forms.ComboBox cbbVerin;
        private System.Windows.Forms.ComboBox cbb_ChoixDepFacade;
        private System.Windows.Forms.Button bt_AffichCompoMont;
        private System.Windows.Forms.Label lb_Départ;
        private System.Windows.Forms.Label lb_Exterieur;
        private System.Windows.Forms.Label lb_Interieur;
        public System.Windows.Forms.ComboBox cbb_DepartExt;
        public System.Windows.Forms.ComboBox cbb_DepartInt;
    }
}
