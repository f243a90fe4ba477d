/*
 * Shows a price set as rental, assembly, disassembly and total labels in whole euros, and passes
 * export button clicks to its owner through the Export_Click event; initPrix must be called to
 * fill the labels.
 */
using Noemi.Metier;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_Prix : UserControl
    {
        public Form fenetreMateriel;


        public UC_Prix()
        {
            InitializeComponent();

        
        }


 

        // initialise le contrôee avec les prix en entrée
        public void initPrix(Metier.Calcul.Prix prix, bool isCP)
        {
            // "N0" rounds to no decimals with the culture's group separator, so 1234.6 shows as
            // "1,235 €" under an English culture.
            labelValLocation.Text = prix.PrixLoc.ToString("N0") + " €";
            labelValMontage.Text = prix.PrixMontMat.ToString("N0") + " €";
            labelValDemontage.Text = prix.PrixDem.ToString("N0") + " €";
            labelValTotal.Text = prix.prixTot.ToString("N0") + " €";

            labelHorsCP.Visible = isCP;
        }









        // ------------------------------------------- METHODES LIEES AUX EVENEMENTS ---------------------------------------



        private void buttonExport_Click(object sender, EventArgs e)
        {
            OnExport_Click(e);
        }


        // DEFINITION DE l'EVENEMENT dans notre contrôle
        public event EventHandler Export_Click;
        /// <summary>
        /// With no subscribers the null-conditional call does nothing.
        /// </summary>
        protected virtual void OnExport_Click(EventArgs e)
        {
            // On vérifie qu'on des Subscribers      
            Export_Click?.Invoke(this, e);
        }
    }
}
