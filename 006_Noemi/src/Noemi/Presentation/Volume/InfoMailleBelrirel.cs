
/*
 * Checks whether a mesh cell of this kind can take a floor or an access, overriding the InfoMaille
 * base with fixed limits on longueur and largeur.
 */
namespace Noemi.Presentation.Volume {
    class InfoMailleBelrirel : InfoMaille {
        public InfoMailleBelrirel(InfoRangee width, InfoRangee height)
            : base(width, height) {
        }

        #region Principe Plancher
        /// <summary>
        /// A floor is refused when longueur is 35 or less, or when longueur is exactly 180 and
        /// largeur is 35, 50 or 180; for example, 180 by 100 is allowed.
        /// </summary>
        public override bool isPlancherPosible() {
            bool isPossible = true;
            if (longueur <= 35) {
                isPossible = false;
            } else {
                if (longueur == 180) {
                    if (largeur == 35
                        || largeur == 50
                        || largeur == 180) {
                        isPossible = false;
                    }
                }
            }
            return isPossible;
        }
        #endregion

        #region Principe Access
        /// <summary>
        /// idTypeAcces is ignored. Access needs no clearance, longueur of at least 100 and largeur
        /// of at least 65. It is also refused when largeur is 150 or when both sides are 150 or
        /// less, so 150 by 100 fails and 180 by 100 passes.
        /// </summary>
        public override bool isAccesPosible(int idTypeAcces) {
            bool isOk = true;
            if (largeur == 150 || (longueur <= 150 && largeur <= 150))
                isOk = false;

            return !isDegagement && longueur >= 100 && largeur >= 65 && isOk;
        }
        #endregion
    }
}
