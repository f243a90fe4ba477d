/*
 * A user control for the platelage option. A check box turns the option on or off, enables the
 * type combo box only while checked, and raises ParamChanged on each change. The combo box lists
 * two strings translated from the Noemi.MesTraductions resources, and isGc reports whether the
 * second string is selected.
 */
using System;
using System.Resources;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public class UC_Planchers : UserControl
    {
        protected ResourceManager maRM;

        private IContainer components;
        private GroupBox grpb_Planchers;
        private CheckBox cb_Platelage;
        private Label labelTypeGC;
        protected ComboBox cbb_TypeGC;
        public Label labelCharge;

        public event EventHandler ParamChanged;

        // Méthode pour déclencher l'évènement
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
            {
                this.ParamChanged(this, e);
            }
        }

        public UC_Planchers()
        {
            this.InitializeComponent();

            this.maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // The order of entries matters: isGc reads index 1, the second string, as true and
            // index 0 as false.
            cbb_TypeGC.DataSource = new[] { maRM.GetString("MoiseTubeCollier"), maRM.GetString("GCIntertours") };
        }

        public bool isPlatelage
        {
            get { return cb_Platelage.Checked; }
            set
            {
                cb_Platelage.Checked = value;
                // Also called directly because setting Checked to its current value fires no
                // CheckedChanged, and the combo's enabled state would then not be updated.
                enabledCbbTypeGC();
            }
        }

        public bool isGc
        {
            get { return cbb_TypeGC.SelectedIndex == 1; }
            set { cbb_TypeGC.SelectedIndex = value ? 1 : 0; }
        }

        public void addPlancher()
        {
            // Goes through CheckedChanged, so the combo is enabled and ParamChanged is raised only
            // if the box was unchecked before.
            cb_Platelage.Checked = true;
        }

        public void removePlancher()
        {
            cb_Platelage.Checked = false;
        }

        public void enablePlancher()
        {
            cb_Platelage.Enabled = true;
        }

        public void disablePlancher()
        {
            // Only locks the box; its checked state and the combo's enabled state are kept.
            cb_Platelage.Enabled = false;
        }

        //****EVENEMENT UI***********************************************************
        private void cb_Platelage_CheckedChanged(object sender, EventArgs e)
        {
            enabledCbbTypeGC();
            OnParamChanged(e);
        }

        private void enabledCbbTypeGC()
        {
            cbb_TypeGC.Enabled = cb_Platelage.Checked;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// No change handler is attached to cbb_TypeGC here, so choosing a type raises no
        /// ParamChanged; only the check box raises it.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_Planchers));
            this.grpb_Planchers = new GroupBox();
            this.labelCharge = new Label();
            this.cb_Platelage = new CheckBox();
            this.labelTypeGC = new Label();
            this.cbb_TypeGC = new ComboBox();
            this.grpb_Planchers.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_Planchers
            // 
            resources.ApplyResources(this.grpb_Planchers, "grpb_Planchers");
            this.grpb_Planchers.BackColor = Color.Transparent;
            this.grpb_Planchers.Controls.Add(this.labelCharge);
            this.grpb_Planchers.Controls.Add(this.cb_Platelage);
            this.grpb_Planchers.Controls.Add(this.labelTypeGC);
            this.grpb_Planchers.Controls.Add(this.cbb_TypeGC);
            this.grpb_Planchers.Name = "grpb_Planchers";
            this.grpb_Planchers.TabStop = false;
            // 
            // labelCharge
            // 
            resources.ApplyResources(this.labelCharge, "labelCharge");
            this.labelCharge.Name = "labelCharge";
            // 
            // cb_Platelage
            // 
            resources.ApplyResources(this.cb_Platelage, "cb_Platelage");
            this.cb_Platelage.Name = "cb_Platelage";
            this.cb_Platelage.UseVisualStyleBackColor = true;
            this.cb_Platelage.CheckedChanged += new EventHandler(this.cb_Platelage_CheckedChanged);
            // 
            // labelTypeGC
            // 
            resources.ApplyResources(this.labelTypeGC, "labelTypeGC");
            this.labelTypeGC.Name = "labelTypeGC";
            // 
            // cbb_TypeGC
            // 
            this.cbb_TypeGC.BackColor = Color.White;
            this.cbb_TypeGC.DropDownStyle = ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeGC, "cbb_TypeGC");
            this.cbb_TypeGC.FormattingEnabled = true;
            this.cbb_TypeGC.Name = "cbb_TypeGC";
            // 
            // UC_Planchers
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Planchers);
            this.Name = "UC_Planchers";
            this.grpb_Planchers.ResumeLayout(false);
            this.grpb_Planchers.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
