/*
 * Holds the shared state and checks for a beam under a uniform line load q. The constructor stores
 * the profile type, the support spacing and the user's deflection divisor, picks a catalogue
 * dimension from the total length, and records one distributed load over the whole length. A
 * subclass's calculer fills the moment, shear and reaction arrays, their maxima and the
 * deflection. Every rounded value, percentage and Verif flag reads those fields, so they mean
 * something only after calculer has run. getChargeInf adds neighbouring beams' end reactions to
 * pass a load on to a primary beam or a column.
 */
using System;
using System.Linq;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public abstract class Poutrelle
    {
        #region attributs
        protected double _q; // charge en daN / m

        protected TypePoutrelle typePoutrelle; // poutrelle du calcul

        protected DimensionPoutrelle dPoutrelle; // dimensionnement de la poutrelle (hauteur, acier, poids) adapté à une poutrelle de la base de donnée la plus petite (hauteur)

        /// <summary>
        /// Support geometry: DMax gives the default deflection span and the allowable deflection,
        /// DTotal the weight and the dimension choice, and D the individual spans used by
        /// subclasses.
        /// </summary>
        public DistanceDAppuis _d;

        /// <summary>
        /// Divisor of the longest span in FLA; the allowable deflection shrinks as this grows.
        /// </summary>
        public int _flAdmUser;

        protected double _Med; // Med maximum

        protected double _Ved; // Ved maximum

        protected double _Red; // Red maximum

        protected double _f; // flèche

        /// <summary>
        /// Moments at characteristic points, filled by a subclass; _Med is the largest absolute
        /// value among them.
        /// </summary>
        protected double[] _ValMed;

        protected double[] _ValVed;

        /// <summary>
        /// Support reactions ordered from the first support to the last; RedLeft and RedRight read
        /// its ends, so they fail before calculer has filled it.
        /// </summary>
        protected double[] _ValRed;

        /// <summary>
        /// Distributed loads, one row per load as [intensity, start, end], initialised by the
        /// constructor to a single load over the whole length.
        /// </summary>
        public double[,] Reparties;

        /// <summary>
        /// Point loads as rows of two values, starting with one all-zero row.
        /// </summary>
        public double[,] Ponctuelles;

        /// <summary>
        /// Copy of the support coordinates, so entries can change here without altering _d;
        /// getListeAppuisSupprimes compares the two.
        /// </summary>
        public double[] Coordonnees;

        #endregion



        #region propriétés
        public TypePoutrelle TypePoutrelle { 
            get { 
                return typePoutrelle; 
            }
            set { 
                typePoutrelle = value; 
            }
        }

        public DimensionPoutrelle DPoutrelle
        {
            get
            {
                return dPoutrelle;
            }
            set
            {
                dPoutrelle = value;
            }
        }

        public abstract bool Verif { get; }

        public double RedLeft
        {
            get
            {
                return _ValRed.First();
            }
        }

        public double RedRight
        {
            get
            {
                return _ValRed.Last();
            }
        }

        public double[] ListValRed
        {
            get
            {
                return _ValRed;
            }
        }

        /// <summary>
        /// Math.Round with no mode rounds halves to even, so 2.5 gives 2 and 3.5 gives 4.
        /// </summary>
        public double Q { get { return Math.Round(_q); } }
        public double Med { get { return Math.Round(_Med); } }
        public double Ved { get { return Math.Round(_Ved); } }
        public double Red { get { return Math.Round(_Red); } }
        public double F { get { return Math.Round(_f, 0); } }

        /// <summary>
        /// Virtual so a subclass can show its load with another label.
        /// </summary>
        public virtual string StrQ { get { return _q.ToString("N0") + " daN/ml"; } }
        public string StrMed { get { return _Med.ToString("N0") + " daN.m"; } }
        public string StrVed { get { return _Ved.ToString("N0") + " daN"; } }
        public string StrRed { get { return _Red.ToString("N0") + " daN"; } }
        public string StrF { get { return F.ToString("N0") + " mm"; } }

        public double Mrd { get { return typePoutrelle.Mrd; } }
        public double Vrd { get { return typePoutrelle.Vrd; } }
        public double Rrd { get { return typePoutrelle.Rrd; } }
        /// <summary>
        /// Allowable deflection in mm, DMax × 1000 / _flAdmUser rounded; for example DMax = 5 and
        /// _flAdmUser = 300 give 5000 / 300 = 16.67, shown as 17 mm.
        /// </summary>
        public double FLA { get { return Math.Round(_d.DMax * 1000 / _flAdmUser, 0); } }
        public string StrMrd { get { return typePoutrelle.StrMrd; } }
        public string StrVrd { get { return typePoutrelle.StrVrd; } }
        public string StrRrd { get { return typePoutrelle.StrRrd; } }
        public string StrFLA { get { return FLA.ToString("N0") + " mm"; } }

        /// <summary>
        /// Highest utilisation ratio of the four checks, built from rounded effects; the ratios are
        /// fractions, and P0 formatting turns 0.85 into "85 %".
        /// </summary>
        public double PrcMax { get { return new double[] { PrcMrd, PrcVrd, PrcRrd, PrcF }.Max(); } }
        public double PrcMrd { get { return Med / typePoutrelle.Mrd; } }
        public double PrcVrd { get { return Ved / typePoutrelle.Vrd; } }
        public double PrcRrd { get { return Red / typePoutrelle.Rrd; } }
        public double PrcF { get { return F / FLA; } }

        public string StrPrcMax { get { return PrcMax.ToString("P0"); } }
        public string StrPrcMrd { get { return PrcMrd.ToString("P0"); } }
        public string StrPrcVrd { get { return PrcVrd.ToString("P0"); } }
        public string StrPrcRrd { get { return PrcRrd.ToString("P0"); } }
        public string StrPrcF { get { return PrcF.ToString("P0"); } }

        /// <summary>
        /// Each check compares a rounded effect with the profile's resistance; subclasses choose
        /// which checks Verif combines.
        /// </summary>
        public bool VerifMrd { get { return this.Med <= typePoutrelle.Mrd; } }
        public bool VerifVrd { get { return this.Ved <= typePoutrelle.Vrd; } }
        public bool VerifRrd { get { return this.Red <= typePoutrelle.Rrd; } }
        public bool VerifF { get { return this.F <= FLA; } }

        // Potentiel ID
        public string Id { get; set; }
        #endregion



        #region constructeurs
        /// <summary>
        /// Rejects a null profile or null supports with an ArgumentNullException that has no
        /// parameter name, and rejects a smallest support spacing of zero or below with
        /// AppuisDoubleException before any field is set.
        /// </summary>
        public Poutrelle(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes)
        {
            if (poutrelle == null)
            {
                throw new ArgumentNullException();
            }
            if (da == null)
            {
                throw new ArgumentNullException();
            }
            if (da.DMin <= 0.0)
            {
                throw new AppuisDoubleException("Problème d'appuis");
            }
            this.Id = "";
            this._q = q;
            this.typePoutrelle = poutrelle;
            this._d = da;
            this._flAdmUser = flAdmUser;

            // dPoutrelle stays null when no catalogue dimension is long enough, and poids then
            // falls back to a weight per length.
            this.initDimensionPoutrelle(da.DTotal + dimMaillesBordAdjacentes);

            this.Reparties = new double[1, 3];
            // The load is stored negated and multiplied by 10, from 0 to DTotal.
            this.Reparties[0, 0] = -q * 10;
            this.Reparties[0, 1] = 0;
            this.Reparties[0, 2] = da.DTotal;

            this.Ponctuelles = new double[1, 2];
            this.Ponctuelles[0, 0] = 0;
            this.Ponctuelles[0, 1] = 0;

            this.Coordonnees = (double[])da.Coordonnees.Clone();
        }

        /// <summary>
        /// Takes the first dimension, in list order, that is at least l + 0.20 truncated to
        /// centimetres; for l = 4.537, 4.737 × 100 = 473.7 truncates to 473, so the threshold is
        /// 4.73.
        /// </summary>
        protected void initDimensionPoutrelle(double l)
        {
            foreach (DimensionPoutrelle d in this.typePoutrelle.Dimension)
            {
                double a = Math.Truncate((l + 0.20) * 100) / 100;
                if (d.Dimension >= a)
                {
                    this.dPoutrelle = d;
                    break;
                }
            }
        }
        #endregion



        #region publiques
        /// <summary>
        /// Returns original support coordinates missing from Coordonnees; Except also drops
        /// duplicate values.
        /// </summary>
        public double[] getListeAppuisSupprimes()
        {
            return _d.Coordonnees.Except(this.Coordonnees).Cast<double>().ToArray();
        }

        public abstract void calculer();

        public abstract int getNbApp();

        public double calculerFleche()
        {
            return calculerFleche(this._d.DMax);
        }

        /// <summary>
        /// Simple-span deflection 5qL⁴ / (384 EI), scaled by 10⁶.
        /// </summary>
        public double calculerFleche(double L)
        {
            return ToolBox.Pow(10, 6) * 5 * _q * ToolBox.Pow(L, 4) / (384 * typePoutrelle.EI);
        }

        /// <summary>
        /// Works on a copy of _ValRed, so neighbours' loads never change this beam's reactions. The
        /// left neighbour's right reaction goes to the first support and the right neighbour's left
        /// reaction goes to the last, and the largest total wins. For example, {300, 1000, 300}
        /// with left.RedRight = 200 becomes {500, 1000, 300}, giving 1000. This beam and its
        /// neighbours must all have run calculer first.
        /// </summary>
        private double getChargeInf(Poutrelle left, Poutrelle right)
        {
            double[] l = new double[this._ValRed.Length];
            for (int n = 0; n < l.Length; n++)
            {
                l[n] = this._ValRed[n];
            }
            if (left != null)
            {
                l[0] += left.RedRight;
            }
            if (right != null)
            {
                l[l.Length - 1] += right.RedLeft;
            }
            return l.Max();
        }

        /// <summary>
        /// The largest support load divided by the spacing; for example 1200 / 0.6 = 2000.
        /// </summary>
        public double getChargeInfPrimaire(double entraxe, Poutrelle left, Poutrelle right)
        {
            return getChargeInf(left, right) / entraxe;
        }

        public double getChargeInfPoteau(Poutrelle left, Poutrelle right)
        {
            return getChargeInf(left, right);
        }

        public string printResult()
        {
            // Every line starts with a newline and shows a rounded value.
            string content = "\nq = " + this.Q.ToString() + " daN/ml";
            content += "\nMed max = " + this.Med.ToString() + " daN.m";
            content += "\nVed max = " + this.Ved.ToString() + " daN";
            content += "\nRed max = " + this.Red.ToString() + " daN";
            string content2 = "\nf = " + this.F.ToString() + " mm";
            return content + content2;
        }

        /// <summary>
        /// With a catalogue dimension, its weight is doubled for a double profile. Without one, the
        /// weight per length of the type is multiplied by the total length.
        /// </summary>
        public double poids()
        {
            if (dPoutrelle != null)
            {
                if (typePoutrelle.isPoutrelleDouble)
                {
                    return dPoutrelle.Poids * 2;
                }
                else
                {
                    return dPoutrelle.Poids;
                }
            }
            return typePoutrelle.Poids * this._d.DTotal;
        }
        #endregion
    }
}
