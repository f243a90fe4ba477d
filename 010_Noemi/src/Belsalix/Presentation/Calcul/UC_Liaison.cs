/*
 * A WinForms user control that edits an InfoLiaison object through three drop-down lists and one
 * check box. The constructor fills the lists first and only then creates iLiaison. Setting a
 * DataSource can fire SelectedIndexChanged before iLiaison exists, and the null checks in the
 * handlers cover that case. Each handler copies the control's value into iLiaison and raises
 * ParamChanged. majParamLiaison pushes iLiaison back into the controls. majDecHautLiaison removes
 * or restores the two lowest DecHaut entries when the isPlatelage flag changes.
 */
using Belsalix.Metier.Calcul;
using Belsalix.Presentation.Calcul;
using Belsalix.Presentation.TaldaNor;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Belsalix.Presentation.Calcul
{
    public class UC_Liaison : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Kept as a field so that majDecHautLiaison can remove and reinsert entries later. Each
        /// entry is a KeyValuePair whose Key is the shown text ("3 m") and whose Value is the
        /// stored int (3).
        /// </summary>
        BindingSource bsDecHaut;
        /// <summary>
        /// Starts false, which matches the full 0..6 list built at construction. Because
        /// majDecHautLiaison compares against it, repeated calls with the same flag never remove or
        /// insert entries twice.
        /// </summary>
        bool currentIsPlatelage;
        public InfoLiaison iLiaison;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox grpb_Liaison;
        private System.Windows.Forms.CheckBox cb_liaisonInf;
        private System.Windows.Forms.ComboBox cbb_DecHautLiaison;
        private System.Windows.Forms.ComboBox cbb_PitchLiaison;
        private System.Windows.Forms.Label labelDecHaut;
        private System.Windows.Forms.PictureBox pb_infoLiaison;
        private System.Windows.Forms.ComboBox cbb_HauteurLiaison;
        private System.Windows.Forms.Label labelPitch;
        private System.Windows.Forms.Label labelHauteurLiaison;

        public UC_Liaison()
        {
            this.InitializeComponent();
            InitialisationComboBox();
            iLiaison = new InfoLiaison();
        }
        protected void InitialisationComboBox()
        {
            // Hauteur is stored by position rather than parsed: index 0 is "1 m" and index 1 is "2
            // m", so iLiaison.Height holds 0 or 1.
            this.cbb_HauteurLiaison.DataSource = new string[]
             {
                    "1 m",
                    "2 m"
             };

            bsDecHaut = new BindingSource();
            // Builds seven entries, with values 0 through 6 inclusive.
            for (int i = 0; i <= 6; i++)
            {
                bsDecHaut.Add(new KeyValuePair<string, int>(i.ToString() + " m", i));
            }
            this.cbb_DecHautLiaison.DataSource = bsDecHaut;
            this.cbb_DecHautLiaison.DisplayMember = "Key";
            this.cbb_DecHautLiaison.ValueMember = "Value";

            BindingSource bs2 = new BindingSource();
            // Pitch offers five entries, with values 2 through 6.
            for (int i = 2; i <= 6; i++)
            {
                bs2.Add(new KeyValuePair<string, int>(i.ToString() + " m", i));
            }
            this.cbb_PitchLiaison.DataSource = bs2;
            this.cbb_PitchLiaison.DisplayMember = "Key";
            this.cbb_PitchLiaison.ValueMember = "Value";
        }

        public void majParamLiaison()
        {
            // Each assignment that changes a selection fires that control's handler, which writes
            // the same value back and raises ParamChanged, so one call can raise several events.
            // SelectedValue must match an existing Value, and Height must be 0 or 1 because
            // SelectedIndex rejects indices outside the list.
            cbb_DecHautLiaison.SelectedValue = iLiaison.DecHaut;
            cbb_HauteurLiaison.SelectedIndex = iLiaison.Height;
            cbb_PitchLiaison.SelectedValue = iLiaison.Pitch;
            cb_liaisonInf.Checked = iLiaison.IsLiaisonInf;

        }

        public void majDecHautLiaison(bool isPlatelage)
        {
            if (isPlatelage != currentIsPlatelage)
            {
                if (isPlatelage)
                {
                    // Selecting 2 before removing entries keeps the selection on an item that
                    // survives. After the two removals the list is 2..6 and "2 m" stays selected,
                    // now at index 0.
                    this.cbb_DecHautLiaison.SelectedValue = 2;
                    // Removing index 0 twice drops "0 m" and then "1 m". This relies on those two
                    // entries sitting at the front, which the other branch restores.
                    bsDecHaut.RemoveAt(0);
                    bsDecHaut.RemoveAt(0);


                }
                else if (!isPlatelage)
                {
                    // Inserting 1 and then 0 at the front restores ascending order 0, 1, 2, ...
                    // before 0 is selected.
                    bsDecHaut.Insert(0, new KeyValuePair<string, int>(1.ToString() + " m", 1));
                    bsDecHaut.Insert(0, new KeyValuePair<string, int>(0.ToString() + " m", 0));
                    this.cbb_DecHautLiaison.SelectedValue = 0;
                }
                currentIsPlatelage = isPlatelage;
            }
        }

        /// <summary>
        /// Only shows or hides the check box; its Checked state and iLiaison.IsLiaisonInf keep
        /// their values.
        /// </summary>
        public void majCbLiaisonInf(bool isLiaisonInf)
        {
            cb_liaisonInf.Visible = isLiaisonInf;
        }
        #region Event
        /// <summary>
        /// Raised after every control change, including changes made from code through
        /// majParamLiaison or majDecHautLiaison.
        /// </summary>
        public event EventHandler ParamChanged;
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
            {
                ParamChanged(this, e);
            }
        }
        #endregion

        private void cbb_DecHautLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                // The cast works because ValueMember is the int Value of the KeyValuePair entries.
                iLiaison.DecHaut = (int)cbb_DecHautLiaison.SelectedValue;
            }
            OnParamChanged(e);
        }

        private void cbb_HauteurLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.Height = cbb_HauteurLiaison.SelectedIndex;
            }
            OnParamChanged(e);
        }

        private void cbb_PitchLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.Pitch = (int)cbb_PitchLiaison.SelectedValue;
            }
            OnParamChanged(e);
        }

        private void cb_liaisonInf_CheckedChanged(object sender, EventArgs e)
        {
            if (iLiaison != null)
            {
                iLiaison.IsLiaisonInf = cb_liaisonInf.Checked;
            }
            OnParamChanged(e);
        }

        private void pb_infoLiaison_Click(object sender, EventArgs e)
        {
            // Each click opens a new, non-modal window.
            FM_InfoLiaison fm_infoLiaison = new FM_InfoLiaison();
            fm_infoLiaison.Show();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Liaison));
            this.grpb_Liaison = new System.Windows.Forms.GroupBox();
            this.cb_liaisonInf = new System.Windows.Forms.CheckBox();
            this.cbb_DecHautLiaison = new System.Windows.Forms.ComboBox();
            this.cbb_PitchLiaison = new System.Windows.Forms.ComboBox();
            this.labelDecHaut = new System.Windows.Forms.Label();
            this.pb_infoLiaison = new System.Windows.Forms.PictureBox();
            this.cbb_HauteurLiaison = new System.Windows.Forms.ComboBox();
            this.labelPitch = new System.Windows.Forms.Label();
            this.labelHauteurLiaison = new System.Windows.Forms.Label();
            this.grpb_Liaison.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoLiaison)).BeginInit();
            this.SuspendLayout();
            // 
            // grpb_Liaison
            // 
            resources.ApplyResources(this.grpb_Liaison, "grpb_Liaison");
            this.grpb_Liaison.Controls.Add(this.cb_liaisonInf);
            this.grpb_Liaison.Controls.Add(this.cbb_DecHautLiaison);
            this.grpb_Liaison.Controls.Add(this.cbb_PitchLiaison);
            this.grpb_Liaison.Controls.Add(this.labelDecHaut);
            this.grpb_Liaison.Controls.Add(this.pb_infoLiaison);
            this.grpb_Liaison.Controls.Add(this.cbb_HauteurLiaison);
            this.grpb_Liaison.Controls.Add(this.labelPitch);
            this.grpb_Liaison.Controls.Add(this.labelHauteurLiaison);
            this.grpb_Liaison.Name = "grpb_Liaison";
            this.grpb_Liaison.TabStop = false;
            // 
            // cb_liaisonInf
            // 
            resources.ApplyResources(this.cb_liaisonInf, "cb_liaisonInf");
            this.cb_liaisonInf.Name = "cb_liaisonInf";
            this.cb_liaisonInf.UseVisualStyleBackColor = true;
            this.cb_liaisonInf.CheckedChanged += new System.EventHandler(this.cb_liaisonInf_CheckedChanged);
            // 
            // cbb_DecHautLiaison
            // 
            resources.ApplyResources(this.cbb_DecHautLiaison, "cbb_DecHautLiaison");
            this.cbb_DecHautLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_DecHautLiaison.FormattingEnabled = true;
            this.cbb_DecHautLiaison.Name = "cbb_DecHautLiaison";
            this.cbb_DecHautLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_DecHautLiaison_SelectedIndexChanged);
            // 
            // cbb_PitchLiaison
            // 
            resources.ApplyResources(this.cbb_PitchLiaison, "cbb_PitchLiaison");
            this.cbb_PitchLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_PitchLiaison.FormattingEnabled = true;
            this.cbb_PitchLiaison.Name = "cbb_PitchLiaison";
            this.cbb_PitchLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_PitchLiaison_SelectedIndexChanged);
            // 
            // labelDecHaut
            // 
            resources.ApplyResources(this.labelDecHaut, "labelDecHaut");
            this.labelDecHaut.Name = "labelDecHaut";
            // 
            // pb_infoLiaison
            // 
            resources.ApplyResources(this.pb_infoLiaison, "pb_infoLiaison");
            this.pb_infoLiaison.Cursor = System.Windows.Forms.Cursors.Help;
            this.pb_infoLiaison.Image = global::Belsalix.Properties.Resources.info_32;
            this.pb_infoLiaison.Name = "pb_infoLiaison";
            this.pb_infoLiaison.TabStop = false;
            this.pb_infoLiaison.Click += new System.EventHandler(this.pb_infoLiaison_Click);
            // 
            // cbb_HauteurLiaison
            // 
            resources.ApplyResources(this.cbb_HauteurLiaison, "cbb_HauteurLiaison");
            this.cbb_HauteurLiaison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_HauteurLiaison.FormattingEnabled = true;
            this.cbb_HauteurLiaison.Name = "cbb_HauteurLiaison";
            this.cbb_HauteurLiaison.SelectedIndexChanged += new System.EventHandler(this.cbb_HauteurLiaison_SelectedIndexChanged);
            // 
            // labelPitch
            // 
            resources.ApplyResources(this.labelPitch, "labelPitch");
            this.labelPitch.Name = "labelPitch";
            // 
            // labelHauteurLiaison
            // 
            resources.ApplyResources(this.labelHauteurLiaison, "labelHauteurLiaison");
            this.labelHauteurLiaison.Name = "labelHauteurLiaison";
            // 
            // UC_Liaison
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Liaison);
            this.Name = "UC_Liaison";
            this.grpb_Liaison.ResumeLayout(false);
            this.grpb_Liaison.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pb_infoLiaison)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
