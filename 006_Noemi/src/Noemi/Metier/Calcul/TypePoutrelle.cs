using System;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Calcul
{
    public class TypePoutrelle
    {
        public string Id { get; set; }
        public string Nom { get; set; }
        public double Mrd { get; set; }
        public string StrMrd { get { return this.Mrd.ToString("N0") + " daN.m"; } }
        public double Vrd { get; set; }
        public string StrVrd { get { return this.Vrd.ToString("N0") + " daN"; } }
        public double Rrd { get; set; }
        public string StrRrd { get { return this.Rrd.ToString("N0") + " daN"; } }
        public double E { get; set; }
        public string StrE { get { return this.E.ToString("N0") + " MPa"; } }
        public double I { get; set; }
        public double Icm4 { get { return this.I / 10000; } }
        public string StrIcm4 { get { return this.Icm4.ToString("N0") + " cm⁴"; } }
        public double Largeur { get; set; }
        public string StrLargeur { get { return this.Largeur.ToString("N2") + " cm"; } }
        public double Poids { get; set; }
        public string StrPoids { get { return this.Poids.ToString("N2") + " daN/ml"; } }
        public double Hauteur { get; set; }
        public string StrHauteur { get { return this.Hauteur.ToString("N2") + " cm"; } }

        public List<DimensionPoutrelle> Dimension { get; set; }
        public bool isPoutrelleDouble { get; set; }

        /// <summary>
        /// Two types are equal when their Id hash codes match; all other fields are ignored.
        /// </summary>
        public override bool Equals(Object obj)
        {
            return GetHashCode().Equals(obj.GetHashCode());
        }
        public override int GetHashCode()
        {
            return Id.GetHashCode();
        }

        /// <summary>
        /// Product of E and Icm4; Poutrelle2AppCLA divides both of its deflection terms by this
        /// value.
        /// </summary>
        public double EI { get => this.E * this.Icm4; }

        public void removeDimension(DimensionPoutrelle dim)
        {
            this.Dimension.Remove(dim);
        }

        public void addDimension(DimensionPoutrelle dim)
        {
            this.Dimension.Add(dim);
        }

        public double getDimMax()
        {
            // With no stock length the default is 3.7. Otherwise it is the longest length minus
            // 0.2, so lengths 4.0 and 5.2 give 5.0.
            if (this.Dimension == null || this.Dimension.Count == 0)
                return 3.7;
            double ret = 0;
            foreach (DimensionPoutrelle dim in this.Dimension)
            {
                if (dim.Dimension > ret)
                    ret = dim.Dimension;
            }
            return ret - 0.2;
        }

        public TypePoutrelle copier()
        {
            TypePoutrelle typePoutCopy = new TypePoutrelle();
            typePoutCopy.Id = this.Id;
            typePoutCopy.Nom = this.Nom;
            typePoutCopy.Mrd = this.Mrd;
            typePoutCopy.Vrd = this.Vrd;
            typePoutCopy.Rrd = this.Rrd;
            typePoutCopy.E = this.E;
            typePoutCopy.I = this.I;
            typePoutCopy.Largeur = this.Largeur;
            typePoutCopy.Poids = this.Poids;
            typePoutCopy.Hauteur = this.Hauteur;
            typePoutCopy.isPoutrelleDouble = this.isPoutrelleDouble;
            // Dimension must be set; each entry is copied, so editing the copy's lengths leaves
            // the original unchanged.
            typePoutCopy.Dimension = new List<DimensionPoutrelle>(this.Dimension.Count);
            foreach (DimensionPoutrelle dim in this.Dimension)
            {
                typePoutCopy.Dimension.Add(dim.copier());
            }
            return typePoutCopy;
        }
    }
}
