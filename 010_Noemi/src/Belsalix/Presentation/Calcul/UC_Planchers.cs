/*
 * A user control with a check box and a two-item combo box. The check box enables the combo, and
 * each change of its state raises ParamChanged. isPlatelage and isGc expose the two controls as
 * booleans, and isGc is true when the second item is selected. addPlancher and removePlancher set
 * the check state, which raises the event through the handler. enablePlancher and disablePlancher
 * only lock or unlock the check box.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using Belsalix.Metier.Tables;

namespace Belsalix.Presentation.Calcul
{
    public class UC_Planchers : System.Windows.Forms.UserControl
    {
        protected System.Resources.ResourceManager maRM;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.GroupBox grpb_Planchers;
        private System.Windows.Forms.CheckBox cb_Platelage;
        private System.Windows.Forms.Label labelTypeGC;
        protected System.Windows.Forms.ComboBox cbb_TypeGC;
        public System.Windows.Forms.Label labelCharge;

        public UC_Planchers()
        {
            this.InitializeComponent();

            maRM = new System.Resources.ResourceManager("Belsalix.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // The item order fixes the isGc mapping: index 0 is the MoiseTubeCollier text and
            // index 1 is the GCIntertours text.
            cbb_TypeGC.DataSource = new string[] { maRM.GetString("MoiseTubeCollier"), maRM.GetString("GCIntertours") };
        }

        #region Event
        public event EventHandler ParamChanged;
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
            {
                ParamChanged(this, e);
            }
        }
        #endregion

        #region Properties
        public bool isPlatelage
        {
            get
            {
                return this.cb_Platelage.Checked;
            }
            // Setting Checked to its current value fires no CheckedChanged event, so the combo is
            // synced explicitly.
            set
            {
                this.cb_Platelage.Checked = value;
                enabledCbbTypeGC();
            }
        }

        /// <summary>
        /// The combo has no change handler, so changing its selection raises no ParamChanged.
        /// </summary>
        public bool isGc
        {
            get
            {
                return this.cbb_TypeGC.SelectedIndex == 1;
            }
            set
            {
                this.cbb_TypeGC.SelectedIndex = value ? 1 : 0;
            }
        }
        #endregion

        #region Public Methods
        public void addPlancher()
        {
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
            cb_Platelage.Enabled = false;
        }
        #endregion
        #region Private Methods


        private void cb_Platelage_CheckedChanged(object sender, EventArgs e)
        {
            enabledCbbTypeGC();
            OnParamChanged(e);
        }

        #endregion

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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Planchers));
            this.grpb_Planchers = new System.Windows.Forms.GroupBox();
            this.labelCharge = new System.Windows.Forms.Label();
            this.cb_Platelage = new System.Windows.Forms.CheckBox();
            this.labelTypeGC = new System.Windows.Forms.Label();
            this.cbb_TypeGC = new System.Windows.Forms.ComboBox();
            this.grpb_Planchers.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_Planchers
            // 
            resources.ApplyResources(this.grpb_Planchers, "grpb_Planchers");
            this.grpb_Planchers.BackColor = System.Drawing.Color.Transparent;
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
            this.cb_Platelage.CheckedChanged += new System.EventHandler(this.cb_Platelage_CheckedChanged);
            // 
            // labelTypeGC
            // 
            resources.ApplyResources(this.labelTypeGC, "labelTypeGC");
            this.labelTypeGC.Name = "labelTypeGC";
            // 
            // cbb_TypeGC
            // 
            this.cbb_TypeGC.BackColor = System.Drawing.Color.White;
            this.cbb_TypeGC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            resources.ApplyResources(this.cbb_TypeGC, "cbb_TypeGC");
            this.cbb_TypeGC.FormattingEnabled = true;
            this.cbb_TypeGC.Name = "cbb_TypeGC";
            // 
            // UC_Planchers
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Planchers);
            this.Name = "UC_Planchers";
            this.grpb_Planchers.ResumeLayout(false);
            this.grpb_Planchers.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
