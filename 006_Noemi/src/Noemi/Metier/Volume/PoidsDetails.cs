using System;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Regroupe un chargement avec la longueur, la laegur, le poids du plancher, et le poids de l'exploitation
    /// </summary>
    public class PoidsDetails
    {
        /// <summary>
        /// Longueur du plancher/Moise en mètre
        /// </summary>
        public float longueur;
        /// <summary>
        /// This field is not copied by either copy path.
        /// </summary>
        public float surfaceInfluence;
        /// <summary>
        /// Surface d'influence totale dessus du plancher
        /// </summary>
        public float surfaceInfluenceTotal;
        /// <summary>
        /// Largeur du plancher/Moise en mètre
        /// </summary>
        public float largeur;
        /// <summary>
        /// Poids propre en Daneton par mètre linéaire
        /// </summary>
        public float poidsPropre;
        /// <summary>
        /// Poids d'exploitation en Daneton par mètre linéaire
        /// </summary>
        public float poidsChargeExploitation;

        public int index;

        public float calculTotal { get { return this.poidsChargeExploitation + this.poidsPropre; } }
        /// <summary>
        /// The ELU factors are 1.5 on operating load and 1.35 on self weight. For example, 100 and
        /// 50 give 150 + 67.5 = 217.5.
        /// </summary>
        public float calculTotalELU { get { return (this.poidsChargeExploitation * 1.5f) + (this.poidsPropre * 1.35f); } }

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public PoidsDetails() { }

        /// <summary>
        /// Constructeur de copie, permettant de copier le poids détails spécifiques tout en l'affublant d'un index
        /// </summary>
        /// <param name="poids"></param>
        /// <param name="_index"></param>
        public PoidsDetails(PoidsDetails poids, int _index)
        {
            // Only the two weights and the total surface are copied, plus the index. longueur,
            // largeur and surfaceInfluence start at 0.
            this.poidsPropre += poids.poidsPropre;
            this.poidsChargeExploitation += poids.poidsChargeExploitation;
            this.surfaceInfluenceTotal += poids.surfaceInfluenceTotal;
            index = _index;
        }

        /// <summary>
        /// Additionne deux poids ensemble sans prendre en compte les sur-impositions de trames
        /// </summary>
        /// <param name="poids"></param>
        public void AddPoids(PoidsDetails poids)
        {
            this.poidsPropre = this.poidsPropre + poids.poidsPropre;
            this.poidsChargeExploitation = this.poidsChargeExploitation + poids.poidsChargeExploitation;
            this.surfaceInfluenceTotal = this.surfaceInfluenceTotal + poids.surfaceInfluenceTotal;
        }
        /// <summary>
        /// Additionne deux poids ensemble selon le ratio 1/2
        /// </summary>
        /// <param name="poids"></param>
        public void AddPoidsRatio1_2(PoidsDetails poids)
        {
            this.poidsPropre = this.poidsPropre + (poids.poidsPropre / 2);
            this.poidsChargeExploitation = this.poidsChargeExploitation + (poids.poidsChargeExploitation / 2);
            this.surfaceInfluenceTotal = this.surfaceInfluenceTotal + (poids.surfaceInfluenceTotal) / 2;
        }
        /// <summary>
        /// Ajoute un poids donné à un autre poids, avec un ratio (x/y)
        /// </summary>
        /// <param name="poids"></param>
        public void AddPoidsRatio1_2(PoidsDetails poids, int ratio)
        {
            // Each value is divided by 2 * ratio. For example, ratio 2 adds a quarter. ratio 0
            // gives a float division by zero, which produces infinity instead of throwing.
            this.poidsPropre = this.poidsPropre + (poids.poidsPropre / (2 * ratio));
            this.poidsChargeExploitation = this.poidsChargeExploitation + (poids.poidsChargeExploitation / (2 * ratio));
            this.surfaceInfluenceTotal = this.surfaceInfluenceTotal + (poids.surfaceInfluenceTotal) / (2 * ratio);
        }

        /// <summary>
        /// Ajoute un poids donné à un autre poids, avec un ratio (x/y)
        /// </summary>
        /// <param name="poids"></param>
        public void AddPoidsRatio1_N(PoidsDetails poids, float n, int ratio)
        {
            // n is a fraction of the added weights over ratio. For example, n 1 and ratio 3 add a
            // third. ratio 0 gives infinity.
            this.poidsPropre = this.poidsPropre + ((poids.poidsPropre * n) / ratio);
            this.poidsChargeExploitation = this.poidsChargeExploitation + ((poids.poidsChargeExploitation * n) / ratio);
            this.surfaceInfluenceTotal = this.surfaceInfluenceTotal + ((poids.surfaceInfluenceTotal) * n) / ratio;
        }

        /// <summary>
        /// Permet de copier le poids donné
        /// </summary>
        public PoidsDetails copier()
        {
            // index and surfaceInfluence are not carried into the copy.
            PoidsDetails newPoids = new PoidsDetails()
            {
                longueur = this.longueur,
                surfaceInfluenceTotal = this.surfaceInfluenceTotal,
                largeur = this.largeur,
                poidsPropre = this.poidsPropre,
                poidsChargeExploitation = this.poidsChargeExploitation,
            };

            return newPoids;
        }

        /// <summary>
        /// Retourne la capacité de la moise en kg en fonction de sa longueur
        /// </summary>
        /// <param name="longueur">longueur en cm</param>
        /// <returns>Capacité en kg</returns>
        public float getCAMoise(int longueur)
        {
            // Only the listed lengths in centimetres are accepted. Any other value throws, so
            // callers must pass exactly one of them.
            switch (longueur)
            {
                case 30:
                    return 7900;
                case 50:
                    return 3730;
                case 70:
                    return 1900;
                case 100:
                    return 950;
                case 150:
                    return 465;
                case 180:
                    return 277;
                case 200:
                    return 817;
                case 250:
                    return 545;
                case 300:
                    return 305;
                default:
                    throw new Exception("Taille de moise non valide");
            }
        }
        /// <summary>
        /// Retourne la capacité de la poutre en kg en fonction de sa longueur
        /// </summary>
        /// <param name="longueur">longueur en cm</param>
        /// <returns>Capacité en kg</returns>
        public float getCAPoutre(int longueur)
        {
            // Lengths of 400, 500 and unlisted values all return 2200; only 600 returns 1893.
            switch (longueur)
            {
                case 400:
                    return 2200;
                case 500:
                    return 2200;
                case 600:
                    return 1893;
                default:
                    return 2200;
            }

        }
        /// <summary>
        /// Retourne la capacité de la console en kg en fonction de sa longueur
        /// </summary>
        /// <param name="longueur">Longueur du console</param>
        /// <returns>Capacité de la console en kg</returns>
        public int getCAConsole(float longueur)
        {
            // The cases match exact float values. A computed length that is not exactly 0.35, 0.5,
            // 0.7 or 1 falls to the default 300.
            switch (longueur)
            {
                case 0.35f:
                    return 300;
                case 0.5f:
                    return 570;
                case 0.7f:
                    return 500;
                case 1:
                    return 500;
                default:
                    return 300;
            }
        }
        /// <summary>
        /// Retourne la capacité du Poteau
        /// </summary>
        /// <returns></returns>
        public int getCAPoteau()
        {
            // Aujourd'hui on prend la même classe de tout les poteaux
            return 2444;
        }
        /// <summary>
        /// Retourne la classe du plancher en fonction de la longueur
        /// </summary>
        /// <param name="longueur">longueur en cm</param>
        /// <returns>L'index de la classe du plancher</returns>
        public int getClassePlancher(float longueur)
        {
            // Floors above 299 cm get class 5; all others get class 6.
            if (longueur > 299)
                return 5;
            else
                return 6;
        }
        /// <summary>
        /// Retourne la classe de la trappe en fonction de la longueur
        /// </summary>
        /// <param name="longueur">longueur en cm</param>
        /// <returns>L'index de la classe de la trappe</returns>
        public int getClasseTrappe(float longueur)
        {
            // Traps above 299 cm get class 5; all others get class 4.
            if (longueur > 299)
                return 5;
            else
                return 4;
        }
        /// <summary>
        /// Teste la capacité d'un poteau en fonction de la charge
        /// </summary>
        /// <param name="charge">Poids en kg</param>
        /// <returns>alerteRouge si le poids est superieur au poids critique</returns>
        public bool isChargePoteauOK(float charge)
        {
            // The comparison is strict, so a load equal to the capacity fails. The method returns
            // true when the load is acceptable.
            return charge < getCAPoteau();
        }
        /// <summary>
        /// Teste la capacité d'une moise en fonction de la charge
        /// </summary>
        /// <param name="charge">Poids en kg</param>
        /// <returns>alerteRouge si le poids est superieur au poids critique</returns>
        public bool isChargeMoiseOK(float charge, int longueur)
        {
            // It throws when getCAMoise receives an unlisted length.
            return charge < getCAMoise(longueur);
        }
        /// <summary>
        /// Teste la capacité d'une poutre en fonction de la charge
        /// </summary>
        /// <param name="charge">Poids en kg</param>
        /// <returns>alerteRouge si le poids est superieur au poids critique</returns>
        public bool isChargePoutreOK(float charge, int longueur)
        {
            return charge < getCAPoutre(longueur);
        }

        /// <summary>
        /// Retourne la longueur de la moise selon la longueur ou largeur
        /// </summary>
        public float getLongueurMoise()
        {
            // The moise length is the larger of the two dimensions. For example, 2.5 by 0.7 gives
            // 2.5.
            return (this.longueur > this.largeur) ? this.longueur : this.largeur;
        }

        /// <summary>
        /// Applique un ratio à la division des charges si besoin (notament pour les passages piétons)
        /// </summary>
        public void appliquerRatio(float ratio)
        {
            // A ratio of 0 leaves the weights unchanged. For example, ratio 2 halves both weights
            // but not the surface.
            if (ratio != 0)
            {
                this.poidsPropre /= ratio;
                this.poidsChargeExploitation /= ratio;
            }
        }
    }
}
