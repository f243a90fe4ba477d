namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Classe décrivant les différentes charges s'exerçant sur la dalle.
    /// </summary>
    public class Charge
    {
        /// <summary>
        /// Values are in daN/m²; the dead load of the concrete is the thickness in metres times the
        /// density; e.g. 0.20 × 2500 = 500.
        /// </summary>
        public const float CHARGE_MIN = 75.0f;

        public double EpaisseurDalle;
        public double MasseVolBeton;
        public double ChargeExecution;

        public double ChargeDalleBeton => EpaisseurDalle_m * MasseVolBeton;
        public double q => ChargeDalleBeton + ChargeExecution;
        public double EpaisseurDalle_m => EpaisseurDalle / 100;
        public string StrEpaisseurDalle => EpaisseurDalle_m.ToString("N2") + " m";
        public string StrMasseVolBeton => MasseVolBeton.ToString("N0") + " kg/m³";
        public string StrChargeExecution => ChargeExecution.ToString("N0") + " daN/m²";
        public string StrChargeDalleBeton => ChargeDalleBeton.ToString("N0") + " daN/m²";
        public string Strq => q.ToString("N0") + " daN/m²";

        public Charge()
        {
            this.EpaisseurDalle = 0;
            this.MasseVolBeton = 2500;
            this.ChargeExecution = 0;
        }

        /// <summary>
        /// Calcul la charge s'exercant sur une poutrelle secondaire en daN / m.
        /// </summary>
        /// <param name="entraxe">L'entraxe en mètre des poutrelles</param>
        /// <param name="poidsCoffrage">Le poids du Coffrage</param>
        /// <returns></returns>
        public double calculer_qSecondaires(double entraxe, double poidsCoffrage)
        {
            // Load per metre of beam is the spacing times the load per m²; e.g. 0.42 × (650 + 10)
            // = 277.2 daN/m.
            return entraxe * (q + poidsCoffrage);
        }
        /// <summary>
        /// Calcul le poid du coffrage s'exercant sur une poutrelle
        /// </summary>
        /// <param name="entraxe">L'entraxe en mètre du coffrage</param>
        /// <param name="poidsCP">Le poids du CP</param>
        /// <param name="poidsPoutrelle">Le poids de la poutrelle</param>
        /// <returns></returns>
        public double calculerPoidsCoffrage(double entraxe, double poidsCP, double poidsPoutrelle)
        {
            // The beam weight is spread over its spacing with a 1.25 factor; e.g. 0.5·15 +
            // 5·1.25/0.42 ≈ 22.4.
            return poidsCP + poidsPoutrelle * 1.25 / entraxe;
        }

        public double getChargeMax()
        {
            // Working load still allowed once the slab weight is taken from 5500.
            return 5500 - ChargeDalleBeton;
        }

        public Charge copier()
        {
            // The concrete density is copied along with the other values.
            Charge charge = new Charge();
            charge.EpaisseurDalle = this.EpaisseurDalle;
            charge.MasseVolBeton = this.MasseVolBeton;
            charge.ChargeExecution = this.ChargeExecution;
            return charge;
        }
    }
}
