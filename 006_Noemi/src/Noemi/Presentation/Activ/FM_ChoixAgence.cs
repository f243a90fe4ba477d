/*
 * Agency picker. The constructor loads the agencies through bd_agences2.ChargerAgences and binds
 * them to a drop-down list. The validate button sets DialogResult to OK, and the caller then reads
 * the chosen entry through the agence property.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Noemi.Persistance;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Activ
{
    public class FM_ChoixAgence : System.Windows.Forms.Form
    {
        private bd_agences2 bdAgences;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ComboBox comboBoxAgence;
        private System.Windows.Forms.Label labelAgence;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.Label labelInfo;

        public Agence agence
        {
            // The bound item is cast back to Agence. If nothing is selected, for example when the
            // loaded list is empty, SelectedItem is null and the cast returns null.
            get { return (Agence)comboBoxAgence.SelectedItem; }
        }

        public FM_ChoixAgence()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

			ToolBox.initSocieteForm(this);
            bdAgences = bd_agences2.ChargerAgences();
            // The list becomes the data source. Both DisplayMember and ValueMember name the nom
            // member, so each entry is shown and keyed by that value.
            comboBoxAgence.DataSource = bdAgences.listAgence;
            comboBoxAgence.DisplayMember = "nom";
            comboBoxAgence.ValueMember = "nom";
		}


        private void BT_Valider_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
		}

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixAgence));
            this.comboBoxAgence = new System.Windows.Forms.ComboBox();
            this.labelAgence = new System.Windows.Forms.Label();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.labelInfo = new System.Windows.Forms.Label();
            this.SuspendLayout();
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
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // labelInfo
            // 
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.BackColor = System.Drawing.Color.Transparent;
            this.labelInfo.Name = "labelInfo";
            // 
            // FM_ChoixAgence
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.comboBoxAgence);
            this.Controls.Add(this.labelAgence);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ChoixAgence";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
	}
}
