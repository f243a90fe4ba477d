/*
 * Lets the user pick which company's tariff a shared TarifsGAE2 object uses and, for the special
 * tariff entry only, edit its rental and sale ratios. The constructor fills the company list and
 * preselects the tariff's current company. That selection fires the change handler, which loads or
 * resets the two ratio controls. The ratio button writes the control values straight into the
 * shared object. Validation runs from both the Valider button and the FormClosed event and
 * switches the tariff when the chosen company differs.
 */
namespace Noemi.Presentation
{
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    using System.ComponentModel;
    using System.IO;
    using System.Reflection;
    using System.Resources;

    using Noemi.Utilitaires;

    public class FM_MajTarif : Form
    {
        private IContainer components;
        /// <summary>
        /// Owned by the caller and edited in place, so changes survive after the form closes.
        /// </summary>
        private TarifsGAE2 tarifsGAE;
        private S_WinReg winReg;
        /// <summary>
        /// Supplies the localized messages "MajTarif", "RatioBas" and "MajRatio".
        /// </summary>
        private ResourceManager maRM;
        private Label labelSociete;
        private Label labelRatioVente;
        private Button buttonMajTarif;
        private Button buttonValider;
        private Label labelRatioLoc;
        private Label labelTitre;
        private NumericUpDown numericUpDownRatioVente;
        private ComboBox comboBoxSociete;
        private NumericUpDown numericUpDownRatioLoc;
        private Label labelDate;
        private Button buttonMajRatio;

        public FM_MajTarif(string dateTarif, TarifsGAE2 tarifsGAE)
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this.winReg = S_WinReg.Instance;

            // Runs before InitializeComponent, so the designer settings applied next can override
            // what it sets.
            ToolBox.initSocieteForm(this);
            this.InitializeComponent();

            this.labelDate.Text = "Tarif du : " + dateTarif;

            // Must be stored before initComboBoxSociete, because setting SelectedIndex there fires
            // the change handler, which reads tarifsGAE.
            this.tarifsGAE = tarifsGAE;
            this.initComboBoxSociete();
        }

        public void initComboBoxSociete()
        {
            Societe_Agence myData = new Societe_Agence();

            try
            {
                foreach (InfoSociete myInfo in myData.ListeSocietes())
                {
                    this.comboBoxSociete.Items.Add(myInfo.affSociete);
                }

                // Ajout tarif spécial
                comboBoxSociete.Items.Add("S - PRIROVIA (TARIF SPECIAL)");

                this.comboBoxSociete.Sorted = true;
                // FindStringExact returns -1 when the tariff's company is not listed, which leaves
                // nothing selected and the ratio controls at their designer defaults.
                this.comboBoxSociete.SelectedIndex = this.comboBoxSociete.FindStringExact( tarifsGAE.nomSocieteTarif);
            }
            catch (Exception info)
            {
                MessageBox.Show(info.Message);
                // When called from the constructor the window handle does not exist yet, so
                // closing waits for the Load event.
                if (this.IsHandleCreated)
                {
                    this.Close();
                }
                else
                {
                    this.Load += delegate { this.Close(); };
                }
            }
        }

        private void buttonMajTarif_Click(object sender, EventArgs e)
        {
            try
            {
                this.tarifsGAE.changerTarifs( comboBoxSociete.Text, true);
            }
            catch (Exception exception)
            {
                MessageBox.Show(exception.Message);
            }

            // Shown after the try block, so it appears whether or not changerTarifs threw.
            MessageBox.Show(maRM.GetString("MajTarif"));
        }

        private bool fichierExiste()
        {
            // The folder is the first character of the entry, e.g. "S - PRIROVIA (TARIF SPECIAL)"
            // gives DATA\S\Tarif.xml; callers must ensure the text is not empty or Substring
            // throws.
            string abrev = this.comboBoxSociete.Text.Substring(0,1);

            return File.Exists(Constante.communAppDataPath+ "DATA\\" + abrev +"\\Tarif.xml");
        }

        private void buttonQuitter_Click(object sender, EventArgs e)
        {
            validerChangements();
        }

