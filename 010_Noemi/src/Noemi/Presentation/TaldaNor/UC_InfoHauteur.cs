/*
 * A WinForms user control that shows read-only values taken from an InfoHauteur: the level count,
 * two extension values, and the minimum and maximum heights. initInfoHauteur stores the object and
 * subscribes to its InfoHauteurChanged event. After that, each event copies all five values into
 * their labels through the write-only properties. The labels keep their initial text until the
 * first event, and the button passes a request back to the same object.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;



namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Description résumée de UC_InfoHauteur.
    /// </summary>
    public class UC_InfoHauteur : System.Windows.Forms.UserControl
    {

        private InfoHauteur iHauteur;
        public UC_InfoHauteur()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Must run before any event or button click, since both use iHauteur; each call adds a
        /// subscription, so calling it twice with one object refreshes twice per event.
        /// </summary>
        public void initInfoHauteur(InfoHauteur iHauteur)
        {
           this.iHauteur = iHauteur;
           this.iHauteur.InfoHauteurChanged += new EventHandler(iHauteur_InfoHauteurChanged);
        }


        #region propriete
        /// <summary>
        /// When isNiv50 is set, a half level is shown by appending ",5"; for example, 3 is shown as
        /// "3,5".
        /// </summary>
        public int NbNiv
        {
            set
            {
                if (!iHauteur.isNiv50)
                    lb_AffichNbNiv.Text = value.ToString();
                else
                    lb_AffichNbNiv.Text = (value).ToString() + ",5";
            }
        }

        public double SortieVP
        {
            // Rounded to two decimals and shown in metres, for example 1.256 gives "1.26 m"; the
            // decimal mark follows the current culture.
            set { lb_AffichSortieVP.Text = Math.Round(value, 2).ToString() + " m"; }
        }

        public double SortieVT
        {
            set { lb_AffichSortieVT.Text = Math.Round(value, 2).ToString() + " m"; }
        }

        public double HauteurMin
        {
            set { lb_AffichHauteurMin.Text = Math.Round(value, 2).ToString() + " m"; }
        }

        public double HauteurMax
        {
            set { lb_AffichHauteurMax.Text = Math.Round(value, 2).ToString() + " m"; }
        }
        #endregion

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            refresh();
        }

        /// <summary>
        /// Copies all five values on every change, whichever one changed.
        /// </summary>
        private void refresh()
        {
            this.NbNiv = iHauteur.nbNiv;
            this.SortieVP = iHauteur.cvp;
            this.SortieVT = iHauteur.cvt;
            this.HauteurMin = iHauteur.hauteurMin;
            this.HauteurMax = iHauteur.hauteurMax;
        }

        /// <summary>
        /// Uses the stored iHauteur, so initInfoHauteur must have run first.
        /// </summary>
        private void buttonVerins_Click(object sender, EventArgs e)
        {
            this.iHauteur.showFMVerins(true);
        }



        #region  Code généré par le Concepteur de composants
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private GroupBox grpb_InfosSR;
        private Label lb_AffichNbNiv;
        private Label lb_nbNiv;
        private Label lb_AffichSortieVT;
        private Label lb_SortiActVT;
        private Label lb_AffichHauteurMax;
        private Label lb_AffichHauteurMin;
        private Label lb_AffichSortieVP;
        private Label lb_HautMax;
        private Label lb_HautMin;
        private Button buttonVerins;


        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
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
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_InfoHauteur));
			this.grpb_InfosSR = new System.Windows.Forms.GroupBox();
			this.buttonVerins = new System.Windows.Forms.Button();
			this.lb_AffichNbNiv = new System.Windows.Forms.Label();
			this.lb_nbNiv = new System.Windows.Forms.Label();
			this.lb_AffichSortieVT = new System.Windows.Forms.Label();
			this.lb_SortiActVT = new System.Windows.Forms.Label();
			this.lb_AffichHauteurMax = new System.Windows.Forms.Label();
			this.lb_AffichHauteurMin = new System.Windows.Forms.Label();
			this.lb_AffichSortieVP = new System.Windows.Forms.Label();
			this.lb_HautMax = new System.Windows.Forms.Label();
			this.lb_HautMin = new System.Windows.Forms.Label();
			this.grpb_InfosSR.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpb_InfosSR
			// 
			resources.ApplyResources(this.grpb_InfosSR, "grpb_InfosSR");
			this.grpb_InfosSR.BackColor = System.Drawing.Color.Transparent;
			this.grpb_InfosSR.Controls.Add(this.buttonVerins);
			this.grpb_InfosSR.Controls.Add(this.lb_AffichNbNiv);
			this.grpb_InfosSR.Controls.Add(this.lb_nbNiv);
			this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieVT);
			this.grpb_InfosSR.Controls.Add(this.lb_SortiActVT);
			this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMax);
			this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMin);
			this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieVP);
			this.grpb_InfosSR.Controls.Add(this.lb_HautMax);
			this.grpb_InfosSR.Controls.Add(this.lb_HautMin);
			this.grpb_InfosSR.Name = "grpb_InfosSR";
			this.grpb_InfosSR.TabStop = false;
			// 
			// buttonVerins
			// 
			resources.ApplyResources(this.buttonVerins, "buttonVerins");
			this.buttonVerins.Name = "buttonVerins";
			this.buttonVerins.UseVisualStyleBackColor = true;
			this.buttonVerins.Click += new System.EventHandler(this.buttonVerins_Click);
			// 
			// lb_AffichNbNiv
			// 
			this.lb_AffichNbNiv.Cursor = System.Windows.Forms.Cursors.Default;
			resources.ApplyResources(this.lb_AffichNbNiv, "lb_AffichNbNiv");
			this.lb_AffichNbNiv.Name = "lb_AffichNbNiv";
			// 
			// lb_nbNiv
			// 
			resources.ApplyResources(this.lb_nbNiv, "lb_nbNiv");
			this.lb_nbNiv.Name = "lb_nbNiv";
			// 
			// lb_AffichSortieVT
			// 
			resources.ApplyResources(this.lb_AffichSortieVT, "lb_AffichSortieVT");
			this.lb_AffichSortieVT.Name = "lb_AffichSortieVT";
			// 
			// lb_SortiActVT
			// 
			resources.ApplyResources(this.lb_SortiActVT, "lb_SortiActVT");
			this.lb_SortiActVT.Name = "lb_SortiActVT";
			// 
			// lb_AffichHauteurMax
			// 
			this.lb_AffichHauteurMax.Cursor = System.Windows.Forms.Cursors.Default;
			resources.ApplyResources(this.lb_AffichHauteurMax, "lb_AffichHauteurMax");
			this.lb_AffichHauteurMax.Name = "lb_AffichHauteurMax";
			// 
			// lb_AffichHauteurMin
			// 
			this.lb_AffichHauteurMin.Cursor = System.Windows.Forms.Cursors.Default;
			resources.ApplyResources(this.lb_AffichHauteurMin, "lb_AffichHauteurMin");
			this.lb_AffichHauteurMin.Name = "lb_AffichHauteurMin";
			// 
			// lb_AffichSortieVP
			// 
			resources.ApplyResources(this.lb_AffichSortieVP, "lb_AffichSortieVP");
			this.lb_AffichSortieVP.Name = "lb_AffichSortieVP";
			// 
			// lb_HautMax
			// 
			resources.ApplyResources(this.lb_HautMax, "lb_HautMax");
			this.lb_HautMax.Name = "lb_HautMax";
			// 
			// lb_HautMin
			// 
			resources.ApplyResources(this.lb_HautMin, "lb_HautMin");
			this.lb_HautMin.Name = "lb_HautMin";
			// 
			// UC_InfoHauteur
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.grpb_InfosSR);
			this.Name = "UC_InfoHauteur";
			this.grpb_InfosSR.ResumeLayout(false);
			this.grpb_InfosSR.PerformLayout();
			this.ResumeLayout(false);

        }
        #endregion
    }
}
