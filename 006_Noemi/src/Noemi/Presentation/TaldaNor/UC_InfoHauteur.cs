/*
 * Shows InfoHauteur values read-only. initInfoHauteur stores the object and subscribes to its
 * InfoHauteurChanged event. On each notification, refresh copies the level count, the two
 * extension values and the height limits into the labels. The button asks the same object to show
 * its jack form, so initInfoHauteur must run before any refresh or click.
 */
using System;
using System.Windows.Forms;

using Noemi.Presentation;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation.TaldaNor
{
    public partial class UC_InfoHauteur : UserControl
    {
        InfoHauteur iHauteur;


        #region Initialisation
        public UC_InfoHauteur()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The labels are not filled here; they are filled only when InfoHauteurChanged fires. Each
        /// call adds one more subscription.
        /// </summary>
        public void initInfoHauteur(InfoHauteur iHauteur)
        {
            this.iHauteur = iHauteur;
            this.iHauteur.InfoHauteurChanged += new EventHandler(this.iHauteur_InfoHauteurChanged);
        }
        #endregion

        #region PROPRIETES

        /// <summary>
        /// nombre de niveaux
        /// </summary>
        public int NbNiv
        {
            // Reads iHauteur.isNiv50, so it needs initInfoHauteur first; when that flag is set, 3
            // is shown as "3,5".
            set
            {
                if (!iHauteur.isNiv50)
                {
                    lb_AffichNbNiv.Text = value.ToString();
                }
                else
                {
                    lb_AffichNbNiv.Text = value.ToString() + ",5";
                }
            }
        }

        /// <summary>
        /// sortie du vérin principal
        /// </summary>
        public double SortieVP
        {
            set
            {
                // Rounds to two decimals with Math.Round's default midpoint-to-even rule, e.g.
                // 1.234 gives "1.23 m" using the culture's decimal separator.
                this.lb_AffichSortieVP.Text = Math.Round(value, 2) + " m";
            }
        }

        /// <summary>
        /// sortie de la tige du vérin secondaire
        /// </summary>
        public double SortieVT
        {
            set
            {
                this.lb_AffichSortieVT.Text = Math.Round(value, 2) + " m";
            }
        }

        /// <summary>
        /// hauteur minimale
        /// </summary>
        public double HauteurMin
        {
            set
            {
                this.lb_AffichHauteurMin.Text = Math.Round(value, 2) + " m";
            }
        }

        /// <summary>
        /// hauteur maximale
        /// </summary>
        public double HauteurMax
        {
            set
            {
                this.lb_AffichHauteurMax.Text = Math.Round(value, 2) + " m";
            }
        }

        #endregion

        #region EVENTS

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            refresh();
        }

        #endregion

        /// <summary>
        /// Sets each display property from the current iHauteur values; NbNiv goes first and also
        /// reads isNiv50.
        /// </summary>
        private void refresh()
        {
            this.NbNiv = this.iHauteur.nbNiv;
            this.SortieVP = this.iHauteur.cvp;
            this.SortieVT = this.iHauteur.cvt;

            this.HauteurMin = this.iHauteur.hauteurMin;
            this.HauteurMax = this.iHauteur.hauteurMax;
        }

        private void buttonVerins_Click(object sender, EventArgs e)
        {
            this.iHauteur.showFMVerins(true);
        }
    }
}
