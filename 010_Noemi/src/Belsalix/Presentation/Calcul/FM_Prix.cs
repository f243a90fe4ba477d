/*
 * Dialog for editing a Prix through the embedded ratio control: initPrix loads the result of
 * prix.copier() into it, and the caller reads the public prix field once the dialog returns OK.
 */
using Belsalix.Metier.Calcul;
using Belsalix.Utilitaires;
using System;
using System.Windows.Forms;

namespace Belsalix.Presentation.Calcul
{
    public partial class FM_Prix : Form
    {
        public Prix prix;
        public FM_Prix()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
        }

        private void ajustementInterface()
        {
            // Form height and all three buttons move by the same 78 pixels, so the buttons keep
            // their distance from the bottom edge.
            Height = Height -78;
            BT_Valider.Location = new System.Drawing.Point(BT_Valider.Location.X, BT_Valider.Location.Y - 78);
            BT_Annuler.Location = new System.Drawing.Point(BT_Annuler.Location.X, BT_Annuler.Location.Y - 78);
            buttonReset.Location = new System.Drawing.Point(buttonReset.Location.X, buttonReset.Location.Y - 78);
        }

        public void initPrix(Prix prix, bool isPrixPs)
        {
            // When isPrixPs is false, the ratio control drops its Ps part before it receives the
            // price.
            if (!isPrixPs) { 
                 uC_RatioPrix1.suppPs();
                ajustementInterface();
            }
            this.prix = prix.copier();
            uC_RatioPrix1.initPrix(this.prix);
        }
        #region Handles


        private void BT_Valider_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes a modal form and hands OK back to ShowDialog.
            DialogResult = DialogResult.OK;
        }

        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }



        private void buttonReset_Click(object sender, EventArgs e)
        {
            // Replaces the field with a new default Prix, so an OK afterwards hands back these
            // defaults.
            prix = Prix.lirePrixDef();
            uC_RatioPrix1.initPrix(prix);
        }

        #endregion
    }
}
