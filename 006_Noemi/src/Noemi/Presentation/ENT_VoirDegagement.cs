/*
 * Displays, for the structure held by the ENT_Automatique form passed to the constructor, one row
 * per clearance: the pair of flagged meshes it spans, the beam type chosen for it and the height
 * codes of those two meshes. All rows are built as labels when the form loads, from the
 * structure's mesh flags, mesh order and clearance heights plus the clearance count shown on the
 * parent form. The OK button just closes the window.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Collections.Generic;

namespace Noemi.Presentation
{
    /// <summary>
    /// Shows the clearances of the structure.
    /// </summary>
    public class ENT_VoirDegagement : System.Windows.Forms.Form
    {
        #region Variables Globales 

        /// <summary>
        /// Translated texts for the rows built at load time are read from it by key.
        /// </summary>
        private System.Resources.ResourceManager maRM;
        /// <summary>
        /// Parent form whose structure and clearance count feed the Load handler.
        /// </summary>
        private ENT_Automatique Ent_Auto;

        #endregion

        #region Form Designer
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button BT_Ok;

        public ENT_VoirDegagement(ENT_Automatique unForm)
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            InitializeComponent();

            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            Ent_Auto = unForm;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Only the designer container is released here; labels added at load time sit in
            // Controls and are disposed by the base Form.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_VoirDegagement));
            this.BT_Ok = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // BT_Ok
            // 
            resources.ApplyResources(this.BT_Ok, "BT_Ok");
            this.BT_Ok.BackColor = System.Drawing.Color.White;
            this.BT_Ok.Name = "BT_Ok";
            this.BT_Ok.UseVisualStyleBackColor = false;
            this.BT_Ok.Click += new System.EventHandler(this.BT_Ok_Click);
            // 
            // ENT_VoirDegagement
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.BT_Ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ENT_VoirDegagement";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.Fm_VoirDegagement_Load);
            this.ResumeLayout(false);
        }
        #endregion

        #region Évènements formulaires

        /// <summary>
        /// Row i uses mailles[2i] and mailles[2i+1] and the i-th collected beam code, so the
        /// structure needs at least twice as many flagged meshes, and as many beam codes, as the
        /// displayed clearance count.
        /// </summary>
        private void Fm_VoirDegagement_Load(object sender, EventArgs e)
        {
            int dx = 25;
            int dy = 26;
            int compteur = 0;

            // Indexed by the zero-based mesh order: an OrdreMailles value of 1 becomes 0 after the
            // -1 below and shows "0 m 35".
            string[] valeursCodageHauteurs = { "0 m 35", "0 m 50", "0 m 70", "1 m 00", "1 m 50", "1 m 80", "2 m 00", "2 m 50", "3 m 00" };
            // Indexed by beam code 0 to 4.
            string[] typepoutre = { maRM.GetString("MoiseDiago"), "Poutrelle 540 GALVA", maRM.GetString("Poutre") + " 4, 00M", maRM.GetString("Poutre") + " 5,00M", maRM.GetString("Poutre") + " 6,00M" };

            ArrayList mailles = new System.Collections.ArrayList();
            ArrayList ordreMaille = new System.Collections.ArrayList();
            List<float> hauteursDegagementLocal = new List<float>();

            // Every entry of degagementMaille is examined, so the final mesh can also be
            // flagged.
            for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length; i++)
            {
                if (Ent_Auto.uneStructure.degagementMaille[i])
                {
                    mailles.Add(i + 1);
                    // Stored zero-based so it can index valeursCodageHauteurs directly.
                    ordreMaille.Add(Ent_Auto.uneStructure.OrdreMailles[i] - 1);
                }
            }

            // Locals
            for (int i = 0; i < Ent_Auto.uneStructure.hauteurDegagement.Length; i++)
            {
                // An entry above 1000 marks a clearance, and the beam code is the entry right
                // after it.
                if (Ent_Auto.uneStructure.hauteurDegagement[i] > 1000)
                {
                    hauteursDegagementLocal.Add(Ent_Auto.uneStructure.hauteurDegagement[(i + 1)]);
                }
            }

            // int.Parse throws FormatException if the parent label's text is not an integer; a
            // count of zero leaves only the OK button.
            for (int i = 0; i < int.Parse(Ent_Auto.lb_NbDegagement.Text); i++)
            {
                System.Windows.Forms.Label lblDegagement = new System.Windows.Forms.Label();
                lblDegagement.Name = "lblDeg" + (i + 1).ToString();
                lblDegagement.Text = maRM.GetString("Degagement") + (i + 1).ToString() + " : ";
                lblDegagement.Location = new System.Drawing.Point(dx, dy);
                lblDegagement.BackColor = System.Drawing.Color.Transparent;

                this.Controls.Add(lblDegagement);


                System.Windows.Forms.Label txtDegagementMaille = new System.Windows.Forms.Label();
                txtDegagementMaille.Name = "txtDeg" + (i + 1).ToString();
                txtDegagementMaille.Text = maRM.GetString("Mailles") + " " + mailles[compteur] + " - " + mailles[(compteur + 1)];
                txtDegagementMaille.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                txtDegagementMaille.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
                txtDegagementMaille.BackColor = System.Drawing.Color.White;
                txtDegagementMaille.Size = new System.Drawing.Size(80, 20);
                // The bordered box is raised 3 px to line up with the text of the label beside it.
                txtDegagementMaille.Location = new System.Drawing.Point(dx + 100, dy - 3);

                this.Controls.Add(txtDegagementMaille);

                System.Windows.Forms.Label lblMaille = new System.Windows.Forms.Label();

                int indexPoutre = (int)hauteursDegagementLocal[i];
                string poutreChoisie = string.Empty;

                // Codes of 10 or more combine a beam with a diagonal: code 23 gives typepoutre[2]
                // + " + " + the MoiseDiago text, while code 3 gives typepoutre[3] alone.
                if (indexPoutre < 10)
                {
                    poutreChoisie = typepoutre.GetValue(indexPoutre).ToString();
                }
                else
                {
                    poutreChoisie = typepoutre.GetValue((indexPoutre / 10)).ToString() + " + " + maRM.GetString("MoiseDiago");
                }

                // Label
                lblMaille.Name = "lblMaille" + (i + 1).ToString();
                lblMaille.AutoSize = true;
                lblMaille.Text = poutreChoisie + "      " + valeursCodageHauteurs.GetValue((int)ordreMaille[compteur]) + " - " + valeursCodageHauteurs.GetValue((int)ordreMaille[(compteur + 1)]);
                lblMaille.Location = new System.Drawing.Point(dx + 200, dy);
                lblMaille.BackColor = System.Drawing.Color.Transparent;

                this.Controls.Add(lblMaille);

                // Each clearance uses two mesh entries, and rows are 40 px apart.
                compteur = compteur + 2;
                dy = dy + 40;
            }
            // With two rows dy ends at 26 + 80 = 106, so the height is 206.
            this.Height = dy + 100;
        }

        #endregion

        #region Évènements bouttons

        private void BT_Ok_Click(object sender, EventArgs e)
        {
            Close();
        }

        #endregion
    }
}
