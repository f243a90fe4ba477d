using System;

namespace Noemi.Metier.Calcul
{
    public class DimensionPoutrelle
    {
        public DimensionPoutrelle()
        {
        }

        public DimensionPoutrelle(string _nom, string _dimension, string _reference, string _poids)
        {
            this.Nom = _nom;
            this.Dimension = Convert.ToDouble(_dimension);
            this.Reference = _reference;
            this.Poids = Convert.ToDouble(_poids);
            this.NomBloc = "POUTRELLE_GENERIQUE";
        }

        public string Nom { get; set; }
        public double Dimension { get; set; }
        public string Reference { get; set; }
        public double Poids { get; set; }
        public string NomBloc { get; set; }

        public DimensionPoutrelle copier()
        {
            DimensionPoutrelle ret = new DimensionPoutrelle();
            ret.Nom = this.Nom;
            ret.Dimension = this.Dimension;
            ret.Reference = this.Reference;
            ret.Poids = this.Poids;
            ret.NomBloc = this.NomBloc;
            return ret;
        }
    }
}