        private void buttonMajRatio_Click(object sender, EventArgs e)
        {
            // Gestion des ratios pour les tarifs spéciaux
            if (comboBoxSociete.Text == "S - PRIROVIA (TARIF SPECIAL)")
            {
                // Only a warning: the ratios below are still applied after the user dismisses it.
                if (numericUpDownRatioLoc.Value < 2 || numericUpDownRatioVente.Value < 2)
                {
                    MessageBox.Show(maRM.GetString("RatioBas"), "Ratio bas",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }

            // Runs for every company; outside the special tariff the disabled controls hold 1.
            this.tarifsGAE.RatioTarifLoc = numericUpDownRatioLoc.Value;
            this.tarifsGAE.RatioTarifVente = numericUpDownRatioVente.Value;

            MessageBox.Show(maRM.GetString("MajRatio"));
        }

        private void comboBoxSociete_SelectedValueChanged(object sender, EventArgs e)
        {
            if (comboBoxSociete.Text == "S - PRIROVIA (TARIF SPECIAL)")
            {
                // NumericUpDown.Value throws if the stored ratio lies outside the designer range
                // of 1 to 10000.
                numericUpDownRatioLoc.Value = Convert.ToDecimal(this.tarifsGAE.RatioTarifLoc);
                numericUpDownRatioVente.Value = Convert.ToDecimal(this.tarifsGAE.RatioTarifVente);

                this.numericUpDownRatioLoc.Increment = 0.01M;
                this.numericUpDownRatioVente.Increment = 0.01M;

                numericUpDownRatioLoc.Enabled = true;
                numericUpDownRatioVente.Enabled = true;
            }
            else
            {
                numericUpDownRatioLoc.Value = 1;
                numericUpDownRatioVente.Value = 1;

                // A zero step stops the arrow keys from changing the fixed value of 1.
                this.numericUpDownRatioLoc.Increment = 0;
                this.numericUpDownRatioVente.Increment = 0;

                numericUpDownRatioLoc.Enabled = false;
                numericUpDownRatioVente.Enabled = false;
            }
        }

        private void FM_MajTarif_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Also reached when the user closes the window without pressing Valider.
            validerChangements();
        }

        private void validerChangements()
        {
            // si la société sélectionnée est identique au tarif
            if (tarifsGAE.nomSocieteTarif == comboBoxSociete.Text)
            {
                // remettre les ratios à un
                if (tarifsGAE.nomSocieteTarif != "S - PRIROVIA (TARIF SPECIAL)")
                {
                    tarifsGAE.RatioTarifLoc = 1;
                    tarifsGAE.RatioTarifVente = 1;
                }
            }
            else if (this.comboBoxSociete.Text.Length != 0)
            {
                // The second argument is false when the company's Tarif.xml already exists and
                // true otherwise.
                if (fichierExiste())
                {
                    this.tarifsGAE.changerTarifs(comboBoxSociete.Text, false);
                }
                else
                {
                    this.tarifsGAE.changerTarifs(comboBoxSociete.Text, true);
                }
            }

            // On a modal form this closes the window, which raises FormClosed and runs this method
            // again.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
            if (components != null) 
            {
                components.Dispose();
            }
            }
            base.Dispose( disposing );
        }

