/*
 * Checks a beam on two supports under a uniform load over the first span D[0]. calculer must run
 * the moment, shear and reaction steps before taking their maxima, and it computes the deflection
 * over DMax.
 */
using System;
using System.Linq;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public class Poutrelle2App : Poutrelle
    {
        /// <summary>
        /// The reaction check VerifRrd is not part of this verdict.
        /// </summary>
        public override bool Verif { get { return this.VerifMrd && this.VerifVrd && this.VerifF; } }

        public Poutrelle2App(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes)
            : base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes) {}

        #region public methods
        public override void calculer()
        {
            this.calculerMed();
            this.calculerVed();
            this.calculerRed();
            // Moments and shears take their largest absolute value, while reactions, both positive
            // here, take a plain maximum.
            this._Med = this._ValMed.Max(m => Math.Abs(m));
            this._Ved = this._ValVed.Max(v => Math.Abs(v));
            this._Red = this._ValRed.Max();
            this._f = this.calculerFleche();
        }

        /// <summary>
        /// Formule C.21 : Med = q*L^2 / 8
        /// </summary>
        public void calculerMed()
        {
            this._ValMed = new double[1];
            // For example q = 500 and L = 4 give 500 × 16 / 8 = 1000.
            this._ValMed[0] = _q * ToolBox.Pow(_d.D[0], 2) / 8;
        }

        /// <summary>
        /// Valeur de cisaillement pour 2 appuis
        /// Vedg = q*L / 2
        /// Vedd = q*L / 2
        /// </summary>
        public void calculerVed()
        {
            this._ValVed = new double[2];
            _ValVed[0] = _q * _d.D[0] / 2;
            _ValVed[1] = _q * _d.D[0] / 2;
        }

        /// <summary>
        /// Réaction d'appuis pour 2 appuis
        /// Rd = q*L / 2
        /// Rg = q*L / 2
        /// </summary>
        public void calculerRed()
        {
            // Both reactions are equal, so RedLeft and RedRight return the same value.
            this._ValRed = new double[2];
            this._ValRed[0] = _q * _d.D[0] / 2;
            this._ValRed[1] = _q * _d.D[0] / 2;
        }

        public override int getNbApp()
        {
            return 2;
        }
        #endregion
    }
}
