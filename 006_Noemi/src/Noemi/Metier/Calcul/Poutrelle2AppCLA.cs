/*
 * Checks a beam resting on two supports. calculer fills the moment, shear and reaction arrays from
 * the load plus the base-class weight, keeps the largest magnitude of each, and derives a
 * deflection. Verif passes only when the base-class moment, shear and deflection checks all pass.
 */
using System;
using System.Linq;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public class Poutrelle2AppCLA : Poutrelle
    {
        public override string StrQ
        {
            get
            {
                return this._q.ToString("N0") + " daN";
            }
        }

        public override bool Verif
        {
            get
            {
                return VerifMrd && VerifVrd && VerifF;
            }
        }

        public Poutrelle2AppCLA(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes) : 
            base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes)
        { }

        public override void calculer()
        {
            calculerMed();
            calculerVed();
            calculerRed();

            _Med = _ValMed.Max(m => Math.Abs(m));
            _Ved = _ValVed.Max(v => Math.Abs(v));
            _Red = _ValRed.Max();

            double long_m = this._d.D[0] * 100;
            // The deflection adds a midspan point-load term q·L³/(48·EI) to a 5·w·L⁴/(384·EI) term
            // for the beam's own weight per length. The span is D[0] multiplied by 100, and only
            // the second term is scaled by 0.01.
            this._f = this._q * (ToolBox.Pow(long_m, 3) / (48 * this.typePoutrelle.EI)) + 5 * this.typePoutrelle.Poids * ToolBox.Pow(long_m, 4) / (384 * this.typePoutrelle.EI) * 0.01;
        }


        public void calculerMed()
        {
            double q = _q + poids();

            this._ValMed = new double[1];
            // This is the midspan point-load moment. For _q 1000 daN, poids() 20 and D[0] 2, Med =
            // 1020 × 2 / 4 = 510.
            this._ValMed[0] = q * this._d.D[0] / 4;
        }

        public void calculerVed()
        {
            double q = _q + poids();

            this._ValVed = new double[2];
            // Each of the two supports takes half of the total load, so the shear and reaction
            // arrays hold the same two values.
            this._ValVed[0] = q / 2;
            this._ValVed[1] = q / 2;
        }

        public void calculerRed()
        {
            double q = _q + poids();

            this._ValRed = new double[2];
            this._ValRed[0] = q / 2;
            this._ValRed[1] = q / 2;
        }
        
        public override int getNbApp()
        {
            return 2;
        }
    }
}
