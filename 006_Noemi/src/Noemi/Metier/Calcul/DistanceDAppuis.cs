/*
 * Stores a beam's consecutive span lengths and the positions of its supports along it. NbApp is
 * one more than the span count. DMin and DMax throw on an empty array.
 */
using System.Linq;

namespace Noemi.Metier.Calcul
{
    public class DistanceDAppuis
    {
        private double[] _d;
        public double[] _coordonnees;

        public double[] D
        {
            get {   return _d; }
            set{    _d = value; }
        }

        public double DMin => _d.Min();

        public double DMax => _d.Max();

        public double DTotal => _d.Sum();

        public int NbApp => _d.Length+1;

        public double[] Coordonnees
        {
            get { return _coordonnees; }
            set { _coordonnees = value; }
        }

        /// <summary>
        /// Positions are running sums from 0: spans [1.5, 2.0] give [0, 1.5, 3.5].
        /// </summary>
        public DistanceDAppuis(double[] d)
        {
            _d = d;
            this.Coordonnees = new double[this._d.Length + 1];
            this.Coordonnees[0] = 0;
            for (int i = 0; i < this._d.Length; i++)
            {
                this.Coordonnees[i + 1] = this._d[i] + this.Coordonnees[i];
            }
        }
    }
}
