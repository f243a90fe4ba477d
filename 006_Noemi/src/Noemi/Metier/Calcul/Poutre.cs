/*
 * Describes a concrete beam for the four-beam structure: its dimensions notify bound views when
 * they change. Its weight is derived from those dimensions and a density that CLA.calculer copies
 * into it.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace Noemi.Metier.Calcul
{
    public class Poutre : INotifyPropertyChanged
    {
        public Poutre()
        {
            enable = true;
        }

        #region Properties

        public string Nom { get; set; }

        private double longueur;

        /// <summary>
        /// Raises PropertyChanged only when the value actually changes; the same applies to Largeur
        /// and Hauteur.
        /// </summary>
        public double Longueur
        {
            get { return longueur; }
            set
            {
                if (longueur != value)
                {
                    longueur = value;
                    OnPropertyChanged("Longueur");
                }
            }
        }

        private double largeur;

        public double Largeur
        {
            get { return largeur; }
            set
            {
                if (largeur != value)
                {
                    largeur = value;
                    OnPropertyChanged("Largeur");
                }
            }
        }

        private double hauteur;

        public double Hauteur
        {
            get { return hauteur; }
            set
            {
                if (hauteur != value)
                {
                    hauteur = value;
                    OnPropertyChanged("Hauteur");
                }
            }
        }
        #endregion

        #region Proprietes calculées

        [XmlIgnore]
        public double MasseVolBeton;

        public bool enable;

        /// <summary>
        /// Volume × density × 1e-6, rounded to a whole number. Example: 100 × 50 × 20 × 2500 × 1e-6
        /// gives 250.
        /// </summary>
        public double Poids { get { return Math.Round(Longueur * Largeur * Hauteur * MasseVolBeton * 0.000001, 0); } }

        public string StrPoids { get { return Poids.ToString("N0") + " daN"; } }
        #endregion

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion

        /// <summary>
        /// A disabled poutre always passes; an enabled one needs all three dimensions above zero.
        /// </summary>
        public bool isValid { get { return !enable || (Longueur > 0 && Largeur > 0 && Hauteur > 0); } }

        /// <summary>
        /// A copy made through the property setters; its PropertyChanged has no subscribers.
        /// </summary>
        public Poutre copier()
        {
            return new Poutre()
            {
                Nom = Nom,
                Longueur = Longueur,
                Largeur = Largeur,
                Hauteur = Hauteur,
                MasseVolBeton = MasseVolBeton,
                enable = enable
            };
        }
    }
}
