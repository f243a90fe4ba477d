/*
 * Compares a support tower's load _q with its type's ChargeMax. Red, PrcRrd and VerifRrd give the
 * rounded load, the usage ratio and whether the load is within capacity, and the Str properties
 * format these values in daN or as a percentage.
 */
using System;

namespace Noemi.Metier.Calcul
{
    public class Tour
    {
        protected double _q;
        protected double _pp;

        protected TypeTour typeTour;

        public TypeTour getTypeTour() { return typeTour; }

        public double Red { get { return Math.Round(this._q); } }
        public string StrRed { get { return this._q.ToString("N0") + " daN"; } }
        public double Rrd { get { return this.typeTour.ChargeMax; } }
        public string StrRrd { get { return this.Rrd.ToString("N0") + " daN"; } }
        /// <summary>
        /// For _q 1500 and ChargeMax 2000, the ratio is 0.75, shown as 75 percent by "P0". A zero
        /// ChargeMax gives infinity or NaN.
        /// </summary>
        public double PrcRrd { get { return this._q / this.typeTour.ChargeMax; } }
        public string StrPrcRrd { get { return this.PrcRrd.ToString("P0"); } }
        public bool VerifRrd { get { return this._q <= this.typeTour.ChargeMax; } }
        public string StrPP { get { return this._pp.ToString("N0") + " daN"; } }
        public string Id { get; set; }

        public Tour(double q, double pp, TypeTour typeTour)
        {
            this.Id = "";
            this._q = q;
            this._pp = pp;
            this.typeTour = typeTour;
        }
    }
}
