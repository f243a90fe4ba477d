
/*
 * Checks whether a mesh cell of this kind can take a floor or an access, overriding the InfoMaille
 * base. The access check depends on the access type id as well as on the size.
 */
namespace Noemi.Presentation.Volume {
    class InfoMailleCrab : InfoMaille {
        public InfoMailleCrab(InfoRangee width, InfoRangee height)
            : base(width, height) {
        }

        #region Principe Plancher
        /// <summary>
        /// This is the same rule as the Belrirel variant except that the minimum length is above
        /// 50. A floor is refused when longueur is 50 or less, or when it is 180 with largeur 35,
        /// 50 or 180.
        /// </summary>
        public override bool isPlancherPosible() {
            bool isPossible = true;
            if (longueur <= 50) {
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
        public override bool isAccesPosible(int idTypeAcces) {
            bool isOk = true;
            bool isPossible = false;

            // Type 0 refuses a 180 length and type 1 a 180 width; any other type id leaves isPossible
            // false, so access is refused.
            if (idTypeAcces == 0) {
                isPossible = longueur != 180;
            } else if (idTypeAcces == 1) {
                isPossible = largeur != 180;
            }

            // Access needs no clearance and either longueur of at least 150 with largeur of at
            // least 70, or longueur of at least 100 with largeur of at least 150. For example, 180
            // by 100 passes for type 1 but fails for type 0 because its length is 180.
            if (!isDegagement
                    && (((longueur >= 150
                            && largeur >= 70) || 
                         (longueur >= 100
                            && largeur >= 150))
                     && isPossible)) 
                isOk = true;
            else
                isOk = false;

            return isOk;
        }

        #endregion
    }
}
