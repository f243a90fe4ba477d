/*
 * Collects a user's registration details in a modal dialog, prefilling them from the NoemiUser
 * passed in and writing them back to that same object once validated. The constructor loads the
 * agency list into a combo box and into a dictionary keyed by postcode prefix. Load then fills the
 * text boxes and picks the agency, and typing a postcode reselects the agency through that
 * dictionary. Two radio buttons switch between the full new-user form and a recovery mode that
 * hides the details and asks only for a mail address. Validation turns each failing label red, and
 * only a fully valid form saves the user and the agency and returns DialogResult.OK.
 */
using Noemi.Activation;
using Noemi.Persistance;
using Noemi.Utilitaires;
using System.Resources;
using System;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Collections.Generic;

namespace Noemi.Presentation.Activ
{
	/// <summary>
	/// Description résumée de FM_EnregistrementUser.
	/// </summary>
	public class FM_EnregistrementUser : Form
	{
        bd_agences2 bdAgences; // la bd contenant le liste des agences Noemi
        /// <summary>
        /// Maps the first two characters of a postcode to an agency name, the same value the combo
        /// box uses as ValueMember, so a lookup result can be assigned straight to SelectedValue.
        /// </summary>
        Dictionary<string, string> dicoAgence;

		private System.Windows.Forms.Label labelNom;
		private System.Windows.Forms.TextBox textBoxNom;
		private System.Windows.Forms.TextBox textBoxPrenom;
		private System.Windows.Forms.Label labelPrenom;
		private System.Windows.Forms.TextBox textBoxSociete;
		private System.Windows.Forms.Label labelSociete;
		private System.Windows.Forms.TextBox textBoxFonction;
		private System.Windows.Forms.Label labelFonction;
		private System.Windows.Forms.TextBox textBoxAdresse;
		private System.Windows.Forms.Label labelAdresse;
		private System.Windows.Forms.TextBox textBoxCP;
		private System.Windows.Forms.Label labelCP;
		private System.Windows.Forms.TextBox textBoxVille;
		private System.Windows.Forms.Label labelVille;
		private System.Windows.Forms.TextBox textBoxPays;
		private System.Windows.Forms.Label labelPays;
		private System.Windows.Forms.TextBox textBoxTelBur;
		private System.Windows.Forms.Label labelTelBur;
		private System.Windows.Forms.TextBox textBoxTelPort;
		private System.Windows.Forms.Label labelTelPort;
		private System.Windows.Forms.TextBox textBoxFax;
		private System.Windows.Forms.Label labelFax;
		private System.Windows.Forms.TextBox textBoxMail;
		private System.Windows.Forms.Label labelMail;
		private System.Windows.Forms.GroupBox groupBoxInfoUser;
		public NoemiUser noemiUser;
		private System.Windows.Forms.Label labelInfo;
		private System.Windows.Forms.Button BT_Valider;
		private System.Windows.Forms.RadioButton radioButtonRecupUser;
		private System.Windows.Forms.RadioButton radioButtonNewUser;
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Used with RegexOptions.IgnoreCase; the pattern has no ^ or $ anchors, so Regex.IsMatch
		/// succeeds when any part of the text matches.
		/// </summary>
		private static string mailPattern = @"[a-z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-z0-9!#$%&'*+/=?^_`{|}~-]+)*@(?:[a-z0-9](?:[a-z0-9-]*[a-z0-9])?\.)+[a-z0-9](?:[a-z0-9-]*[a-z0-9])?";

        /// <summary>
        /// The getter reads the new-user button, but the setter only writes the recovery button
        /// with the opposite value. Setting false checks recovery, which unchecks the new-user
        /// button because both sit directly on the form. Setting true unchecks recovery and leaves
        /// the new-user button as it is, which InitializeComponent checks by default.
        /// </summary>
        public bool isNewUser
        {
            get
            {
                return radioButtonNewUser.Checked;
            }
            set
            {
                radioButtonRecupUser.Checked = !value;
            }
        }
        private ComboBox comboBoxAgence;
        private Label labelAgence;
        private Label lb_InfoEnregistrement;


