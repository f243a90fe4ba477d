/*
 * Checks a three-span continuous beam on four supports under a uniform load q. calculerMed solves
 * for the two interior support moments, then calculerVed and calculerRed use them for span-end
 * shears and reactions, so they must run in that order. calculer then looks for negative reactions
 * and calls one case method. That method treats the lifting supports as inactive, merging the
 * spans on either side of a dropped interior support. It overwrites the affected reactions and
 * replaces moments, shears and deflection. A support it drops keeps its negative value from
 * calculerRed. The maxima come last.
 */
using System;
using System.Linq;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public class Poutrelle4App : Poutrelle
    {
        private double mApp1; // moment d'encastrement à l'appuis 1
        private double mApp2; // moment d'encastrement à l'appuis 2

        public override bool Verif { get { return VerifMrd && VerifVrd && VerifRrd && VerifF; } }

        public Poutrelle4App(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes)
            : base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes) {}

        #region public methods
        public override void calculer()
        {
            // Each step reads what the previous one set: mApp1 and mApp2 first, then the shears
            // and reactions that use them.
            this.calculerMed();
            this.calculerVed();
            this.calculerRed();

            // Pairs of negative supports are tested before single ones, so a pair is never handled
            // as two separate single cases.
            if (this._ValRed[1] < 0 && this._ValRed[3] < 0)
            {
                // Support 1 is dropped, so spans 1 and 2 merge into one span, and support 3 is
                // dropped, so span 3 becomes an overhang past support 2.
                this.cR1etR3(_d.D[0] + _d.D[1], _d.D[1], _d.D[2]);
            }
            else if (this._ValRed[0] < 0 && this._ValRed[2] < 0)
            {
                this.cR0etR2(_d.D[0], _d.D[1] + _d.D[2]);
            }
            else if (this._ValRed[0] < 0 && this._ValRed[3] < 0)
            {
                this.cR0etR3(_d.D[0], _d.D[1], _d.D[2]);
            }
            else if (this._ValRed[1] < 0 && this._ValRed[2] < 0)
            {
                // With both interior supports inactive, the beam is one simple span over the whole
                // length.
                this.cR1etR2(_d.D[0] + _d.D[1] + _d.D[2]);
            }
            else if (this._ValRed[1] < 0)
            {
                // Spans 1 and 2 merge over the dropped support 1, leaving a two-span beam on
                // supports 0, 2 and 3.
                this.cR1(_d.D[0] + _d.D[1], _d.D[2]);
            }
            else if (this._ValRed[2] < 0)
            {
                this.cR2(_d.D[0], _d.D[1] + _d.D[2]);
            }
            else if (this._ValRed[3] < 0)
            {
                // The last span becomes an overhang past support 2.
                this.cR3(_d.D[0], _d.D[1], _d.D[2]);
            }
            else if (this._ValRed[0] < 0)
            {
                this.cR0(_d.D[0], _d.D[1], _d.D[2]);
            }
            else
            {
                // With no negative reaction, the continuous-beam moments from calculerMed stay
                // valid.
                this.cGeneral(_d.D[0], _d.D[1], _d.D[2]);
            }

            this._Med = this._ValMed.Max(m => Math.Abs(m));
            this._Ved = this._ValVed.Max(v => Math.Abs(v));
            // A plain maximum, so negative entries left in _ValRed do not count.
            this._Red = this._ValRed.Max();
        }

        /// <summary>
        /// x1, x2 and x3 are the zero-shear points in each span, where the sagging moment peaks.
        /// For three equal spans of 4 with q = 1000 and both support moments at −1600, x1 = 1.6 and
        /// Mpos1 = 1920 − 640 = 1280, while x2 = 2 and Mpos2 = 2000 − 1600 = 400.
        /// </summary>
        public void cGeneral(double L1, double L2, double L3)
        {
            double x1 = 0.5 * (2 * this.mApp1 / (_q * L1) + L1);
            double x2 = 0.5 * (2 / _q * ((this.mApp2 - this.mApp1) / L2) + L2);
            double x3 = 0.5 * (2 / _q * (-this.mApp2 / L3) + L3);

            double Mpos1 = 0.5 * _q * x1 * (L1 - x1) + this.mApp1 * x1 / L1;
            double Mpos2 = 0.5 * _q * x2 * (L2 - x2) + this.mApp1 * (1 - x2 / L2) + this.mApp2 * x2 / L2;
            double Mpos3 = 0.5 * _q * x3 * (L3 - x3) + this.mApp2 * (1 - x3 / L3);

            this._ValMed = new double[5] { this.mApp1, this.mApp2, Mpos1, Mpos2, Mpos3 };
            this._f = this.calculerFleche();
        }

        /// <summary>
        /// The beam rests on supports 0 and 2 over span L1, with an overhang L3 beyond support 2.
        /// The two reactions add up to q(L1 + L3), and the deflection is taken at the overhang tip.
        /// </summary>
        public void cR1etR3(double L1, double L2, double L3)
        {
            this._ValRed[0] = 0.5 * _q * (ToolBox.Pow(L1, 2) - ToolBox.Pow(L3, 2)) / L1;
            this._ValRed[2] = 0.5 * _q * ToolBox.Pow(L1 + L3, 2) / L1;
            this._ValMed = new double[3];
            this._ValMed[0] = 0;
            this._ValMed[1] = -0.5 * _q * ToolBox.Pow(L3, 2);
            this._ValMed[2] = _q * ToolBox.Pow(L1, 2) / 8;
            this._ValVed = new double[2] { this._ValRed[0], this._ValRed[2] };
            this._f = ToolBox.Pow(10, 6) * ((_q * L3 * (L1 + L3)) / (24 * typePoutrelle.EI)) * ((3 * ToolBox.Pow(L3, 2)) + (L1 * L3) - (ToolBox.Pow(L1, 2)));
        }

        /// <summary>
        /// The mirror of cR1etR3: supports 1 and 3 carry span L2, with an overhang L1 to the left
        /// of support 1, and both reactions add up to q(L1 + L2).
        /// </summary>
        public void cR0etR2(double L1, double L2)
        {
            this._ValRed[3] = 0.5 * _q * (ToolBox.Pow(L2, 2) - ToolBox.Pow(L1, 2)) / L2;
            this._ValRed[1] = 0.5 * _q * ToolBox.Pow(L1 + L2, 2) / L2;
            this._ValMed = new double[3];
            this._ValMed[0] = 0;
            this._ValMed[1] = -0.5 * _q * ToolBox.Pow(L1, 2);
            this._ValMed[2] = _q * ToolBox.Pow(L2, 2) / 8;
            this._ValVed = new double[2] { this._ValRed[3], this._ValRed[1] };
            this._f = ToolBox.Pow(10, 6) * ((_q * L1 * (L1 + L2)) / (24 * typePoutrelle.EI)) * ((3 * ToolBox.Pow(L1, 2)) + (L1 * L2) - (ToolBox.Pow(L2, 2)));
        }

        /// <summary>
        /// Calcul pour poutrelle de taille différente avec appui 1 et appui 4 à 0
        /// </summary>
        /// <param name="L1">Longueur de la travée 1 à 2 en m</param>
        /// <param name="L2">Longueur de la travée 2 à 3 en m</param>
        /// <param name="L3">Longueur de la travée 3 à 4 en m</param>
        public void cR0etR3(double L1, double L2, double L3)
        {
            // Only the interior supports carry, with overhangs L1 and L3 on either side. _ValMed
            // holds the two overhang moments and the simple-span moment of L2.
            this._ValRed[1] = _q * (L1 + 0.5 * L2 - (1 / (2 * L2)) * (ToolBox.Pow(L3, 2) - ToolBox.Pow(L1, 2)));
            this._ValRed[2] = _q * ((1 / (2 * L2)) * (ToolBox.Pow(L2, 2) - ToolBox.Pow(L1, 2)) + L3 + (ToolBox.Pow(L3, 2) / (2 * L2)));
            this._ValMed = new double[3];
            this._ValMed[0] = -0.5 * _q * ToolBox.Pow(L1, 2);
            this._ValMed[1] = -0.5 * _q * ToolBox.Pow(L3, 2);
            this._ValMed[2] = (_q * ToolBox.Pow(L2, 2)) / 8;
            this._ValVed = new double[2] { this._ValRed[0], this._ValRed[1] };

            double fL1 = 0;
            double fL2 = 0;
            // Equal overhangs use one combined formula; otherwise the longer overhang drives the
            // overhang deflection and the middle span uses calculerFleche. The larger result is
            // kept.
            if (L1 == L3)
            {
                fL1 = ToolBox.Pow(10, 6) * (_q * ToolBox.Pow(L1, 4) / (24 * typePoutrelle.EI)) * (3 + 6 * (L2 / L1) - ToolBox.Pow(L2, 3) / ToolBox.Pow(L1, 3));
                fL2 = ToolBox.Pow(10, 6) * (_q * ToolBox.Pow(L2, 2) / (384 * typePoutrelle.EI)) * (5 * ToolBox.Pow(L2, 2) - 24 * ToolBox.Pow(L1, 2));
            }
            else
            {
                double L = Math.Max(L1, L3);
                fL1 = ToolBox.Pow(10, 6) * L * (_q / (24 * typePoutrelle.EI)) * (ToolBox.Pow(L2, 3) - 4 * ToolBox.Pow(L, 3) - 4 * L2 * ToolBox.Pow(L, 2));
                fL2 = this.calculerFleche(L2);
            }

            this._f = Math.Max(fL1, fL2);
        }

        /// <summary>
        /// The two end supports carry the whole length L as a simple span, each taking qL/2.
        /// </summary>
        public void cR1etR2(double L)
        {
            this._ValRed[0] = 0.5 * _q * L;
            this._ValRed[3] = 0.5 * _q * L;
            this._ValMed = new double[1];
            this._ValMed[0] = _q * ToolBox.Pow(L, 2) / 8;
            this._ValVed = new double[1] { this._ValRed[0] };
            this._f = this.calculerFleche(L);
        }

        /// <summary>
        /// Supports 0, 2 and 3 remain with spans L1 and L3; index 1 keeps its negative value from
        /// calculerRed.
        /// </summary>
        public void cR1(double L1, double L3)
        {
            // This moment is local: mApp1 and mApp2 keep the values from calculerMed.
            double mApp = -_q * (ToolBox.Pow(L1, 3) + ToolBox.Pow(L3, 3)) / (8 * (L1 + L3)); // Formule C.7 plus générique

            this._ValVed = new double[4];
            this._ValVed[0] = 0.5 * _q * L1 + mApp / L1;
            this._ValVed[1] = 0.5 * _q * L1 - mApp / L1;
            this._ValVed[2] = 0.5 * _q * (-L3) + mApp / L3;
            this._ValVed[3] = 0.5 * _q * L3 + mApp / L3;

            this._ValRed[0] = _ValVed[0];
            this._ValRed[2] = _ValVed[1] - _ValVed[2];
            this._ValRed[3] = _ValVed[3];

            double x1 = 0.5 * (2 * mApp / (_q * L1) + L1);
            double x2 = 0.5 * (-2 * mApp / (_q * L3) + L3);
            double Mpos1 = 0.5 * _q * x1 * (L1 - x1) + mApp * x1 / L1;
            double Mpos2 = 0.5 * _q * x2 * (L3 - x2) + mApp * (1 - x2 / L3);

            this._ValMed = new double[3];
            this._ValMed[0] = mApp;
            this._ValMed[1] = Mpos1;
            this._ValMed[2] = Mpos2;
            // The deflection uses the simple-span formula over the longer remaining span.
            this._f = this.calculerFleche(Math.Max(L1, L3));
        }

        /// <summary>
        /// Support 2 is dropped, so spans 2 and 3 merge into L2, and index 2 keeps its negative
        /// value from calculerRed.
        /// </summary>
        public void cR2(double L1, double L2)
        {
            double mApp = -_q * (ToolBox.Pow(L1, 3) + ToolBox.Pow(L2, 3)) / (8 * (L1 + L2)); // Formule C.7 plus générique

            this._ValVed = new double[4];
            this._ValVed[0] = 0.5 * _q * L1 + mApp / L1;
            this._ValVed[1] = 0.5 * _q * L1 - mApp / L1;
            this._ValVed[2] = 0.5 * _q * (-L2) + mApp / L2;
            this._ValVed[3] = 0.5 * _q * L2 + mApp / L2;

            this._ValRed[0] = _ValVed[0];
            this._ValRed[1] = _ValVed[1] - _ValVed[2];
            this._ValRed[3] = _ValVed[3];

            double x1 = 0.5 * (2 * mApp / (_q * L1) + L1);
            double x2 = 0.5 * (-2 * mApp / (_q * L2) + L2);
            double Mpos1 = 0.5 * _q * x1 * (L1 - x1) + mApp * x1 / L1;
            double Mpos2 = 0.5 * _q * x2 * (L2 - x2) + mApp * (1 - x2 / L2);

            this._ValMed = new double[3];
            this._ValMed[0] = mApp;
            this._ValMed[1] = Mpos1;
            this._ValMed[2] = Mpos2;
            this._f = this.calculerFleche(Math.Max(L1, L2));
        }

        /// <summary>
        /// Span L3 is an overhang whose moment −qL3²/2 at support 2 sets mApp2, and mApp1 follows
        /// from continuity over support 1 with that end moment. x1 and x2 are zero-shear points
        /// measured from the left end. The deflection is the larger of the overhang-tip value and a
        /// simple-span value over the longer of L1 and L2.
        /// </summary>
        public void cR3(double L1, double L2, double L3)
        {
            this.mApp2 = -0.5 * this._q * ToolBox.Pow(L3, 2);
            this.mApp1 = -(this._q / 8) * ((ToolBox.Pow(L1, 3) + ToolBox.Pow(L2, 3)) / (L1 + L2)) - L2 * this.mApp2 / (2 * (L1 + L2));
            this._ValRed[0] = this.mApp1 / L1 + 0.5 * _q * L1;
            this._ValRed[1] = (1 / L2) * (this.mApp2 - this._ValRed[0] * (L1 + L2) + 0.5 * _q * ToolBox.Pow(L1 + L2, 2));
            this._ValRed[2] = this.mApp1 / L2 + 0.5 * _q * ToolBox.Pow(L2 + L3, 2) / L2;
            this._ValVed = new double[4];
            this._ValVed[0] = this._ValRed[0];
            this._ValVed[1] = this._ValRed[0] - _q * L1;
            this._ValVed[2] = this._ValRed[0] + this._ValRed[1] - _q * L1;
            this._ValVed[3] = this._ValRed[0] + this._ValRed[1] - _q * (L1 + L2);
            double x1 = this.mApp1 / (_q * L1) + 0.5 * L1;
            double x2 = (this.mApp2 - this.mApp1) / (_q * L2) + L1 + 0.5 * L2;
            this._ValMed = new double[4];
            this._ValMed[0] = this.mApp1;
            this._ValMed[1] = this.mApp2;
            this._ValMed[2] = this._ValRed[0] * x1 - 0.5 * _q * ToolBox.Pow(x1, 2);
            this._ValMed[3] = this._ValRed[0] * x2 + this._ValRed[1] * (x2 - L1) - 0.5 * _q * ToolBox.Pow(x2, 2);
            double f1 = ToolBox.Pow(10, 6) * L3 * (_q / (24 * typePoutrelle.EI)) * (ToolBox.Pow(L2, 3) - 4 * ToolBox.Pow(L3, 3) - 4 * L2 * ToolBox.Pow(L3, 2));
            double f2 = this.calculerFleche(Math.Max(L1, L2));
            this._f = Math.Max(f1, f2);
        }

        /// <summary>
        /// The mirror of cR3, with span L1 as an overhang whose moment sets mApp1. Reactions,
        /// shears and the zero-shear points x1 and x2 are measured from the right end of the beam.
        /// </summary>
        public void cR0(double L1, double L2, double L3)
        {
            this.mApp1 = -0.5 * this._q * ToolBox.Pow(L1, 2);
            this.mApp2 = -(this._q / 8) * ((ToolBox.Pow(L2, 3) + ToolBox.Pow(L3, 3)) / (L2 + L3)) - L2 * this.mApp1 / (2 * (L2 + L3));
            this._ValRed[3] = this.mApp2 / L3 + 0.5 * _q * L3;
            this._ValRed[1] = this.mApp2 / L2 + 0.5 * _q * ToolBox.Pow(L1 + L2, 2) / L2;
            this._ValRed[2] = (1 / L2) * (this.mApp1 - this._ValRed[3] * (L2 + L3) + 0.5 * _q * ToolBox.Pow(L2 + L3, 2));
            this._ValVed = new double[4];
            this._ValVed[0] = this._ValRed[3] + this._ValRed[2] - _q * L3;
            this._ValVed[1] = this._ValRed[3] + this._ValRed[2] - _q * (L3 + L2);
            this._ValVed[2] = this._ValRed[3];
            this._ValVed[3] = this._ValRed[3] - _q * L3;
            double x1 = this.mApp2 / (_q * L3) + 0.5 * L3;
            double x2 = (this.mApp1 - this.mApp2) / (_q * L2) + L3 + 0.5 * L2;
            this._ValMed = new double[4];
            this._ValMed[0] = this.mApp1;
            this._ValMed[1] = this.mApp2;
            this._ValMed[2] = this._ValRed[3] * x1 - 0.5 * _q * ToolBox.Pow(x1, 2);
            this._ValMed[3] = this._ValRed[3] * x2 + this._ValRed[2] * (x2 - L3) - 0.5 * _q * ToolBox.Pow(x2, 2);
            double f1 = ToolBox.Pow(10, 6) * L1 * (_q / (24 * typePoutrelle.EI)) * (ToolBox.Pow(L2, 3) - 4 * ToolBox.Pow(L1, 3) - 4 * L2 * ToolBox.Pow(L1, 2));
            double f2 = this.calculerFleche(Math.Max(L3, L2));
            this._f = Math.Max(f1, f2);
        }

        /// <summary>
        /// Solves the two three-moment equations for the interior support moments. For three equal
        /// spans of 4 with q = 1000, a = b = −32000, giving mApp2 = (−32000 + 8000) / (16 − 1) =
        /// −1600 and mApp1 = (6400 − 32000) / 16 = −1600, which is −qL²/10.
        /// </summary>
        public void calculerMed()
        {
            double a = this.f_ab(this._d.D[0], this._d.D[1]);
            double b = this.f_ab(this._d.D[1], this._d.D[2]);
            this.mApp2 = (b - this._d.D[1] * a / (2 * (this._d.D[0] + this._d.D[1]))) / (2 * (this._d.D[1] + this._d.D[2]) - Math.Pow(this._d.D[1], 2) / (2 * (this._d.D[0] + this._d.D[1])));
            this.mApp1 = (-this.mApp2 * this._d.D[1] + a) / (2 * (this._d.D[0] + this._d.D[1]));
        }

        /// <summary>
        /// The load term of the three-moment equation, −q(l1³ + l2³)/4.
        /// </summary>
        private double f_ab(double l1, double l2) { return -this._q * 0.25 * (Math.Pow(l1, 3) + Math.Pow(l2, 3)); }

        /// <summary>
        /// Holds the shear at the start and end of each span, each measured from that span's left
        /// end.
        /// </summary>
        public void calculerVed()
        {
            this._ValVed = new double[6];
            this._ValVed[0] = this.V1(0);
            this._ValVed[1] = this.V1(this._d.D[0]);
            this._ValVed[2] = this.V2(0);
            this._ValVed[3] = this.V2(this._d.D[1]);
            this._ValVed[4] = this.V3(0);
            this._ValVed[5] = this.V3(this._d.D[2]);
        }

        /// <summary>
        /// With the equal-span numbers, V1(0) = −2000 + 400 = −1600, so support 0 takes 1600.
        /// </summary>
        private double V1(double x) { return (0.5 * this._q * (2 * x - this._d.D[0]) - this.mApp1 / this._d.D[0]); }

        private double V2(double x) { return (0.5 * this._q * (2 * x - this._d.D[1]) + this.mApp1 / this._d.D[1] - this.mApp2 / this._d.D[1]); }

        private double V3(double x) { return (0.5 * this._q * (2 * x - this._d.D[2])) + this.mApp2 / this._d.D[2]; }

        /// <summary>
        /// An interior reaction is the jump in shear across its support; for example, R1 = 2400 −
        /// (−2000) = 4400, which is 1.1qL.
        /// </summary>
        public void calculerRed()
        {
            this._ValRed = new double[4];
            this._ValRed[0] = -this.V1(0);
            this._ValRed[1] = this.V1(this._d.D[0]) - this.V2(0);
            this._ValRed[2] = this.V2(this._d.D[1]) - this.V3(0);
            this._ValRed[3] = this.V3(this._d.D[2]);
        }

        public override int getNbApp()
        {
            return 4;
        }
        #endregion
    }
}
