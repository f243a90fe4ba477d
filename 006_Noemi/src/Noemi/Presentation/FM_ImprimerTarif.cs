/*
 * A modal dialog that loads tariff printing options from a SavePrintParameters object into check
 * boxes and a paper format list. It writes the user's choices back into that same object only when
 * the user validates. The constructor builds the controls first and then fills them, so the stored
 * values replace the designer defaults. Cancel leaves the object untouched.
 */
using System.Windows.Forms;
using Noemi.Utilitaires;
using System.Drawing;
using System.ComponentModel;
using System.Resources;
using Noemi.Metier;
using System;


namespace Noemi.Presentation
{
    public class FM_ImprimerTarif : System.Windows.Forms.Form
    {
        private IContainer components;
        private Label labelInfoTarif;
        private CheckBox checkBoxTarifVente;
        private CheckBox checkBoxTarifLoc;
        private Button bt_Annuler;
        private Button bt_Valider;
        private CheckBox checkBoxTarifTonne;
        private Panel panelTarifTonne;
        private Panel panelTarifLoc;
        private Panel panelTarifVente;
        private GroupBox groupBoxTarif;
        private GroupBox groupBoxFormatPapier;
        private ComboBox comboBox1;
        private GroupBox groupBox1;
        private CheckBox checkBoxTot;
        private CheckBox checkBoxImpressionLigne0;
        private CheckBox checkBoxTarifRemise;
        private Panel panel1;
        private CheckBox checkBoxImpressionInfoPoutrelle;
        private CheckBox checkBoxImagePiece;

        /// <summary>
        /// This is the object passed by the caller, and savePrintParameters writes into it
        /// directly.
        /// </summary>
        public SavePrintParameters PrintParameters { get; private set; }

        public FM_ImprimerTarif(SavePrintParameters printParameters, bool isReduc, bool isTonne)
        {
            PrintParameters = printParameters;
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            // This call must come after InitializeComponent, because it replaces the designer's
            // Checked = true defaults with the stored values.
            initPrintParameters(isReduc, isTonne);
        }

        private void initPrintParameters(bool isReduc, bool isTonne)
        {
            // The poutrelle option is hidden, and the group box and form are shrunk by 40 pixels
            // to close the gap.
            if (Constante.societe == "EE")
            {
                checkBoxImpressionInfoPoutrelle.Visible = false;
                groupBox1.Height = 90;
                this.Height -= 40;
            }

            checkBoxTarifVente.Checked = PrintParameters.isTarifVente;
            checkBoxTarifLoc.Checked = PrintParameters.isTarifLoc;
            checkBoxTarifTonne.Checked = PrintParameters.isTarifTonne;
            checkBoxTarifRemise.Checked = PrintParameters.isTarifRemise;
            // The data source is assigned before SelectedItem so the stored format can be found in
            // the list.
            comboBox1.DataSource = PrintParameters.formats;
            comboBox1.SelectedItem = PrintParameters.format;
            checkBoxImpressionLigne0.Checked = PrintParameters.isLigneTotal0;
            checkBoxTot.Checked = PrintParameters.afficherUniquemetTotaux;
            checkBoxImpressionInfoPoutrelle.Checked = PrintParameters.afficherInfoPoutrelle;
            checkBoxImagePiece.Checked = PrintParameters.afficherImagePiece;

            // The discount option is only disabled, not cleared. Its stored checked state stays
            // and is saved back on validation.
            if (!isReduc && !isTonne)
            {
                checkBoxTarifRemise.Enabled = false;
            }
        }

