/*
 * Shows rental, assembly, disassembly and total prices in euros, and forwards its export button's
 * click to subscribers of Export_Click.
 */
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_Prix : UserControl
    {
        public Form fenetreMateriel;
        public event EventHandler? Export_Click;

        protected virtual void OnExport_Click(EventArgs e)
        {
            Export_Click?.Invoke(this, e);
        }

        public UC_Prix()
        {
            InitializeComponent();
        }

        public void initPrix(Noemi.Metier.Calcul.Prix prix, bool isCP)
        {
            // N0 rounds to a whole number and adds the current culture's group separators, so
            // 1234.6 shows as "1,235 €" under en-US.
            labelValLocation.Text = prix.PrixLoc.ToString("N0") + " €";
            labelValMontage.Text = prix.PrixMontMat.ToString("N0") + " €";
            labelValDemontage.Text = prix.PrixDem.ToString("N0") + " €";
            labelValTotal.Text = prix.prixTot.ToString("N0") + " €";
            labelHorsCP.Visible = isCP;
        }

        private void buttonExport_Click(object sender, EventArgs e)
        {
            OnExport_Click(e);
        }
    }
}
