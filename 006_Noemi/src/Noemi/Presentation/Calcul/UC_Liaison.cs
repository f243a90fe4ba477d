/*
 * A user control that edits the horizontal link settings kept in its public iLiaison object. Three
 * drop-down lists and a check box write each change into iLiaison and then raise ParamChanged for
 * the parent. majParamLiaison pushes iLiaison's values back into the controls, and every selection
 * change made that way goes through the same handlers. majDecHautLiaison trims or restores the two
 * lowest entries of the shared bsDecHaut list when the platelage flag flips, and
 * currentIsPlatelage records the last flag it applied. The info picture opens a separate help
 * window.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Windows.Forms;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Calcul
{
    public class UC_Liaison : UserControl
    {
        /// <summary>
        /// Shared with majDecHautLiaison, which inserts and removes entries in place so that the
        /// combo box bound to it follows the change.
        /// </summary>
        private BindingSource bsDecHaut;
        /// <summary>
        /// Starts false, which matches the full 0 to 6 list built at construction;
        /// majDecHautLiaison compares against it so repeated calls with the same flag do nothing.
        /// </summary>
        private bool currentIsPlatelage;
        /// <summary>
        /// Created only after the combo boxes are bound, so the change handlers fired during
        /// binding find it null and skip the write, though they still raise ParamChanged.
        /// </summary>
        public InfoLiaison iLiaison;

        private IContainer components;
        private GroupBox grpb_Liaison;
        private CheckBox cb_liaisonInf;
        private ComboBox cbb_DecHautLiaison;
        private ComboBox cbb_PitchLiaison;
        private Label labelDecHaut;
        private PictureBox pb_infoLiaison;
        private ComboBox cbb_HauteurLiaison;
        private Label labelPitch;
        private Label labelHauteurLiaison;

        public UC_Liaison()
        {
            this.InitializeComponent();
            InitialisationComboBox();

            iLiaison = new InfoLiaison();
        }

        protected void InitialisationComboBox()
        {
            // These are plain strings, and the selected index itself (0 or 1) is stored as Height,
            // so majParamLiaison needs a Height of 0 or 1.
            cbb_HauteurLiaison.DataSource = new String[] { "1 m", "2 m" };

            // Décalge en hauteur des liaisons horizontales
            bsDecHaut = new BindingSource();
            // Seven entries, 0 m to 6 m; the key is the displayed text and the value is the
            // integer written to DecHaut.
            for (int i = 0; i <= 6; i++)
            {
                bsDecHaut.Add(new KeyValuePair<string, int>(i + " m", i));
            }
            cbb_DecHautLiaison.DataSource = this.bsDecHaut;
            cbb_DecHautLiaison.DisplayMember = "Key";
            cbb_DecHautLiaison.ValueMember = "Value";

            // Pitch des liaisons horizontales
            BindingSource bsPitch = new BindingSource();
            // Five entries, 2 m to 6 m, so pitch has no 0 or 1 choice.
            for (int i = 2; i <= 6; i++)
            {
                bsPitch.Add(new KeyValuePair<string, int>(i + " m", i));
            }
            cbb_PitchLiaison.DataSource = bsPitch;
            cbb_PitchLiaison.DisplayMember = "Key";
            cbb_PitchLiaison.ValueMember = "Value";
        }

        public void majParamLiaison()
        {
            // Each assignment below that changes the selection fires its change handler, which
            // writes the value back into iLiaison and raises ParamChanged.
            cbb_DecHautLiaison.SelectedValue = iLiaison.DecHaut;

            cbb_HauteurLiaison.SelectedIndex = iLiaison.Height;

            cbb_PitchLiaison.SelectedValue = iLiaison.Pitch;

            cb_liaisonInf.Checked = iLiaison.IsLiaisonInf;
        }

        public void majDecHautLiaison(bool isPlatelage)
        {
            // Acts only when the flag changes, so the list is always either 0 to 6 m or 2 to 6 m
            // and never loses or gains entries twice.
            if (isPlatelage != currentIsPlatelage)
            {
                if (isPlatelage)
                {
                    // Modifie pour les planchers
                    cbb_DecHautLiaison.SelectedValue = 2;
                    // Value 2 is selected first so that the selection is not on either removed
                    // entry; index 0 is removed twice because the first removal moves 1 m to the
                    // front, which leaves 2 m to 6 m.
                    bsDecHaut.RemoveAt(0);
                    bsDecHaut.RemoveAt(0);
                }
                else if (!isPlatelage)
                {
                    // Modifie pour les planchers
                    bsDecHaut.Insert(0, new KeyValuePair<string, int>(1 + " m", 1));
                    // Inserting 1 m and then 0 m at the front restores the ascending order 0, 1, 2
                    // and so on before 0 is selected.
                    bsDecHaut.Insert(0, new KeyValuePair<string, int>(0 + " m", 0));
                    cbb_DecHautLiaison.SelectedValue = 0;
                }
                this.currentIsPlatelage = isPlatelage;
            }
        }

        public void majCbLiaisonInf(bool isLiaisonInf)
        {
            // Only hides or shows the box; its Checked state and iLiaison.IsLiaisonInf stay
            // unchanged.
            cb_liaisonInf.Visible = isLiaisonInf;
        }

        // Déclaration de l'évènement ParamChanged à propager au parent
        public event EventHandler ParamChanged;

        // Méthode pour déclencher l'évènement
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
            {
                this.ParamChanged(this, e);
            }
        }

        //****EVENEMENT UI***********************************************************
        private void cbb_DecHautLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.iLiaison != null)
            {
                // SelectedValue is the int Value of the selected KeyValuePair, because ValueMember
                // is "Value".
                iLiaison.DecHaut = (int)cbb_DecHautLiaison.SelectedValue;
            }
            OnParamChanged(e);
        }

        private void cbb_HauteurLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.iLiaison != null)
            {
                iLiaison.Height = cbb_HauteurLiaison.SelectedIndex;
            }
            OnParamChanged(e);
        }

        private void cbb_PitchLiaison_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.iLiaison != null)
            {
                iLiaison.Pitch = (int)cbb_PitchLiaison.SelectedValue;
            }
            OnParamChanged(e);
        }

        private void cb_liaisonInf_CheckedChanged(object sender, EventArgs e)
        {
            if (this.iLiaison != null)
            {
                iLiaison.IsLiaisonInf = cb_liaisonInf.Checked;
            }
            OnParamChanged(e);
        }

        private void pb_infoLiaison_Click(object sender, EventArgs e)
        {
            // Each click creates and shows a new window without blocking this control.
            var fm_infoLiaison = new FM_InfoLiaison();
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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_Liaison));
            this.grpb_Liaison = new GroupBox();
            this.cb_liaisonInf = new CheckBox();
            this.cbb_DecHautLiaison = new ComboBox();
            this.cbb_PitchLiaison = new ComboBox();
            this.labelDecHaut = new Label();
            this.pb_infoLiaison = new PictureBox();
            this.cbb_HauteurLiaison = new ComboBox();
            this.labelPitch = new Label();
            this.labelHauteurLiaison = new Label();
            this.grpb_Liaison.SuspendLayout();
            ((ISupportInitialize)(this.pb_infoLiaison)).BeginInit();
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
            this.cb_liaisonInf.CheckedChanged += new EventHandler(this.cb_liaisonInf_CheckedChanged);
            // 
            // cbb_DecHautLiaison
            // 
            resources.ApplyResources(this.cbb_DecHautLiaison, "cbb_DecHautLiaison");
            this.cbb_DecHautLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbb_DecHautLiaison.FormattingEnabled = true;
            this.cbb_DecHautLiaison.Name = "cbb_DecHautLiaison";
            this.cbb_DecHautLiaison.SelectedIndexChanged += new EventHandler(this.cbb_DecHautLiaison_SelectedIndexChanged);
            // 
            // cbb_PitchLiaison
            // 
            resources.ApplyResources(this.cbb_PitchLiaison, "cbb_PitchLiaison");
            this.cbb_PitchLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbb_PitchLiaison.FormattingEnabled = true;
            this.cbb_PitchLiaison.Name = "cbb_PitchLiaison";
            this.cbb_PitchLiaison.SelectedIndexChanged += new EventHandler(this.cbb_PitchLiaison_SelectedIndexChanged);
            // 
            // labelDecHaut
            // 
            resources.ApplyResources(this.labelDecHaut, "labelDecHaut");
            this.labelDecHaut.Name = "labelDecHaut";
            // 
            // pb_infoLiaison
            // 
            resources.ApplyResources(this.pb_infoLiaison, "pb_infoLiaison");
            this.pb_infoLiaison.Cursor = Cursors.Help;
            this.pb_infoLiaison.Image = Noemi.Properties.Resources.info_32;
            this.pb_infoLiaison.Name = "pb_infoLiaison";
            this.pb_infoLiaison.TabStop = false;
            this.pb_infoLiaison.Click += new EventHandler(this.pb_infoLiaison_Click);
            // 
            // cbb_HauteurLiaison
            // 
            resources.ApplyResources(this.cbb_HauteurLiaison, "cbb_HauteurLiaison");
            this.cbb_HauteurLiaison.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbb_HauteurLiaison.FormattingEnabled = true;
            this.cbb_HauteurLiaison.Name = "cbb_HauteurLiaison";
            this.cbb_HauteurLiaison.SelectedIndexChanged += new EventHandler(this.cbb_HauteurLiaison_SelectedIndexChanged);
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
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Liaison);
            this.Name = "UC_Liaison";
            this.grpb_Liaison.ResumeLayout(false);
            this.grpb_Liaison.PerformLayout();
            ((ISupportInitialize)(this.pb_infoLiaison)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
