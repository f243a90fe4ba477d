/*
 * Shows licence information for an ActivationChecking instance: its expiration text and a
 * localized notice naming the company. The contract button opens a file and leaves the dialog
 * open. The trial button returns DialogResult.OK, and so does the new-serial button when adding a
 * licence succeeds, so the result alone does not tell these two apart. Enter triggers the trial
 * button.
 */
using Noemi.Activation;
using Noemi.Utilitaires;
using System.Resources;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Activ
{
    /// <summary>
    /// Description résumée de FM_InfoDemo.
    /// </summary>
    public class FM_InfoDemo : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Button BT_Trial;
        private System.Resources.ResourceManager maRM;
        private System.Windows.Forms.Label labelInfo;
        private System.Windows.Forms.Button BT_Contrat;
        private System.Windows.Forms.Button BT_NewSerial;
        private System.ComponentModel.IContainer components;
        private ActivationChecking activ;
        private Label labelInfoExpiration;
        private Label labelExpiration;
        private Label lb_Titre;

        public FM_InfoDemo(ActivationChecking activ)
        {
            // maRM is created before InitializeComponent but is only used once the controls exist,
            // to format SF_InfoLicence with the full company name as its argument.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            //
            // Requis pour la prise en charge du Concepteur Windows Forms
            //
            InitializeComponent();
            this.activ = activ;
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
           
            labelInfoExpiration.Text = string.Format(maRM.GetString("SF_InfoLicence"), Constante.societe_nomComplet);
            labelExpiration.Text = this.activ.getInfoExpiration();
            // Reapplies the colour InitializeComponent already gives lb_Titre, this time after
            // initSocieteForm has run.
            lb_Titre.BackColor = System.Drawing.Color.FromArgb(40,48,132);
        }

        private void BT_Contrat_Click(object sender, System.EventArgs e)
        {
            ToolBox.openFile(Constante.CheminCommandeContratLicence);
        }

        private void BT_Trial_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// The result of testConnexion is passed to addLicence; when addLicence returns false, the
        /// dialog stays open for another choice.
        /// </summary>
        private void BT_NewSerial_Click(object sender, System.EventArgs e)
        {
            // On affiche l'ecran de saisie de la licence
            if (activ.addLicence(activ.testConnexion()))
            {
                DialogResult = DialogResult.OK;
            }
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// *** MÉTHODE REQUISE PAR LE CONCEPTEUR - NE PAS MODIFIER ***
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoDemo));
            this.BT_Trial = new System.Windows.Forms.Button();
            this.labelInfo = new System.Windows.Forms.Label();
            this.BT_Contrat = new System.Windows.Forms.Button();
            this.BT_NewSerial = new System.Windows.Forms.Button();
            this.labelInfoExpiration = new System.Windows.Forms.Label();
            this.labelExpiration = new System.Windows.Forms.Label();
            this.lb_Titre = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // BT_Trial
            // 
            resources.ApplyResources(this.BT_Trial, "BT_Trial");
            this.BT_Trial.BackColor = System.Drawing.Color.White;
            this.BT_Trial.Name = "BT_Trial";
            this.BT_Trial.UseVisualStyleBackColor = false;
            this.BT_Trial.Click += new System.EventHandler(this.BT_Trial_Click);
            // 
            // labelInfo
            // 
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.Name = "labelInfo";
            // 
            // BT_Contrat
            // 
            resources.ApplyResources(this.BT_Contrat, "BT_Contrat");
            this.BT_Contrat.BackColor = System.Drawing.Color.White;
            this.BT_Contrat.ForeColor = System.Drawing.Color.Blue;
            this.BT_Contrat.Name = "BT_Contrat";
            this.BT_Contrat.UseVisualStyleBackColor = false;
            this.BT_Contrat.Click += new System.EventHandler(this.BT_Contrat_Click);
            // 
            // BT_NewSerial
            // 
            resources.ApplyResources(this.BT_NewSerial, "BT_NewSerial");
            this.BT_NewSerial.BackColor = System.Drawing.Color.White;
            this.BT_NewSerial.Name = "BT_NewSerial";
            this.BT_NewSerial.UseVisualStyleBackColor = false;
            this.BT_NewSerial.Click += new System.EventHandler(this.BT_NewSerial_Click);
            // 
            // labelInfoExpiration
            // 
            resources.ApplyResources(this.labelInfoExpiration, "labelInfoExpiration");
            this.labelInfoExpiration.BackColor = System.Drawing.Color.Transparent;
            this.labelInfoExpiration.Name = "labelInfoExpiration";
            // 
            // labelExpiration
            // 
            resources.ApplyResources(this.labelExpiration, "labelExpiration");
            this.labelExpiration.Name = "labelExpiration";
            // 
            // lb_Titre
            // 
            resources.ApplyResources(this.lb_Titre, "lb_Titre");
            this.lb_Titre.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(40)))), ((int)(((byte)(48)))), ((int)(((byte)(132)))));
            this.lb_Titre.ForeColor = System.Drawing.Color.White;
            this.lb_Titre.Name = "lb_Titre";
            // 
            // FM_InfoDemo
            // 
            this.AcceptButton = this.BT_Trial;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lb_Titre);
            this.Controls.Add(this.labelExpiration);
            this.Controls.Add(this.labelInfoExpiration);
            this.Controls.Add(this.BT_NewSerial);
            this.Controls.Add(this.BT_Contrat);
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.BT_Trial);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_InfoDemo";
            this.ResumeLayout(false);

        }
        #endregion
    }
}
