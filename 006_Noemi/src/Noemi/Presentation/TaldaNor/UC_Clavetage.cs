using System;
using System.Windows.Forms;

namespace Noemi.Presentation.TaldaNor
{
    public partial class UC_Clavetage : UserControl
    {
        /// <summary>
        /// Shared height model, passed to both child controls.
        /// </summary>
        InfoHauteur iHauteur;
        #region Initialisation

        public UC_Clavetage()
        {
            InitializeComponent();
            
        }

        /// <summary>
        /// Must run before afficherHauteur and before any height change, because the HauteurChanged
        /// handler dereferences iHauteur.
        /// </summary>
        public void initHauteur(InfoHauteur iHauteur)
        {
            this.iHauteur = iHauteur;
            this.uC_InfoHauteur.initInfoHauteur(this.iHauteur);

        }

        public void afficherHauteur()
        {
            this.uC_HauteurFF.afficherHauteur(iHauteur);
        }


        #endregion

        #region Gestion des EVENTS


        #region Gestion des Events AutoClick
        /// <summary>
        /// Declaration de l'Event Auto0pClick
        /// </summary>
        public event EventHandler Auto0pClick;
        /// <summary>
        /// Méthode qui permet de déclencher l'Event Auto0pClick
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnAuto0pClickEvent(EventArgs e)
        {
            // The handler is tested for null first, so a click with no subscriber does nothing.
            if (Auto0pClick != null) Auto0pClick(this, e);
        }

        /// <summary>
        /// Declaration de l'Event Auto2pClick
        /// </summary>
        public event EventHandler Auto2pClick;
        /// <summary>
        /// Méthode qui permet de déclencher l'Event Auto2pClick
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnAuto2pClickEvent(EventArgs e)
        {
            if (Auto2pClick != null) Auto2pClick(this, e);
        }

        /// <summary>
        /// Declaration de l'Event Auto4pClick
        /// </summary>
        public event EventHandler Auto4pClick;
        /// <summary>
        /// Méthode qui permet de déclencher l'Event Auto4pClick
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnAuto4pClickEvent(EventArgs e)
        {
            if (Auto4pClick != null) Auto4pClick(this, e);
        }

        #endregion


        /// <summary>
        /// gérer le click de l'image de l'auto Standard
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void panelImgAuto0p_Click(object sender, EventArgs e)
        {
            OnAuto0pClickEvent(e);
        }

        /// <summary>
        /// gérer le click de l'image de l'auto 2p
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void panelImgAuto2p_Click(object sender, EventArgs e)
        {
            OnAuto2pClickEvent(e);
        }

        /// <summary>
        /// gérer le click de l'image de l'auto 4p
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void panelImgAuto4p_Click(object sender, EventArgs e)
        {
            OnAuto4pClickEvent(e);
        }


        /// <summary>
        /// The entered height is copied into the model before the recalculation, so calculerHauteur
        /// works on the new value.
        /// </summary>
        private void uC_HauteurFF_HauteurChanged(object sender, EventArgs e)
        {
            this.iHauteur.hauteurFF = this.uC_HauteurFF.Hauteur;
            this.iHauteur.calculerHauteur();
        }


        #endregion

    }
}