        private void savePrintParameters()
        {
            PrintParameters.isTarifVente = checkBoxTarifVente.Checked;
            PrintParameters.isTarifLoc = checkBoxTarifLoc.Checked;
            PrintParameters.isTarifTonne = checkBoxTarifTonne.Checked;
            PrintParameters.isTarifRemise = checkBoxTarifRemise.Checked;
            PrintParameters.isLigneTotal0 = checkBoxImpressionLigne0.Checked;
            // The selected item comes from the formats list and is cast to string. The cast yields
            // null when nothing is selected.
            PrintParameters.format = (string)comboBox1.SelectedItem;
            PrintParameters.afficherUniquemetTotaux = checkBoxTot.Checked;
            PrintParameters.afficherInfoPoutrelle = checkBoxImpressionInfoPoutrelle.Checked;
            PrintParameters.afficherImagePiece = checkBoxImagePiece.Checked;
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {
            savePrintParameters();
            // Setting DialogResult on a modal form closes it, after the parameters have already
            // been saved.
            this.DialogResult = DialogResult.OK;
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// bt_Valider is the AcceptButton, so Enter validates and saves. bt_Annuler carries
        /// DialogResult.Cancel, so clicking it closes the dialog without saving.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_ImprimerTarif));
            this.labelInfoTarif = new Label();
            this.checkBoxTarifVente = new CheckBox();
            this.checkBoxTarifLoc = new CheckBox();
            this.bt_Annuler = new Button();
            this.bt_Valider = new Button();
            this.checkBoxTarifTonne = new CheckBox();
            this.panelTarifTonne = new Panel();
            this.panelTarifLoc = new Panel();
            this.panelTarifVente = new Panel();
            this.groupBoxTarif = new GroupBox();
            this.checkBoxImagePiece = new CheckBox();
            this.checkBoxTarifRemise = new CheckBox();
            this.panel1 = new Panel();
            this.groupBoxFormatPapier = new GroupBox();
            this.comboBox1 = new ComboBox();
            this.groupBox1 = new GroupBox();
            this.checkBoxImpressionInfoPoutrelle = new CheckBox();
            this.checkBoxImpressionLigne0 = new CheckBox();
            this.checkBoxTot = new CheckBox();
            this.groupBoxTarif.SuspendLayout();
            this.groupBoxFormatPapier.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelInfoTarif
            // 
            resources.ApplyResources(this.labelInfoTarif, "labelInfoTarif");
            this.labelInfoTarif.BackColor = Color.Transparent;
            this.labelInfoTarif.Name = "labelInfoTarif";
            // 
            // checkBoxTarifVente
            // 
            resources.ApplyResources(this.checkBoxTarifVente, "checkBoxTarifVente");
            this.checkBoxTarifVente.BackColor = Color.Transparent;
            this.checkBoxTarifVente.Checked = true;
            this.checkBoxTarifVente.CheckState = CheckState.Checked;
            this.checkBoxTarifVente.Name = "checkBoxTarifVente";
            this.checkBoxTarifVente.UseVisualStyleBackColor = false;
            // 
            // checkBoxTarifLoc
            // 
            resources.ApplyResources(this.checkBoxTarifLoc, "checkBoxTarifLoc");
            this.checkBoxTarifLoc.BackColor = Color.Transparent;
            this.checkBoxTarifLoc.Checked = true;
            this.checkBoxTarifLoc.CheckState = CheckState.Checked;
            this.checkBoxTarifLoc.Name = "checkBoxTarifLoc";
            this.checkBoxTarifLoc.UseVisualStyleBackColor = false;
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = Color.White;
            this.bt_Annuler.DialogResult = DialogResult.Cancel;
            this.bt_Annuler.Image = Noemi.Properties.Resources.annuler_16;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = Color.White;
            this.bt_Valider.Image = Noemi.Properties.Resources.ok_16;
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new EventHandler(this.bt_Valider_Click);
            // 
            // checkBoxTarifTonne
            // 
            resources.ApplyResources(this.checkBoxTarifTonne, "checkBoxTarifTonne");
            this.checkBoxTarifTonne.BackColor = Color.Transparent;
            this.checkBoxTarifTonne.Checked = true;
            this.checkBoxTarifTonne.CheckState = CheckState.Checked;
            this.checkBoxTarifTonne.Name = "checkBoxTarifTonne";
            this.checkBoxTarifTonne.UseVisualStyleBackColor = false;
            // 
            // panelTarifTonne
            // 
            this.panelTarifTonne.BackColor = Color.FromArgb(153, 51, 102);
            resources.ApplyResources(this.panelTarifTonne, "panelTarifTonne");
            this.panelTarifTonne.Name = "panelTarifTonne";
            // 
            // panelTarifLoc
            // 
            this.panelTarifLoc.BackColor = Color.Blue;
            resources.ApplyResources(this.panelTarifLoc, "panelTarifLoc");
            this.panelTarifLoc.Name = "panelTarifLoc";
            // 
            // panelTarifVente
            // 
            this.panelTarifVente.BackColor = Color.Red;
            resources.ApplyResources(this.panelTarifVente, "panelTarifVente");
            this.panelTarifVente.Name = "panelTarifVente";
            // 
            // groupBoxTarif
            // 
            this.groupBoxTarif.Controls.Add(this.checkBoxTarifRemise);
            this.groupBoxTarif.Controls.Add(this.panel1);
            this.groupBoxTarif.Controls.Add(this.labelInfoTarif);
            this.groupBoxTarif.Controls.Add(this.panelTarifVente);
            this.groupBoxTarif.Controls.Add(this.checkBoxTarifVente);
            this.groupBoxTarif.Controls.Add(this.panelTarifLoc);
            this.groupBoxTarif.Controls.Add(this.checkBoxTarifLoc);
            this.groupBoxTarif.Controls.Add(this.panelTarifTonne);
            this.groupBoxTarif.Controls.Add(this.checkBoxTarifTonne);
            resources.ApplyResources(this.groupBoxTarif, "groupBoxTarif");
            this.groupBoxTarif.Name = "groupBoxTarif";
            this.groupBoxTarif.TabStop = false;
            // 
            // checkBoxImagePiece
            // 
            resources.ApplyResources(this.checkBoxImagePiece, "checkBoxImagePiece");
            this.checkBoxImagePiece.BackColor = Color.Transparent;
            this.checkBoxImagePiece.Name = "checkBoxImagePiece";
            this.checkBoxImagePiece.UseVisualStyleBackColor = false;
            // 
            // checkBoxTarifRemise
            // 
            resources.ApplyResources(this.checkBoxTarifRemise, "checkBoxTarifRemise");
            this.checkBoxTarifRemise.BackColor = Color.Transparent;
            this.checkBoxTarifRemise.Name = "checkBoxTarifRemise";
            this.checkBoxTarifRemise.UseVisualStyleBackColor = false;
            // 
            // panel1
            // 
            this.panel1.BackColor = Color.Green;
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // groupBoxFormatPapier
            // 
            this.groupBoxFormatPapier.Controls.Add(this.comboBox1);
            resources.ApplyResources(this.groupBoxFormatPapier, "groupBoxFormatPapier");
            this.groupBoxFormatPapier.Name = "groupBoxFormatPapier";
            this.groupBoxFormatPapier.TabStop = false;
            // 
            // comboBox1
            // 
            this.comboBox1.FormattingEnabled = true;
            resources.ApplyResources(this.comboBox1, "comboBox1");
            this.comboBox1.Name = "comboBox1";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.checkBoxImagePiece);
            this.groupBox1.Controls.Add(this.checkBoxImpressionInfoPoutrelle);
            this.groupBox1.Controls.Add(this.checkBoxImpressionLigne0);
            this.groupBox1.Controls.Add(this.checkBoxTot);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // checkBoxImpressionInfoPoutrelle
            // 
            resources.ApplyResources(this.checkBoxImpressionInfoPoutrelle, "checkBoxImpressionInfoPoutrelle");
            this.checkBoxImpressionInfoPoutrelle.Name = "checkBoxImpressionInfoPoutrelle";
            this.checkBoxImpressionInfoPoutrelle.UseVisualStyleBackColor = true;
            // 
            // checkBoxImpressionLigne0
            // 
            resources.ApplyResources(this.checkBoxImpressionLigne0, "checkBoxImpressionLigne0");
            this.checkBoxImpressionLigne0.Name = "checkBoxImpressionLigne0";
            this.checkBoxImpressionLigne0.UseVisualStyleBackColor = true;
            // 
            // checkBoxTot
            // 
            resources.ApplyResources(this.checkBoxTot, "checkBoxTot");
            this.checkBoxTot.Name = "checkBoxTot";
            this.checkBoxTot.UseVisualStyleBackColor = true;
            // 
            // FM_ImprimerTarif
            // 
            this.AcceptButton = this.bt_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBoxFormatPapier);
            this.Controls.Add(this.groupBoxTarif);
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ImprimerTarif";
            this.groupBoxTarif.ResumeLayout(false);
            this.groupBoxTarif.PerformLayout();
            this.groupBoxFormatPapier.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
