/*
 * Lets the user edit a price calculation's rental day count and price, writing each change into
 * the shared ICalculPrix and raising ParamChanged so listeners can recompute. initParam must run
 * first: it stores the calculation and loads its day count into the spinner, and both handlers use
 * that stored object.
 */
using System;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_Prix_Param : UserControl
    {
        public ICalculPrix calculPrix;

        public UC_Prix_Param()
        {
            InitializeComponent();
        }

        public event EventHandler ParamChanged;

        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
                ParamChanged(this, e);
        }

        public void initParam(ICalculPrix calculPrix)
        {
            this.calculPrix = calculPrix;
            // A value outside the spinner's 30 to 1080 range throws; a different value raises
            // ValueChanged, which writes it back and fires ParamChanged.
            numericUpDownNbJoursLoc.Value = this.calculPrix.nbJoursLoc;
        }

        private void numericUpDownNbJoursLoc_ValueChanged(object sender, EventArgs e)
        {
            calculPrix.nbJoursLoc = Convert.ToInt32(numericUpDownNbJoursLoc.Value);
            OnParamChanged(e);
        }

        private void buttonParam_Click(object sender, EventArgs e)
        {
            showFMPrix();
        }


        public void showFMPrix()
        {
            FM_Prix f = new FM_Prix();
            
            f.initPrix(calculPrix.prix, calculPrix.isPrixPs);
            // Only an OK result stores the edited price, saves it as the user's price and notifies
            // listeners; cancelling changes nothing.
            if (f.ShowDialog() == DialogResult.OK)
            {
                calculPrix.prix = f.prix;
                Prix.ecrirePrixUser(calculPrix.prix);
                OnParamChanged(new EventArgs());
            }
        }

        public decimal getDureeLoc()
        {
            return numericUpDownNbJoursLoc.Value;
        }

    }
}
