/*
 * Holds the CP settings and picks the spacing between secondary beams. Call calculer_entraxeMax
 * first: it sets the maximum spacing in cm from the slab load q. calculerAuto_entraxe then takes
 * the largest TabEntraxe value below it. The properties report the auto spacing or EntraxeUser, as
 * isAutoEntraxe selects.
 */
using System;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Classe d'étude d'un CP (Epaisseur, Entraxe des poutrelles...)
    /// </summary>
    public class CP
    {
        private double _q;
        private double _entraxeAuto;
        private double _entraxeMax;
        private double ratioPoids = 0.5;
        public bool isAutoEntraxe { get; set; }
        public double EntraxeUser;
        public static int[] TabEpaisseur = { 15, 18, 21 };
        private double _entraxe => isAutoEntraxe ? _entraxeAuto : this.EntraxeUser;
        public static int[] TabEntraxe = { 18, 21, 25, 31, 42 };

        /// <summary>
        /// The getter always returns 15 and the setter drops its value, so assignments to Epaisseur
        /// have no effect.
        /// </summary>
        public int Epaisseur { get => 15; set { } }
        public string StrEpaisseur => Epaisseur.ToString("N0") + " mm";
        /// <summary>
        /// With the fixed thickness this is 0.5 × 15 = 7.5.
        /// </summary>
        public double Poids => this.ratioPoids * Epaisseur;
        public double Entraxe_m => Math.Round(_entraxe / 100, 3);
        public double Entraxe => Math.Round(_entraxe);
        public string StrEntraxe => _entraxe.ToString("N0") + " cm";
        public string StrEntraxeMax => _entraxeMax.ToString("N0") + " cm";
        /// <summary>
        /// Before calculer_entraxeMax runs, _entraxeMax is 0 and this double division gives
        /// infinity.
        /// </summary>
        public double PrcEntraxeMax => _entraxe / _entraxeMax;
        public string StrPrcEntraxeMax => PrcEntraxeMax.ToString("P0");
        public bool VerifEntraxe => _entraxe <= _entraxeMax;

        public CP()
        {
            this.Epaisseur = 15;
            this.EntraxeUser = 28;
            this.isAutoEntraxe = true;
        }

        public void calculer_entraxeMax(Charge charge, double lgPoutrelle)
        {
            this._q = charge.q;
            // For q = 650, 1127.3 / √650 ≈ 44.2, capped to 35; a beam width of 8 then gives 43.
            double maxEntraxe = 1127.3 * Math.Pow(_q, -0.5);
            if (maxEntraxe > 35) maxEntraxe = 35;
            this._entraxeMax = maxEntraxe + lgPoutrelle;
        }

        public void calculerAuto_entraxe()
        {
            // Keeps the last table value strictly below the rounded maximum. A maximum of 43 gives
            // 42, and 31 gives 25. At 18 or less it stays 18, above the maximum, so VerifEntraxe
            // fails.
            int max = (int)Math.Round(this._entraxeMax);
            int take = 18;
            foreach (int t in TabEntraxe)
            {
                if (max <= t) break;
                take = t;
            }
            this._entraxeAuto = take;
        }

        public override string ToString()
        {
            return "\nqCP = " + Math.Round(this._q) + " daN/m²" +
                   "\nEntraxe = " + Math.Round(this._entraxe) + " cm";
        }

        /// <summary>
        /// Renvoi une copie de ce calcul
        /// </summary>
        public CP copier()
        {
            CP nouveauCP = new CP();
            nouveauCP.Epaisseur = this.Epaisseur;
            nouveauCP.EntraxeUser = this.EntraxeUser;
            nouveauCP.isAutoEntraxe = this.isAutoEntraxe;
            return nouveauCP;
        }
    }
}
