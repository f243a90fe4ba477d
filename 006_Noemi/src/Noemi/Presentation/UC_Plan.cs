/*
 * Tile control that pairs a picture and a caption button with a PlanType value. A click on either
 * control raises ClickPlan with that value in PlanEventArgs. NamePlan, ColorPlan and ImagePlan
 * read and write the child controls directly. TypePlan can be changed after construction, so the
 * event carries whatever value is current at click time.
 */
#region Using Directives
using Noemi.Metier;
using System;
using System.Windows.Forms;

#endregion

namespace Noemi.Presentation
{
    public partial class UC_Plan : UserControl
    {
        /* Gestion de variables */
        #region Variables
        private PlanType type;
        #endregion

        /* Gestion des accesseurs */
        #region Accesseurs
        public PlanType TypePlan
        {
            set { this.type = value; }
            get { return this.type; }
        }
        public string NamePlan
        {
            set { bt_Plan.Text = value; }
            get { return bt_Plan.Text; }
        }
        public System.Drawing.Color ColorPlan
        {
            set { bt_Plan.ForeColor = value; }
            get { return bt_Plan.ForeColor; }
        }
        public System.Drawing.Image ImagePlan
        {
            set { pb_Plan.Image = value; }
            get { return pb_Plan.Image; }
        }
        #endregion

        /* Gestion des événements */
        #region Evenements
        public event ClickPlanEventHandler ClickPlan;

        /// <summary>
        /// A new PlanEventArgs is built for each click. When ClickPlan has no subscribers, nothing
        /// is raised.
        /// </summary>
        protected void OnClickPlan()
        {
            PlanEventArgs e = new PlanEventArgs();
            e.TypePlan = this.type;
            if (ClickPlan != null)
                ClickPlan(this, e);
        }

        public delegate void ClickPlanEventHandler(object sender, PlanEventArgs e);

        #endregion

        /* Gestion des méthodes et constructeurs */
        #region Constructeurs et Surcharges
        public UC_Plan(PlanType type)
        {
            InitializeComponent();
            // Assigned after InitializeComponent. The designer's default button text remains until
            // NamePlan is set.
            this.type = type;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }
        #endregion

        #region Gestion des évènements

        private void pb_Plan_Click(object sender, EventArgs e)
        {
            OnClickPlan();
        }

        private void bt_Plan_Click(object sender, EventArgs e)
        {
            OnClickPlan();
        }

        #endregion


    }

    /// <summary>
    /// Carries the PlanType of the tile that was clicked.
    /// </summary>
    public class PlanEventArgs : EventArgs
    {
        public PlanType TypePlan { get; set; }
    }


}