        public FM_EnregistrementUser(NoemiUser user, bool isConnection)
		{
			noemiUser = user;
			//
			// Requis pour la prise en charge du Concepteur Windows Forms
			//
			InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);

            ResourceManager rm = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            lb_InfoEnregistrement.Text = rm.GetString("InfoEnregistrement");
            bdAgences = bd_agences2.ChargerAgences();
            // DataSource is set before DisplayMember and ValueMember are both set to "nom"; after
            // that, SelectedValue reads and writes agency names rather than objects.
            comboBoxAgence.DataSource = bdAgences.listAgence;

            comboBoxAgence.DisplayMember = "nom";
            comboBoxAgence.ValueMember = "nom";
            dicoAgence = bdAgences.getDicoAgence();

            // Without a connection, recovering an existing user is not offered: the form is forced
            // into new-user mode and the recovery button is disabled.
            if (!isConnection)
            {
                isNewUser = true;
                radioButtonRecupUser.Enabled = false;
            }
            else
            {
                radioButtonRecupUser.Enabled = true;
            }
        }

		/// <summary>
		/// Nettoyage des ressources utilisées.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Code généré par le Concepteur Windows Form
		/// <summary>
		/// *** MÉTHODE REQUISE PAR LE CONCEPTEUR - NE PAS MODIFIER ***
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_EnregistrementUser));
            this.labelNom = new System.Windows.Forms.Label();
            this.textBoxNom = new System.Windows.Forms.TextBox();
            this.textBoxPrenom = new System.Windows.Forms.TextBox();
            this.labelPrenom = new System.Windows.Forms.Label();
            this.textBoxSociete = new System.Windows.Forms.TextBox();
            this.labelSociete = new System.Windows.Forms.Label();
            this.textBoxFonction = new System.Windows.Forms.TextBox();
            this.labelFonction = new System.Windows.Forms.Label();
            this.textBoxAdresse = new System.Windows.Forms.TextBox();
            this.labelAdresse = new System.Windows.Forms.Label();
            this.textBoxCP = new System.Windows.Forms.TextBox();
            this.labelCP = new System.Windows.Forms.Label();
            this.textBoxVille = new System.Windows.Forms.TextBox();
            this.labelVille = new System.Windows.Forms.Label();
            this.textBoxPays = new System.Windows.Forms.TextBox();
            this.labelPays = new System.Windows.Forms.Label();
            this.textBoxTelBur = new System.Windows.Forms.TextBox();
            this.labelTelBur = new System.Windows.Forms.Label();
            this.textBoxTelPort = new System.Windows.Forms.TextBox();
            this.labelTelPort = new System.Windows.Forms.Label();
            this.textBoxFax = new System.Windows.Forms.TextBox();
            this.labelFax = new System.Windows.Forms.Label();
            this.textBoxMail = new System.Windows.Forms.TextBox();
            this.labelMail = new System.Windows.Forms.Label();
            this.groupBoxInfoUser = new System.Windows.Forms.GroupBox();
            this.comboBoxAgence = new System.Windows.Forms.ComboBox();
            this.labelAgence = new System.Windows.Forms.Label();
            this.labelInfo = new System.Windows.Forms.Label();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.radioButtonRecupUser = new System.Windows.Forms.RadioButton();
            this.radioButtonNewUser = new System.Windows.Forms.RadioButton();
            this.lb_InfoEnregistrement = new System.Windows.Forms.Label();
            this.groupBoxInfoUser.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelNom
            // 
            resources.ApplyResources(this.labelNom, "labelNom");
            this.labelNom.Name = "labelNom";
            // 
            // textBoxNom
            // 
            resources.ApplyResources(this.textBoxNom, "textBoxNom");
            this.textBoxNom.Name = "textBoxNom";
            // 
            // textBoxPrenom
            // 
            resources.ApplyResources(this.textBoxPrenom, "textBoxPrenom");
            this.textBoxPrenom.Name = "textBoxPrenom";
            // 
            // labelPrenom
            // 
            resources.ApplyResources(this.labelPrenom, "labelPrenom");
            this.labelPrenom.Name = "labelPrenom";
            // 
            // textBoxSociete
            // 
            resources.ApplyResources(this.textBoxSociete, "textBoxSociete");
            this.textBoxSociete.Name = "textBoxSociete";
            // 
            // labelSociete
            // 
            resources.ApplyResources(this.labelSociete, "labelSociete");
            this.labelSociete.Name = "labelSociete";
            // 
            // textBoxFonction
            // 
            resources.ApplyResources(this.textBoxFonction, "textBoxFonction");
            this.textBoxFonction.Name = "textBoxFonction";
            // 
            // labelFonction
            // 
            resources.ApplyResources(this.labelFonction, "labelFonction");
            this.labelFonction.Name = "labelFonction";
            // 
            // textBoxAdresse
            // 
            resources.ApplyResources(this.textBoxAdresse, "textBoxAdresse");
            this.textBoxAdresse.Name = "textBoxAdresse";
            // 
            // labelAdresse
            // 
            resources.ApplyResources(this.labelAdresse, "labelAdresse");
            this.labelAdresse.Name = "labelAdresse";
            // 
            // textBoxCP
            // 
            resources.ApplyResources(this.textBoxCP, "textBoxCP");
            this.textBoxCP.Name = "textBoxCP";
            this.textBoxCP.TextChanged += new System.EventHandler(this.textBoxCP_TextChanged);
            // 
            // labelCP
            // 
            resources.ApplyResources(this.labelCP, "labelCP");
            this.labelCP.Name = "labelCP";
            // 
            // textBoxVille
            // 
            resources.ApplyResources(this.textBoxVille, "textBoxVille");
            this.textBoxVille.Name = "textBoxVille";
            // 
            // labelVille
            // 
            resources.ApplyResources(this.labelVille, "labelVille");
            this.labelVille.Name = "labelVille";
            // 
            // textBoxPays
            // 
            resources.ApplyResources(this.textBoxPays, "textBoxPays");
            this.textBoxPays.Name = "textBoxPays";
            // 
            // labelPays
            // 
            resources.ApplyResources(this.labelPays, "labelPays");
            this.labelPays.Name = "labelPays";
            // 
            // textBoxTelBur
            // 
            resources.ApplyResources(this.textBoxTelBur, "textBoxTelBur");
            this.textBoxTelBur.Name = "textBoxTelBur";
            // 
            // labelTelBur
            // 
            resources.ApplyResources(this.labelTelBur, "labelTelBur");
            this.labelTelBur.Name = "labelTelBur";
            // 
            // textBoxTelPort
            // 
            resources.ApplyResources(this.textBoxTelPort, "textBoxTelPort");
            this.textBoxTelPort.Name = "textBoxTelPort";
            // 
            // labelTelPort
            // 
            resources.ApplyResources(this.labelTelPort, "labelTelPort");
            this.labelTelPort.Name = "labelTelPort";
            // 
            // textBoxFax
            // 
            resources.ApplyResources(this.textBoxFax, "textBoxFax");
            this.textBoxFax.Name = "textBoxFax";
            // 
            // labelFax
            // 
            resources.ApplyResources(this.labelFax, "labelFax");
            this.labelFax.Name = "labelFax";
            // 
            // textBoxMail
            // 
            resources.ApplyResources(this.textBoxMail, "textBoxMail");
            this.textBoxMail.Name = "textBoxMail";
            // 
            // labelMail
            // 
            resources.ApplyResources(this.labelMail, "labelMail");
            this.labelMail.BackColor = System.Drawing.Color.Transparent;
            this.labelMail.Name = "labelMail";
            // 
            // groupBoxInfoUser
            // 
            resources.ApplyResources(this.groupBoxInfoUser, "groupBoxInfoUser");
            this.groupBoxInfoUser.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxInfoUser.Controls.Add(this.comboBoxAgence);
            this.groupBoxInfoUser.Controls.Add(this.labelAgence);
            this.groupBoxInfoUser.Controls.Add(this.labelNom);
            this.groupBoxInfoUser.Controls.Add(this.textBoxNom);
            this.groupBoxInfoUser.Controls.Add(this.labelPrenom);
            this.groupBoxInfoUser.Controls.Add(this.textBoxFax);
            this.groupBoxInfoUser.Controls.Add(this.textBoxPrenom);
            this.groupBoxInfoUser.Controls.Add(this.labelFax);
            this.groupBoxInfoUser.Controls.Add(this.labelSociete);
            this.groupBoxInfoUser.Controls.Add(this.textBoxTelPort);
            this.groupBoxInfoUser.Controls.Add(this.textBoxSociete);
            this.groupBoxInfoUser.Controls.Add(this.labelTelPort);
            this.groupBoxInfoUser.Controls.Add(this.labelFonction);
            this.groupBoxInfoUser.Controls.Add(this.textBoxTelBur);
            this.groupBoxInfoUser.Controls.Add(this.textBoxFonction);
            this.groupBoxInfoUser.Controls.Add(this.labelTelBur);
            this.groupBoxInfoUser.Controls.Add(this.labelAdresse);
            this.groupBoxInfoUser.Controls.Add(this.textBoxPays);
            this.groupBoxInfoUser.Controls.Add(this.textBoxAdresse);
            this.groupBoxInfoUser.Controls.Add(this.labelPays);
            this.groupBoxInfoUser.Controls.Add(this.labelCP);
            this.groupBoxInfoUser.Controls.Add(this.textBoxVille);
            this.groupBoxInfoUser.Controls.Add(this.textBoxCP);
            this.groupBoxInfoUser.Controls.Add(this.labelVille);
            this.groupBoxInfoUser.Name = "groupBoxInfoUser";
            this.groupBoxInfoUser.TabStop = false;
            // 
            // comboBoxAgence
            // 
            this.comboBoxAgence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.comboBoxAgence, "comboBoxAgence");
            this.comboBoxAgence.FormattingEnabled = true;
            this.comboBoxAgence.Name = "comboBoxAgence";
            // 
            // labelAgence
            // 
            resources.ApplyResources(this.labelAgence, "labelAgence");
            this.labelAgence.Name = "labelAgence";
            // 
            // labelInfo
            // 
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.BackColor = System.Drawing.Color.Transparent;
            this.labelInfo.Name = "labelInfo";
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // radioButtonRecupUser
            // 
            resources.ApplyResources(this.radioButtonRecupUser, "radioButtonRecupUser");
            this.radioButtonRecupUser.BackColor = System.Drawing.Color.Transparent;
            this.radioButtonRecupUser.Name = "radioButtonRecupUser";
            this.radioButtonRecupUser.UseVisualStyleBackColor = false;
            this.radioButtonRecupUser.CheckedChanged += new System.EventHandler(this.radioButtonRecupUser_CheckedChanged);
            // 
            // radioButtonNewUser
            // 
            resources.ApplyResources(this.radioButtonNewUser, "radioButtonNewUser");
            this.radioButtonNewUser.BackColor = System.Drawing.Color.Transparent;
            this.radioButtonNewUser.Checked = true;
            this.radioButtonNewUser.Name = "radioButtonNewUser";
            this.radioButtonNewUser.TabStop = true;
            this.radioButtonNewUser.UseVisualStyleBackColor = false;
            // 
            // lb_InfoEnregistrement
            // 
            resources.ApplyResources(this.lb_InfoEnregistrement, "lb_InfoEnregistrement");
            this.lb_InfoEnregistrement.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(239)))), ((int)(((byte)(77)))), ((int)(((byte)(63)))));
            this.lb_InfoEnregistrement.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_InfoEnregistrement.ForeColor = System.Drawing.Color.White;
            this.lb_InfoEnregistrement.Name = "lb_InfoEnregistrement";
            // 
            // FM_EnregistrementUser
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lb_InfoEnregistrement);
            this.Controls.Add(this.radioButtonNewUser);
            this.Controls.Add(this.radioButtonRecupUser);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.textBoxMail);
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.labelMail);
            this.Controls.Add(this.groupBoxInfoUser);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FM_EnregistrementUser";
            this.Load += new System.EventHandler(this.FM_EnregistrementUser_Load);
            this.groupBoxInfoUser.ResumeLayout(false);
            this.groupBoxInfoUser.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

        /// <summary>
        /// ChargerUser sets textBoxCP, which fires textBoxCP_TextChanged and may select an agency
        /// from the postcode. ChargerAgence runs afterwards and replaces that choice with the
        /// stored agency name or, when there is none, the first entry.
        /// </summary>
        private void FM_EnregistrementUser_Load(object sender, System.EventArgs e)
        {
            ChargerUser();
            ChargerAgence();
        }

        private void ChargerUser()
        {
            textBoxNom.Text = noemiUser.Nom;
            textBoxPrenom.Text = noemiUser.Prenom;
            textBoxSociete.Text = noemiUser.Societe;
            textBoxFonction.Text = noemiUser.Fonction;
            textBoxAdresse.Text = noemiUser.Adresse;
            textBoxCP.Text = noemiUser.CP;
            textBoxVille.Text = noemiUser.Ville;
            textBoxPays.Text = noemiUser.Pays;
            textBoxTelBur.Text = noemiUser.TelBur;
            textBoxTelPort.Text = noemiUser.TelPort;
            textBoxFax.Text = noemiUser.Fax;
            textBoxMail.Text = noemiUser.Mail;
        }

        private void ChargerAgence()
        {
            // A null name means no stored agency; any other value is matched against the combo
            // box's ValueMember.
            string nom = Agence.getNomAgenceReg();
            if (nom != null)
            {   
                comboBoxAgence.SelectedValue = nom;
                return;
            }
            comboBoxAgence.SelectedIndex = 0;
        }

        /// <summary>
        /// Each check is combined with &amp;=, so it always runs even after an earlier failure, and
        /// every invalid label turns red in the same click.
        /// </summary>
        private void BT_Valider_Click(object sender, System.EventArgs e)
        {
            bool valide = true;
            if(radioButtonNewUser.Checked)
            {
                valide &= verifTextBox(textBoxNom, labelNom);
                valide &= verifTextBox(textBoxPrenom, labelPrenom);
                valide &= verifTextBox(textBoxSociete, labelSociete);
                valide &= verifTextBox(textBoxFonction, labelFonction);
                valide &= verifTextBox(textBoxAdresse, labelAdresse);
                valide &= verifTextBox(textBoxCP, labelCP);
                valide &= verifTextBox(textBoxVille, labelVille);
                valide &= verifTextBox(textBoxPays, labelPays);
                valide &= verifMailTextBox(textBoxMail, labelMail);
                // At least one phone number is required, and both phone labels turn red only when
                // office and mobile are both empty. Fax is never checked.
                if (string.IsNullOrEmpty(textBoxTelBur.Text) && string.IsNullOrEmpty(textBoxTelPort.Text))
                {
                    labelTelBur.ForeColor = System.Drawing.Color.Red;
                    labelTelPort.ForeColor = System.Drawing.Color.Red;
                    valide = false;
                }
                else
                {
                    labelTelBur.ForeColor = System.Drawing.Color.Black;
                    labelTelPort.ForeColor = System.Drawing.Color.Black;
                }
            }
            else
            {
                // In recovery mode the mail only has to be non-empty; its format is not tested.
                valide &= verifTextBox(textBoxMail, labelMail);
            }

            // On failure nothing is saved and the dialog stays open showing the red labels. On
            // success, setting DialogResult closes a dialog shown modally.
            if (valide)
            {
                SauverUser();
                SauverAgence();
                DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Only emptiness is tested, so a value made of spaces passes. Resetting the label to black
        /// clears red left by a previous click.
        /// </summary>
        private bool verifTextBox(TextBox textBox, Label label)
        {
            if (string.IsNullOrEmpty(textBox.Text))
            {
                label.ForeColor = System.Drawing.Color.Red;
                return false;
            }
            label.ForeColor = System.Drawing.Color.Black;
            return true;
        }

        private bool verifMailTextBox(TextBox textBox, Label label)
        {
            // An empty value is rejected before the regex runs. Uppercase letters pass because of
            // IgnoreCase and are lowercased when SauverUser stores the mail.
            if (string.IsNullOrEmpty(textBox.Text) || !Regex.IsMatch(textBox.Text, mailPattern, RegexOptions.IgnoreCase))
            {
                label.ForeColor = System.Drawing.Color.Red;
                return false;
            }
            label.ForeColor = System.Drawing.Color.Black;
            return true;
        }

        /// <summary>
        /// Copies every field back into the shared noemiUser instance, so the caller reads the
        /// result through that object. The mail is lowercased with the invariant culture, and every
        /// other field is kept exactly as typed.
        /// </summary>
        private void SauverUser()
        {
            noemiUser.Nom = textBoxNom.Text;
            noemiUser.Prenom = textBoxPrenom.Text;
            noemiUser.Societe = textBoxSociete.Text;
            noemiUser.Fonction = textBoxFonction.Text;
            noemiUser.Adresse = textBoxAdresse.Text;
            noemiUser.CP = textBoxCP.Text;
            noemiUser.Ville = textBoxVille.Text;
            noemiUser.Pays = textBoxPays.Text;
            noemiUser.TelBur = textBoxTelBur.Text;
            noemiUser.TelPort = textBoxTelPort.Text;
            noemiUser.Fax = textBoxFax.Text;
            noemiUser.Mail = textBoxMail.Text.ToLowerInvariant();
        }

        /// <summary>
        /// SelectedItem is cast to Agence. Any exception, including one from a null selection or a
        /// failed cast, is shown and pushed through NoemiError and is not rethrown, so the click
        /// handler still sets DialogResult.OK.
        /// </summary>
        private void SauverAgence()
        {
            try
            {
                Agence agence = (Agence)comboBoxAgence.SelectedItem;
                agence.EnregistrerAgenceReg();
            }
            catch (Exception e)
            {
                NoemiError noemiError = new NoemiError(e, "FM_EnregistrementUser.SauverAgence");
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// Runs both when the recovery button becomes checked and when it is unchecked. Recovery
        /// mode hides the details group and the banner and shrinks the form to height 210, while
        /// the mail box and buttons stay visible because they sit outside the group. Height 689
        /// restores the full form.
        /// </summary>
        private void radioButtonRecupUser_CheckedChanged(object sender, System.EventArgs e)
        {
            if(radioButtonRecupUser.Checked)
            {
                groupBoxInfoUser.Visible = false;
                lb_InfoEnregistrement.Visible = false;
                Height = 210;
            }
            else
            {
                groupBoxInfoUser.Visible = true;
                lb_InfoEnregistrement.Visible = true;
                Height = 689;
            }
        }

        /// <summary>
        /// Picks the agency from the first two characters of the postcode. For "75012" the key is
        /// "75". When the text is shorter than two characters or the key is missing, the current
        /// selection is kept.
        /// </summary>
        private void textBoxCP_TextChanged(object sender, System.EventArgs e)
        {
            String departement = textBoxCP.Text;
            String nomAgence;
            if (departement.Length >= 2 && dicoAgence.TryGetValue(departement.Substring(0, 2), out nomAgence))
            {
                comboBoxAgence.SelectedValue = nomAgence;
            }
            
        }
    }
}
