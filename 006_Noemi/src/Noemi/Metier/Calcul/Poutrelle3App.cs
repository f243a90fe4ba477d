/*
 * Checks a two-span continuous beam on three supports under a uniform load q. The support moment
 * over the middle support gives the end shears and the reactions. When an end reaction comes out
 * negative, that end support is taken as inactive: its span becomes a cantilever over the middle
 * support, and reactions, shears, moments and deflection are rebuilt for that case. The left end
 * is tested first. Maxima are taken last, and reactions use their absolute value here.
 */
using System;
using System.Linq;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public class Poutrelle3App : Poutrelle
    {
        /// <summary>
        /// Negative when the beam hogs over the middle support; the uplift branches replace it with
        /// a cantilever moment.
        /// </summary>
        private double mApp; // moment d'encastrement à l'appuis 1


        public override bool Verif { get { return this.VerifMrd && this.VerifVrd && this.VerifRrd && this.VerifF; } }

        public Poutrelle3App(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes)
            : base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes) {}

        #region public methods
        public override void calculer()
        {
            double l1 = this._d.D[0];
            double l2 = this._d.D[1];

            // For equal spans l1 = l2 = 4 and q = 1000, this gives −1000 × 128 / 64 = −2000, which
            // is −qL²/8.
            this.mApp = -_q * (ToolBox.Pow(l1, 3) + ToolBox.Pow(l2, 3)) / (8 * (l1 + l2)); // Formule C.12 plus générique

            // The entries are the shear at the start and end of span 1, then at the start and end
            // of span 2; with the numbers above they are 1500, 2500, −2500 and 1500.
            this._ValVed = new double[4];
            this._ValVed[0] = 0.5 * _q * l1 + mApp / l1;
            this._ValVed[1] = 0.5 * _q * l1 - mApp / l1;
            this._ValVed[2] = 0.5 * _q * (-l2) + mApp / l2;
            this._ValVed[3] = 0.5 * _q * l2 + mApp / l2;

            // The middle reaction is the jump in shear across support 2, for example 2500 −
            // (−2500) = 5000, so the total of 1500 + 5000 + 1500 matches q(l1 + l2) = 8000.
            this._ValRed = new double[3];
            this._ValRed[0] = _ValVed[0];
            this._ValRed[1] = _ValVed[1] - _ValVed[2];
            this._ValRed[2] = _ValVed[3];

            // Only the first negative end is handled: when both ends are negative, the left case
            // takes over.
            if (this._ValRed[0] < 0)
            {
                // Cas de l'appui 1 à l'envers
                this.mApp = -this._q * ToolBox.Pow(l1, 2) / 2;
                // The far reaction uses the cantilever moment, and the middle support takes the
                // rest of the total load q(l1 + l2).
                this._ValRed[2] = 0.5 * _q * l2 + this.mApp / l2;
                this._ValRed[0] = 0;
                this._ValRed[1] = (l1 + l2) * this._q - this._ValRed[2];

                // Calcul du x du moment positif
                double x = (ToolBox.Pow(l2, 2) - ToolBox.Pow(l1, 2)) / (2 * l2);

                double Mpos1 = 0;
                double Mpos2 = (this._q * ToolBox.Pow(l1 + l2, 2) * ToolBox.Pow(l2 - l1, 2)) / (8 * ToolBox.Pow(l2, 2));
                this._ValMed = new double[3] { mApp, Mpos1, Mpos2 };

                this._ValVed = new double[4];
                this._ValVed[0] = 0;
                this._ValVed[1] = -_q * l1;
                this._ValVed[2] = this._ValRed[1] - _q * l1;
                this._ValVed[3] = this._ValRed[2];

                // Deflection at the cantilever tip of span 1, using a dedicated formula instead of
                // calculerFleche.
                this._f = ToolBox.Pow(10, 6) * ((_q * l1 * (l1 + l2)) / (24 * typePoutrelle.EI)) * ((3 * ToolBox.Pow(l1, 2)) + (l1 * l2) - (ToolBox.Pow(l2, 2)));
            }
            else if (this._ValRed[2] < 0)
            {
                // Cas de l'appui 2 à l'envers
                this.mApp = -this._q * ToolBox.Pow(l2, 2) / 2;
                // The mirror case: span 2 becomes the cantilever, the left reaction uses its
                // moment, and the middle support takes the remaining load.
                this._ValRed[0] = 0.5 * _q * l1 + this.mApp / l1;
                this._ValRed[1] = (l1 + l2) * this._q - this._ValRed[0];
                this._ValRed[2] = 0;

                // Calcul du x du moment positif
                double x = (ToolBox.Pow(l1, 2) - ToolBox.Pow(l2, 2)) / (2 * l1);

                double Mpos1 = (this._q * ToolBox.Pow(l1 + l2, 2) * ToolBox.Pow(l1 - l2, 2)) / (8 * ToolBox.Pow(l1, 2));
                double Mpos2 = 0;
                this._ValMed = new double[3] { this.mApp, Mpos1, Mpos2 };

                this._ValVed = new double[4];
                this._ValVed[0] = this._ValRed[0];
                this._ValVed[1] = this._ValRed[0] - _q * l1;
                this._ValVed[2] = -_q * l2;
                this._ValVed[3] = 0;

                this._f = ToolBox.Pow(10, 6) * ((_q * l2 * (l1 + l2)) / (24 * typePoutrelle.EI)) * ((3 * ToolBox.Pow(l2, 2)) + (l1 * l2) - (ToolBox.Pow(l1, 2)));
            }
            else
            {
                // x1 and x2 are the points of zero shear in each span, where the sagging moment
                // peaks. With the numbers above, x1 = 0.5 × (−1 + 4) = 1.5 and Mpos1 = 1875 − 750
                // = 1125.
                double x1 = 0.5 * (2 * this.mApp / (_q * l1) + l1);
                double x2 = 0.5 * (-2 * this.mApp / (_q * l2) + l2);
                double Mpos1 = 0.5 * _q * x1 * (l1 - x1) + this.mApp * x1 / l1;
                double Mpos2 = 0.5 * _q * x2 * (l2 - x2) + this.mApp * (1 - x2 / l2);
                this._ValMed = new double[3] { this.mApp, Mpos1, Mpos2 };
                this._f = this.calculerFleche();
            }

            this._Med = this._ValMed.Max(m => Math.Abs(m));
            this._Ved = this._ValVed.Max(v => Math.Abs(v));
            // Reactions count by absolute value here.
            this._Red = this._ValRed.Max(r => Math.Abs(r));
        }

        public override int getNbApp()
        {
            return 3;
        }
        #endregion
    }
}
