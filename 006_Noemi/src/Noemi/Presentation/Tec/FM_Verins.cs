/*
 * Hosts a UC_Verins editor in a fixed-size, always-on-top dialog and switches the dialog's height
 * according to the model's warningDecintrement flag. initFM must be called after construction: it
 * hands the InfoHauteur to the user control, subscribes to the model's InfoHauteurChanged event,
 * and runs refresh once so the height matches the current state.
 */
using System;
using System.Reflection;
using System.Resources;
using console = System.Diagnostics.Debug;
using System.Windows.Forms;

using System.Linq.Expressions;

using Noemi.Metier;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires;


namespace Noemi.Presentation.Tec
{
    public partial class FM_Verins : Form
    {
        #region Attributs

        InfoHauteur iHauteur;
        protected ResourceManager maRM;
        private System.ComponentModel.IContainer components;

        #endregion Attributs

        #region Constructeurs

        public FM_Verins() : base()
        {
            this.InitializeComponent();
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            ToolBox.initSocieteForm(this);
        }

        #endregion Constructeurs

        #region Methodes 

        /// <summary>
        /// The user control subscribes to InfoHauteurChanged inside initVerins before this form
        /// does, so on each change the control's refresh runs before the form's.
        /// </summary>
        public void initFM(InfoHauteur iHauteur, bool afficherOrientationVerin)
        {

            this.uC_Verins1.initVerins(iHauteur);
            this.iHauteur = iHauteur;
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
            this.uC_Verins1.majAffichageOrientationVerin(afficherOrientationVerin);
            this.refresh();
        }

        void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            this.refresh();
        }

        private void refresh()
        {
            // In the warning case the label gets the translated InfoVerinDecintrement text and the
            // form grows to 625; otherwise it goes back to 536 and the label text is left as it
            // was.
            if (iHauteur.warningDecintrement)
            {
                this.lb_Responsabilite.Text = maRM.GetString("InfoVerinDecintrement");
                this.Height = 625;
            }
            else
            {
                this.Height = 536;
            }
        }

        #region Gestion des composants
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #endregion Methodes


    }
}
