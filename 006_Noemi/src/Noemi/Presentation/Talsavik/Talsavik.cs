/*
 * Shows a modal dialog that edits an om_Talsavik structure: its module count, face, collar type,
 * anchoring type and number of structures. The constructor binds the choice lists and then loads
 * the structure's saved values into the controls. Every change to the module or face selection
 * goes through MajMinMax, which reads that pair's minimum and maximum heights from the structure's
 * face table and shows them. Two helper dialogs let the user either pick a configuration from the
 * height and face tables or type a height and have the matching rows found. OK writes the
 * selections and the last computed heights back to the same om_Talsavik instance and closes with
 * OK, or with Abort if the write throws.
 */
using Noemi.Metier;
using System;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;
using System.Reflection;
using Noemi.Properties;
using System.ComponentModel;
using System.Drawing;
using System.Data;

namespace Noemi.Presentation.Talsavik
{
    public class Talsavik : Form
    {
        /// <summary>
        /// Looks up translated strings in the Noemi.MesTraductions resources for list entries, the
        /// responsibility label and messages.
        /// </summary>
        private ResourceManager maRM;
        private om_Talsavik omTalsavik;
        /// <summary>
        /// These hold the heights last computed by MajMinMax for the current module and face. They
        /// stay 0 until both selections exist or when the face entry is null, and
        /// EnregistrementStructure saves them as they are.
        /// </summary>
        private decimal hauteurMin;
        private decimal hauteurMax;
        private IContainer components;
        private GroupBox gb_Hauteurs;
        private Button bt_RentrerHauteur;
        private Button bt_TabHauteur;
        private Label labelNbModule;
        private Label lb_TypeAmarrages;
        private ComboBox cbb_TypeAmarrages;
        private GroupBox gb_Nombre;
        private Button bt_Ok;
        private Button bt_Annule;
        internal NumericUpDown num_NbTour;
        private ComboBox cbb_NbModule;
        private Label lb_Responsabilite;
        private ComboBox cbb_Face;
        private Label labelFace;
        private Label lb_Max;
        private Label lb_Min;
        private Label labelHtMax;
        private Label labelHtMin;
        private GroupBox gb_TypeAmarrages;
        private ComboBox cbb_TypeCollier;
        private Label lb_TypeCollier;

        /// <summary>
        /// The title gets a "Mini " prefix or an " MDS" suffix depending on the runtime type of the
        /// structure passed in. Other types keep the title from resources.
        /// </summary>
        public Talsavik(om_Talsavik MaStructure)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this.InitializeComponent();
            ToolBox.initSocieteForm((Form)this);
            this.lb_Responsabilite.Text = this.maRM.GetString("InfoResponsabilite");
            switch (MaStructure)
            {
                case om_TalsavikMini _:
                    this.Text = "Mini " + this.Text;
                    break;
                case om_Talsavik_MDS _:
                    this.Text = this.Text + " MDS";
                    break;
            }
            // This must be assigned before InitialisationComboBox. That method reads getListFace,
            // and binding the combo boxes can fire SelectedIndexChanged into MajMinMax, which uses
            // omTalsavik.
            this.omTalsavik = MaStructure;
            this.InitialisationComboBox();
            // NbStructures is fed to num_NbTour, whose range is -1000..1000. A value outside it
            // would throw when Chargement_Structure assigns it, so it is reset to 1 first. For
            // example, 1500 becomes 1.
            if (MaStructure.NbStructures > 1000M || MaStructure.NbStructures < -1000M)
                MaStructure.NbStructures = Decimal.One;
            // This runs after the lists are bound, because it selects entries by index in them.
            this.Chargement_Structure();
            // A locked structure can be viewed but not validated.
            this.bt_Ok.Enabled = !MaStructure.isLock;
        }