		#region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_MajTarif));
            this.labelSociete = new System.Windows.Forms.Label();
            this.comboBoxSociete = new System.Windows.Forms.ComboBox();
            this.labelRatioVente = new System.Windows.Forms.Label();
            this.numericUpDownRatioVente = new System.Windows.Forms.NumericUpDown();
            this.buttonMajTarif = new System.Windows.Forms.Button();
            this.buttonValider = new System.Windows.Forms.Button();
            this.labelRatioLoc = new System.Windows.Forms.Label();
            this.numericUpDownRatioLoc = new System.Windows.Forms.NumericUpDown();
            this.labelTitre = new System.Windows.Forms.Label();
            this.labelDate = new System.Windows.Forms.Label();
            this.buttonMajRatio = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownRatioVente)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownRatioLoc)).BeginInit();
            this.SuspendLayout();
            // 
            // labelSociete
            // 
            resources.ApplyResources(this.labelSociete, "labelSociete");
            this.labelSociete.Name = "labelSociete";
            // 
            // comboBoxSociete
            // 
            resources.ApplyResources(this.comboBoxSociete, "comboBoxSociete");
            this.comboBoxSociete.BackColor = System.Drawing.Color.White;
            this.comboBoxSociete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxSociete.FormattingEnabled = true;
            this.comboBoxSociete.Name = "comboBoxSociete";
            this.comboBoxSociete.SelectedValueChanged += new System.EventHandler(this.comboBoxSociete_SelectedValueChanged);
            // 
            // labelRatioVente
            // 
            resources.ApplyResources(this.labelRatioVente, "labelRatioVente");
            this.labelRatioVente.Name = "labelRatioVente";
            // 
            // numericUpDownRatioVente
            // 
            resources.ApplyResources(this.numericUpDownRatioVente, "numericUpDownRatioVente");
            this.numericUpDownRatioVente.BackColor = System.Drawing.Color.White;
            this.numericUpDownRatioVente.DecimalPlaces = 2;
            this.numericUpDownRatioVente.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
            this.numericUpDownRatioVente.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numericUpDownRatioVente.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numericUpDownRatioVente.Name = "numericUpDownRatioVente";
            this.numericUpDownRatioVente.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // buttonMajTarif
            // 
            resources.ApplyResources(this.buttonMajTarif, "buttonMajTarif");
            this.buttonMajTarif.BackColor = System.Drawing.Color.White;
            this.buttonMajTarif.Name = "buttonMajTarif";
            this.buttonMajTarif.UseVisualStyleBackColor = false;
            this.buttonMajTarif.Click += new System.EventHandler(this.buttonMajTarif_Click);
            // 
            // buttonValider
            // 
            resources.ApplyResources(this.buttonValider, "buttonValider");
            this.buttonValider.BackColor = System.Drawing.Color.White;
            this.buttonValider.Name = "buttonValider";
            this.buttonValider.UseVisualStyleBackColor = false;
            this.buttonValider.Click += new System.EventHandler(this.buttonQuitter_Click);
            // 
            // labelRatioLoc
            // 
            resources.ApplyResources(this.labelRatioLoc, "labelRatioLoc");
            this.labelRatioLoc.Name = "labelRatioLoc";
            // 
            // numericUpDownRatioLoc
            // 
            resources.ApplyResources(this.numericUpDownRatioLoc, "numericUpDownRatioLoc");
            this.numericUpDownRatioLoc.BackColor = System.Drawing.Color.White;
            this.numericUpDownRatioLoc.DecimalPlaces = 2;
            this.numericUpDownRatioLoc.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
            this.numericUpDownRatioLoc.Maximum = new decimal(new int[] {
            10000,
            0,
            0,
            0});
            this.numericUpDownRatioLoc.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.numericUpDownRatioLoc.Name = "numericUpDownRatioLoc";
            this.numericUpDownRatioLoc.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // labelTitre
            // 
            resources.ApplyResources(this.labelTitre, "labelTitre");
            this.labelTitre.Name = "labelTitre";
            // 
            // labelDate
            // 
            resources.ApplyResources(this.labelDate, "labelDate");
            this.labelDate.Name = "labelDate";
            // 
            // buttonMajRatio
            // 
            resources.ApplyResources(this.buttonMajRatio, "buttonMajRatio");
            this.buttonMajRatio.BackColor = System.Drawing.Color.White;
            this.buttonMajRatio.Name = "buttonMajRatio";
            this.buttonMajRatio.UseVisualStyleBackColor = false;
            this.buttonMajRatio.Click += new System.EventHandler(this.buttonMajRatio_Click);
            // 
            // FM_MajTarif
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.buttonMajRatio);
            this.Controls.Add(this.labelDate);
            this.Controls.Add(this.labelTitre);
            this.Controls.Add(this.numericUpDownRatioLoc);
            this.Controls.Add(this.labelRatioLoc);
            this.Controls.Add(this.buttonValider);
            this.Controls.Add(this.buttonMajTarif);
            this.Controls.Add(this.numericUpDownRatioVente);
            this.Controls.Add(this.labelRatioVente);
            this.Controls.Add(this.comboBoxSociete);
            this.Controls.Add(this.labelSociete);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_MajTarif";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FM_MajTarif_FormClosed);
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownRatioVente)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownRatioLoc)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion
    }
}
