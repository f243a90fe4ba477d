/*
 * Shows a UC_Verins control for one TaldaNor.InfoHauteur record and shows or hides a warning by
 * resizing the form. After construction, initFM must be called: it hands the record to the
 * control, keeps it, subscribes to its change event and runs refresh once. Each later change of
 * the record runs refresh again.
 */
using System;
using System.Text;
using System.Windows.Forms;
using Noemi.Metier;

using System.Resources;
using System.Reflection;

using Noemi.Metier.Enum;
using Noemi.Utilitaires;


namespace Noemi.Presentation.Tec
{
    public partial class FM_Verins : Form
    {
        private TaldaNor.InfoHauteur iHauteur;
        protected ResourceManager maRM;

        //---------------------------------------------------------------------

        public FM_Verins()
        {
            InitializeComponent();
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            ToolBox.initSocieteForm(this);
        }

        public void initFM(TaldaNor.InfoHauteur iHauteur, bool afficherOrientationVerin)
        {             
            this.uC_Verins1.initVerins(iHauteur);
            // The record is stored before refresh runs, because refresh dereferences it.
            this.iHauteur = iHauteur;
            this.iHauteur.InfoHauteurChanged += new EventHandler(iHauteur_InfoHauteurChanged);
            this.uC_Verins1.majAffichageOrientationVerin(afficherOrientationVerin);
            this.refresh();
        }

        //---------------------------------------------------------------------

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {            
            this.refresh();
        }

        private void refresh()
        {
            // When warningDecintrement is set, the label gets its translated text and the form
            // grows to 625. Otherwise the form shrinks to 536 and the label text is left
            // unchanged.
            if (this.iHauteur.warningDecintrement)
            {
                this.lb_Responsabilite.Text = this.maRM.GetString("InfoVerinDecintrement");
                this.Height = 625;
            }
            else
            {
                this.Height = 536;
            }
        }       
    }
}