        /// <summary>
        /// Saved indices such as idFace, idTypeCollier and idTypeAmarrage are positions in these
        /// lists, so reordering or inserting entries changes what stored values mean.
        /// </summary>
        private void InitialisationComboBox()
        {
            this.cbb_NbModule.DataSource = new int[8]
            {
        1,
        2,
        3,
        4,
        5,
        6,
        7,
        8
            };
            // MajMinMax indexes the face table with cbb_Face.SelectedIndex, so this list must line
            // up with the entries of getTabFaceMinMax.
            this.cbb_Face.DataSource = this.omTalsavik.getListFace;
            this.cbb_TypeCollier.DataSource = new string[3]
            {
        this.maRM.GetString("Aucun"),
        this.maRM.GetString("CollierFixe"),
        this.maRM.GetString("CollierTalsavik")
            };
            this.cbb_TypeAmarrages.DataSource = new string[4]
            {
        this.maRM.GetString("Aucun"),
        "0,40 m",
        "1 m",
        "0.50m (" + this.maRM.GetString("ChapeDAmarrage") + ")"
            };
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // SelectedIndex 2 or more means 3 modules or more, and collar index 0 is "Aucun". The
            // message is only a warning. Saving still goes ahead.
            if (this.cbb_TypeCollier.SelectedIndex < 1 && this.cbb_NbModule.SelectedIndex >= 2)
                MessageBox.Show("Attention :"
               + "\n\n"
               + "Amarrages obligatoires à partir de 3 modules, puis tous les 3 modules."
               , this.maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            try
            {
                this.EnregistrementStructure();
                // DialogResult is set only after the save succeeds. A failed save closes the
                // dialog with Abort instead.
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                // The error is shown to the user and then pushed, carrying the exception message.
                NoemiError belsalixError = new NoemiError(this.maRM.GetString("Erreur3D"), "\nBelsalix.Présentation.TEC_TourEchaf.bt_Ok_Click()", ex.Message);
                belsalixError.ShowError();
                belsalixError.PushError();
                this.DialogResult = DialogResult.Abort;
            }
        }

        private void bt_Annule_Click(object sender, EventArgs e) => this.DialogResult = DialogResult.Cancel;

        /// <summary>
        /// Cancelling either helper dialog returns early and leaves the current selections
        /// unchanged.
        /// </summary>
        private void bt_TabHauteur_Click(object sender, EventArgs e)
        {
            // The row picked here is later used directly as a cbb_NbModule index, so the height
            // table's rows follow the module list's order.
            TableauHauteur tableauHauteur = new TableauHauteur(this.omTalsavik.getTabHauteurMinMax());
            DialogResult dialogResult = tableauHauteur.ShowDialog();
            if (dialogResult != DialogResult.OK)
                return;
            // The face table is requested for the row chosen in the height table, so the two
            // dialogs must be shown in this order.
            TableauFace tableauFace = new TableauFace(this.omTalsavik.getTabFaceMinMax(tableauHauteur.idNbModules));
            DialogResult dialogResult2 = tableauFace.ShowDialog();
            if (dialogResult2 != DialogResult.OK)
                return;
            // Each assignment fires SelectedIndexChanged and MajMinMax. The explicit call below
            // still refreshes the heights when neither index actually changed, because then no
            // event fires.
            this.cbb_NbModule.SelectedIndex = tableauHauteur.idNbModules;
            this.cbb_Face.SelectedIndex = tableauFace.idFace;
            this.MajMinMax();
        }

        private void bt_RentrerHauteurClick(object sender, EventArgs e)
        {
            Hauteur hauteur = new Hauteur(this.omTalsavik.hauteurMinNiv, this.omTalsavik.hauteurMaxNiv);
            DialogResult dialogResult = hauteur.ShowDialog();
            if (dialogResult != DialogResult.OK)
                return;
            decimal hauteurChoisie = hauteur.hauteurChoisie;
            // The search takes the first matching row. With rows (2, 4) and (4, 6), a typed height
            // of 4 gives index1 = 0.
            int index1 = 0;
            Tuple<decimal, decimal>[] tabHauteur = this.omTalsavik.getTabHauteurMinMax();
            while (index1 < tabHauteur.Length)
            {
                // The first height row whose range contains the typed height gives the module
                // index. Rows are taken in table order.
                if ((tabHauteur[index1].Item1 <= hauteurChoisie) && (tabHauteur[index1].Item2 >= hauteurChoisie))
                    break;
                ++index1;
            }
            int index2 = 0;
            // Faces are then searched only within the table for the module count just found.
            Tuple<string, decimal, decimal>[] tabFace = this.omTalsavik.getTabFaceMinMax(index1);
            while (index2 < tabFace.Length)
            {
                // Null entries stand for faces with no height range for this module count, so they
                // are skipped.
                if ((tabFace[index2] != null) && (tabFace[index2].Item2 <= hauteurChoisie) && (tabFace[index2].Item3 >= hauteurChoisie))
                    break;
                ++index2;
            }
            // As in bt_TabHauteur_Click, the explicit MajMinMax call covers the case where neither
            // index actually changed.
            this.cbb_NbModule.SelectedIndex = index1;
            this.cbb_Face.SelectedIndex = index2;
            this.MajMinMax();
        }

        /// <summary>
        /// Both selection handlers only recompute heights. They also fire during binding and
        /// loading, where the guard in MajMinMax skips incomplete selections.
        /// </summary>
        private void cbb_NbModule_SelectedIndexChanged(object sender, EventArgs e) => this.MajMinMax();

        private void cbb_Face_SelectedIndexChanged(object sender, EventArgs e) => this.MajMinMax();

        /// <summary>
        /// This writes into the om_Talsavik passed to the constructor, so the caller reads the
        /// results from its own instance after OK.
        /// </summary>
        private void EnregistrementStructure()
        {
            // The floor height takes the maximum height of the chosen configuration, converted to
            // float.
            this.omTalsavik.HauteurPlancher = Convert.ToSingle(this.hauteurMax);
            this.omTalsavik.hauteurMini = this.hauteurMin;
            this.omTalsavik.hauteurMaxi = this.hauteurMax;
            // This stores the level count itself (1..8), not the index. idFace and the type fields
            // store indices.
            this.omTalsavik.nbNiveauModule = Convert.ToInt32(this.cbb_NbModule.SelectedValue);
            this.omTalsavik.idFace = this.cbb_Face.SelectedIndex;
            // Both type indices are saved even when the anchoring list is disabled.
            this.omTalsavik.idTypeCollier = this.cbb_TypeCollier.SelectedIndex;
            this.omTalsavik.idTypeAmarrage = this.cbb_TypeAmarrages.SelectedIndex;
            this.omTalsavik.NbStructures = this.num_NbTour.Value;
        }

        private void Chargement_Structure()
        {
            // cbb_NbModule holds the values 1..8, so the selected index is the level count minus
            // one. A count of 3 selects index 2. Any count of 8 or more selects the last entry
            // (8).
            if (this.omTalsavik.nbNiveauModule < this.cbb_NbModule.Items.Count)
                this.cbb_NbModule.SelectedIndex = this.omTalsavik.nbNiveauModule - 1;
            else
                this.cbb_NbModule.SelectedIndex = this.cbb_NbModule.Items.Count - 1;
            // A stored index of -1 clears the selection. Any other value outside a list makes the
            // ComboBox throw ArgumentOutOfRangeException.
            this.cbb_Face.SelectedIndex = this.omTalsavik.idFace;
            this.cbb_TypeCollier.SelectedIndex = this.omTalsavik.idTypeCollier;
            this.cbb_TypeAmarrages.SelectedIndex = this.omTalsavik.idTypeAmarrage;
            // The constructor has already forced this value into the -1000..1000 range of the
            // control.
            this.num_NbTour.Value = this.omTalsavik.NbStructures;
        }

        private void MajMinMax()
        {
            // This returns while either combo box has no selection, for example during data
            // binding, so the tables are never indexed with -1.
            if (this.cbb_NbModule.SelectedIndex < 0 || this.cbb_Face.SelectedIndex < 0)
                return;
            // The face table depends on the module index, and its entries line up with cbb_Face
            // items. A null entry shows 0 m for both heights.
            Tuple<string, Decimal, Decimal> tuple = this.omTalsavik.getTabFaceMinMax(this.cbb_NbModule.SelectedIndex)[this.cbb_Face.SelectedIndex];
            if (tuple == null)
            {
                this.hauteurMin = 0M;
                this.hauteurMax = 0M;
            }
            else
            {
                this.hauteurMin = tuple.Item2;
                this.hauteurMax = tuple.Item3;
            }
            // decimal.ToString() uses the current culture, so 2.5 shows as "2,5 m" under a French
            // culture.
            this.lb_Min.Text = this.hauteurMin.ToString() + " m";
            this.lb_Max.Text = this.hauteurMax.ToString() + " m";
        }

        private void cbb_TypeCollier_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Anchoring only applies with a collar. Index 0 ("Aucun") disables the anchoring
            // choice, but its selected index is still saved.
            if (this.cbb_TypeCollier.SelectedIndex < 1)
            {
                // A disabled list keeps whatever index it had, and that index is still saved.
                this.cbb_TypeAmarrages.Enabled = false;
            }
            else
            {
                this.cbb_TypeAmarrages.Enabled = true;
            }
        }

