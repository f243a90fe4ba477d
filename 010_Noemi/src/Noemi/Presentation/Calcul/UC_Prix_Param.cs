/*
 * Edits the rental duration and prices of a shared ICalculPrix, writing each change into it and
 * raising ParamChanged so the owner can react. initParam must run first, since the spinner handler
 * and the price dialog both dereference calculPrix.
 */
using System;
using System.Windows.Forms;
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
            ParamChanged?.Invoke(this, e);
        }

        public void initParam(ICalculPrix calculPrix)
        {
            this.calculPrix = calculPrix;
            // Setting Value raises ValueChanged when it differs, which writes the same days back
            // and raises ParamChanged; a duration outside 30–1080 throws.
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
            FM_Prix fm = new FM_Prix();
            fm.initPrix(this.calculPrix.prix, this.calculPrix.isPrixPs);

            // Prices are replaced, saved and announced only on OK.
            if (fm.ShowDialog() == DialogResult.OK)
            {
                this.calculPrix.prix = fm.prix;
                Prix.ecrirePrixUser(this.calculPrix.prix);
                OnParamChanged(new EventArgs());
            }
        }

        public decimal getDureeLoc()
        {
            return numericUpDownNbJoursLoc.Value;
        }
    }
}
