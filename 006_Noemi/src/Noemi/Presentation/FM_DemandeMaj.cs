/*
 * Shows a modal update prompt listing the products named in the update's target list. The
 * constructor also picks the version-notes address from Constante.societe and hides the opt-out
 * checkbox when the caller asks. Both buttons report to the shared NoemiVersion through
 * majMessagePopUp before setting DialogResult: Oui always passes false and Non passes the checkbox
 * state, so only Non can record the user's wish to stop seeing the prompt. The link opens the
 * address stored in its first link.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public class FM_DemandeMaj : Form
    {
        /// <summary>
        /// Receives the user's choice from either button; it is set once, by the constructor.
        /// </summary>
        Noemi.Utilitaires.NoemiVersion omVersion;
        bool isCheckBoxMasquerWindowShow = false;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.CheckBox checkBoxMessageMaj;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.LinkLabel linkLabel1;

        public FM_DemandeMaj(Noemi.Utilitaires.NoemiVersion version, Noemi.Utilitaires.Update update,
        bool isCheckBoxMasquerWindowShow = true)
        {
            omVersion = version;
            this.isCheckBoxMasquerWindowShow = isCheckBoxMasquerWindowShow;

            InitializeComponent();

            // Replaces the designer's placeholder text. The loop below compares against this exact
            // heading, so both must change together.
            label1.Text = "Mise à jour :";

            // Branch order matters: names are tested for NOEMI, SKP, RVT, ACAD, then SC or CAD,
            // and a name matching several keeps only the first, so an ACAD name never reaches the
            // last branch. The first matching target adds a blank line under the heading; for
            // targets NOEMI then RVT the text becomes the heading, a blank line, "- NOEMI" and "-
            // Revit.".
            foreach (Utilitaires.LocalTarget target in update.xmlFile.target_list)
            {
                if (target.nom.Contains("NOEMI"))
                {
                    if (label1.Text == "Mise à jour :")
                    {
                        label1.Text += "\n";
                    }

                    label1.Text += "\n- NOEMI";
                }
                else if (target.nom.Contains("SKP"))
                {
                    if (label1.Text == "Mise à jour :")
                    {
                        label1.Text += "\n";
                    }
                    label1.Text += "\n- SketchUp.";
                }
                else if (target.nom.Contains("RVT"))
                {
                    if (label1.Text == "Mise à jour :")
                    {
                        label1.Text += "\n";
                    }
                    label1.Text += "\n- Revit.";
                }
                else if (target.nom.Contains("ACAD"))
                {
                    if (label1.Text == "Mise à jour :")
                    {
                        label1.Text += "\n";
                    }
                    label1.Text += "\n- Autocad.";
                }
                else if (target.nom.Contains("SC") || target.nom.Contains("CAD"))
                {                
                    if (label1.Text == "Mise à jour :")
                    {
                        label1.Text += "\n";
                    }
                    label1.Text += "- ScaffCad.";
                }
            }

            // The value chooses which of two note addresses the link opens; any other value gets
            // the second one.
            if (Constante.societe == "EE")
            {
                linkLabel1.Links[0].LinkData = @"www.scaffold-one.example/flashcode/note_version_NOEMI.php";
            }
            else
            {
                linkLabel1.Links[0].LinkData = @"www.scaffold-two.example/flashcode/note_version_NOEMI.php";
            }

            // A hidden checkbox cannot be ticked, so Non then reports the checkbox's current state
            // unchanged.
            if (!this.isCheckBoxMasquerWindowShow)
            {
                checkBoxMessageMaj.Hide();               
            }

        }


        private void bt_Ok_Click(object sender, EventArgs e)
        {
            omVersion.majMessagePopUp(false);
            this.DialogResult = DialogResult.OK;
        }

        private void bt_Annule_Click(object sender, EventArgs e)
        {
            omVersion.majMessagePopUp(this.checkBoxMessageMaj.Checked);
            this.DialogResult = DialogResult.No;
        }

        private void linkLabel1_LinkClicked_1(object sender, LinkLabelLinkClickedEventArgs e)
        {

            // Specify that the link was visited.
            this.linkLabel1.Links[0].Visited = true;

            // Navigate to a URL.
            string target = e.Link.LinkData as string;
            // Only link data starting with "www" is opened, by the system's opener (which Mono finds but never starts).
            if (target != null && target.StartsWith("www"))
                Noemi.Utilitaires.ToolBox.openFile(target);

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.checkBoxMessageMaj = new System.Windows.Forms.CheckBox();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.linkLabel1 = new System.Windows.Forms.LinkLabel();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(9, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(203, 26);
            this.label1.TabIndex = 0;
            this.label1.Text = "La version XXX de NOEMI est disponible.\r\nVoulez-vous la télécharger ?\r\n";
            // 
            // checkBoxMessageMaj
            // 
            this.checkBoxMessageMaj.AutoSize = true;
            this.checkBoxMessageMaj.Location = new System.Drawing.Point(12, 105);
            this.checkBoxMessageMaj.Name = "checkBoxMessageMaj";
            this.checkBoxMessageMaj.Size = new System.Drawing.Size(330, 17);
            this.checkBoxMessageMaj.TabIndex = 1;
            this.checkBoxMessageMaj.Text = "Ne plus me afficher ce message jusqu'à la prochaine mise à jour.";
            this.checkBoxMessageMaj.UseVisualStyleBackColor = true;
            // 
            // bt_Ok
            // 
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.bt_Ok.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bt_Ok.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bt_Ok.Location = new System.Drawing.Point(12, 130);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new System.Drawing.Size(64, 23);
            this.bt_Ok.TabIndex = 8;
            this.bt_Ok.Text = "    Oui";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // bt_Annule
            // 
            this.bt_Annule.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bt_Annule.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bt_Annule.Location = new System.Drawing.Point(82, 130);
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.Size = new System.Drawing.Size(64, 23);
            this.bt_Annule.TabIndex = 9;
            this.bt_Annule.Text = "    Non";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
            // 
            // linkLabel1
            // 
            this.linkLabel1.AutoSize = true;
            this.linkLabel1.Location = new System.Drawing.Point(159, 135);
            this.linkLabel1.Name = "linkLabel1";
            this.linkLabel1.Size = new System.Drawing.Size(183, 13);
            this.linkLabel1.TabIndex = 11;
            this.linkLabel1.TabStop = true;
            this.linkLabel1.Text = "Cliquer ici pour voir la note de version";
            this.linkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked_1);
            // 
            // FM_DemandeMaj
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(396, 161);
            this.Controls.Add(this.linkLabel1);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.checkBoxMessageMaj);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "FM_DemandeMaj";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Mise à jour NOEMI";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