        /// <summary>
        /// Disposes the designer component container when one exists, then lets Form dispose its
        /// child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Texts, positions and sizes come from the form's resources through ApplyResources. The
        /// event hookups made here are what connect the buttons and combo boxes to the handlers
        /// above. Enter triggers bt_Ok, and Escape or bt_Annule closes with Cancel. num_NbTour's
        /// Minimum sets the sign bit in the last decimal word, which gives -1000.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(Talsavik));
            this.gb_Hauteurs = new GroupBox();
            this.labelNbModule = new Label();
            this.labelFace = new Label();
            this.cbb_Face = new ComboBox();
            this.labelHtMin = new Label();
            this.labelHtMax = new Label();
            this.lb_Min = new Label();
            this.lb_Max = new Label();
            this.cbb_NbModule = new ComboBox();
            this.bt_TabHauteur = new Button();
            this.bt_RentrerHauteur = new Button();
            this.lb_TypeAmarrages = new Label();
            this.cbb_TypeAmarrages = new ComboBox();
            this.gb_Nombre = new GroupBox();
            this.num_NbTour = new NumericUpDown();
            this.bt_Ok = new Button();
            this.bt_Annule = new Button();
            this.lb_Responsabilite = new Label();
            this.gb_TypeAmarrages = new GroupBox();
            this.cbb_TypeCollier = new ComboBox();
            this.lb_TypeCollier = new Label();
            this.gb_Hauteurs.SuspendLayout();
            this.gb_Nombre.SuspendLayout();
            this.num_NbTour.BeginInit();
            this.gb_TypeAmarrages.SuspendLayout();
            this.SuspendLayout();
            resources.ApplyResources(this.gb_Hauteurs, "gb_Hauteurs");
            this.gb_Hauteurs.BackColor = Color.Transparent;
            this.gb_Hauteurs.Controls.Add((Control)this.lb_Max);
            this.gb_Hauteurs.Controls.Add((Control)this.lb_Min);
            this.gb_Hauteurs.Controls.Add((Control)this.labelHtMax);
            this.gb_Hauteurs.Controls.Add((Control)this.labelHtMin);
            this.gb_Hauteurs.Controls.Add((Control)this.cbb_Face);
            this.gb_Hauteurs.Controls.Add((Control)this.labelFace);
            this.gb_Hauteurs.Controls.Add((Control)this.bt_RentrerHauteur);
            this.gb_Hauteurs.Controls.Add((Control)this.bt_TabHauteur);
            this.gb_Hauteurs.Controls.Add((Control)this.cbb_NbModule);
            this.gb_Hauteurs.Controls.Add((Control)this.labelNbModule);
            this.gb_Hauteurs.Name = "gb_Hauteurs";
            this.gb_Hauteurs.TabStop = false;
            resources.ApplyResources(this.lb_Max, "lb_Max");
            this.lb_Max.Name = "lb_Max";
            resources.ApplyResources(this.lb_Min, "lb_Min");
            this.lb_Min.Name = "lb_Min";
            resources.ApplyResources(this.labelHtMax, "labelHtMax");
            this.labelHtMax.Name = "labelHtMax";
            resources.ApplyResources(this.labelHtMin, "labelHtMin");
            this.labelHtMin.Name = "labelHtMin";
            // 
            // cbb_Face
            // 
            this.cbb_Face.BackColor = Color.White;
            this.cbb_Face.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_Face, "cbb_Face");
            this.cbb_Face.FormattingEnabled = true;
            this.cbb_Face.Name = "cbb_Face";
            this.cbb_Face.SelectedIndexChanged += new EventHandler(this.cbb_Face_SelectedIndexChanged);
            resources.ApplyResources(this.labelFace, "labelFace");
            this.labelFace.Name = "labelFace";
            resources.ApplyResources(this.bt_RentrerHauteur, "bt_RentrerHauteur");
            this.bt_RentrerHauteur.BackColor = Color.White;
            this.bt_RentrerHauteur.Name = "bt_RentrerHauteur";
            this.bt_RentrerHauteur.UseVisualStyleBackColor = false;
            this.bt_RentrerHauteur.Click += new EventHandler(this.bt_RentrerHauteurClick);
            resources.ApplyResources(this.bt_TabHauteur, "bt_TabHauteur");
            this.bt_TabHauteur.BackColor = Color.White;
            this.bt_TabHauteur.Name = "bt_TabHauteur";
            this.bt_TabHauteur.UseVisualStyleBackColor = false;
            this.bt_TabHauteur.Click += new EventHandler(this.bt_TabHauteur_Click);
            this.cbb_NbModule.BackColor = Color.White;
            this.cbb_NbModule.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_NbModule, "cbb_NbModule");
            this.cbb_NbModule.FormattingEnabled = true;
            this.cbb_NbModule.Name = "cbb_NbModule";
            this.cbb_NbModule.SelectedIndexChanged += new EventHandler(this.cbb_NbModule_SelectedIndexChanged);
            resources.ApplyResources(this.labelNbModule, "labelNbModule");
            this.labelNbModule.Name = "labelNbModule";
            resources.ApplyResources(this.lb_TypeAmarrages, "lb_TypeAmarrages");
            this.lb_TypeAmarrages.Name = "lb_TypeAmarrages";
            this.cbb_TypeAmarrages.BackColor = Color.White;
            this.cbb_TypeAmarrages.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeAmarrages, "cbb_TypeAmarrages");
            this.cbb_TypeAmarrages.FormattingEnabled = true;
            this.cbb_TypeAmarrages.Name = "cbb_TypeAmarrages";
            this.gb_Nombre.BackColor = Color.Transparent;
            this.gb_Nombre.Controls.Add((Control)this.num_NbTour);
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            this.num_NbTour.BackColor = Color.White;
            resources.ApplyResources(this.num_NbTour, "num_NbTour");
            this.num_NbTour.Maximum = new Decimal(new int[4] { 1000, 0, 0, 0 });
            this.num_NbTour.Minimum = new Decimal(new int[4] { 1000, 0, 0, int.MinValue });
            this.num_NbTour.Name = "num_NbTour";
            this.num_NbTour.Value = new Decimal(new int[4] { 1, 0, 0, 0 });
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.BackColor = Color.White;
            this.bt_Ok.Image = (Image)Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new EventHandler(this.bt_Ok_Click);
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = Color.White;
            this.bt_Annule.DialogResult = DialogResult.Cancel;
            this.bt_Annule.Image = (Image)Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new EventHandler(this.bt_Annule_Click);
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = Color.FromArgb(239, 77, 63);
            this.lb_Responsabilite.BorderStyle = BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            resources.ApplyResources(this.gb_TypeAmarrages, "gb_TypeAmarrages");
            this.gb_TypeAmarrages.BackColor = Color.Transparent;
            this.gb_TypeAmarrages.Controls.Add((Control)this.cbb_TypeCollier);
            this.gb_TypeAmarrages.Controls.Add((Control)this.lb_TypeCollier);
            this.gb_TypeAmarrages.Controls.Add((Control)this.cbb_TypeAmarrages);
            this.gb_TypeAmarrages.Controls.Add((Control)this.lb_TypeAmarrages);
            this.gb_TypeAmarrages.Name = "gb_TypeAmarrages";
            this.gb_TypeAmarrages.TabStop = false;
            this.cbb_TypeCollier.BackColor = Color.White;
            this.cbb_TypeCollier.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeCollier, "cbb_TypeCollier");
            this.cbb_TypeCollier.FormattingEnabled = true;
            this.cbb_TypeCollier.Name = "cbb_TypeCollier";
            this.cbb_TypeCollier.SelectedIndexChanged += new EventHandler(this.cbb_TypeCollier_SelectedIndexChanged);
            resources.ApplyResources(this.lb_TypeCollier, "lb_TypeCollier");
            this.lb_TypeCollier.Name = "lb_TypeCollier";
            this.AcceptButton = (IButtonControl)this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = (IButtonControl)this.bt_Annule;
            this.Controls.Add((Control)this.lb_Responsabilite);
            this.Controls.Add((Control)this.bt_Annule);
            this.Controls.Add((Control)this.gb_TypeAmarrages);
            this.Controls.Add((Control)this.bt_Ok);
            this.Controls.Add((Control)this.gb_Nombre);
            this.Controls.Add((Control)this.gb_Hauteurs);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Talsavik";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.gb_Hauteurs.ResumeLayout(false);
            this.gb_Hauteurs.PerformLayout();
            this.gb_Nombre.ResumeLayout(false);
            this.num_NbTour.EndInit();
            this.gb_TypeAmarrages.ResumeLayout(false);
            this.gb_TypeAmarrages.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
