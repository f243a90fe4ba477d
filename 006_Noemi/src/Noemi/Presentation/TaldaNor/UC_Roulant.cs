/*
 * User control that picks a level count from 2 to 5, shows the derived floor height, and raises
 * Auto4pClick or Auto6pClick when one of the two image panels is clicked. The count lives both in
 * nbNiv and in the NumericUpDown; the NbNiv setter and the ValueChanged handler keep the two in
 * step. EnregistrementStructure copies the results into an om_TaldaNor.
 */
using Noemi.Metier;
using Noemi.Properties;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.TaldaNor
{
    public partial class UC_Roulant : UserControl
    {
        #region attributes

        private int nbNiv;

        #endregion

        #region properties

        public int NbNiv
        {
            get
            {
                return nbNiv;
            }
            set
            {
                nbNiv = value;
                // Setting Value raises ValueChanged when the number differs, which stores nbNiv
                // again and refreshes the label. A value outside 2 to 5 throws
                // ArgumentOutOfRangeException after nbNiv has already changed.
                nup_NbNiv.Value = value;
            }
        }
        #endregion

        #region events


        public event EventHandler Auto4pClick;

        protected virtual void OnAuto4pClickEvent(EventArgs e)
        {
            if (Auto4pClick != null)
                Auto4pClick(this, e);
        }

        public event EventHandler Auto6pClick;

        protected virtual void OnAuto6pClickEvent(EventArgs e)
        {
            if (Auto6pClick != null)
                Auto6pClick(this, e);
        }

        #endregion

        #region constructors

        public UC_Roulant()
        {
            InitializeComponent();

            NbNiv = 2;
            // The designer already starts the control at 2, so NbNiv = 2 raises no ValueChanged
            // and the label must be filled here.
            afficherHauteur();
        }

        #endregion

        #region methods

        private void nup_NbNiv_ValueChanged(object sender, EventArgs e)
        {
            nbNiv = (int)nup_NbNiv.Value;
            afficherHauteur();
        }

        /// <summary>
        /// Affiche les hauteurs a partir des valeurs de nombre de niveau
        /// </summary>
        private void afficherHauteur()
        {
            labelValHauteur.Text = getHauteurPl().ToString() + " m";
        }
        
        private decimal getHauteurPl()
        {
            decimal dec = 0.5M;
            return nup_NbNiv.Value - dec;
        }

        private void panelImgAuto4p_Click(object sender, EventArgs e)
        {
            OnAuto4pClickEvent(e);
        }

        private void panelImgAuto6p_Click(object sender, EventArgs e)
        {
            OnAuto6pClickEvent(e);
        }

        /// <summary>
        /// Sauvegarde les paramètres de la structure sélectionnée
        /// </summary>
        /// <param name="uneStructure"></param>
        public void EnregistrementStructure(om_TaldaNor uneStructure)
        {
            // With 3 levels: hP = 2.5, HauteurFFourche = 3.5 and HauteurMin = HauteurMax = 3.5.
            float hP = Convert.ToSingle(getHauteurPl());
            uneStructure.piedType = PiedType.galet;

            uneStructure.nbNiv = nbNiv;

            uneStructure.HauteurFFourche = (decimal)hP + 1.0M;
            uneStructure.HauteurPlancher = hP;

            uneStructure.isUserHauteurPl = false;
            uneStructure.HauteurMin = hP + 1.0f;
            uneStructure.HauteurMax = hP + 1.0f;
        }

    }
    #endregion
}
