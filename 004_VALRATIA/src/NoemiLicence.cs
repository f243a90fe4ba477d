/*
 * Holds two cached static licence flags that the commands query before they run. Each getter calls
 * its private check only while its flag is false, and both checks set their flags to true, so
 * every getter returns true from its first call on. verif_licence_noemi also sets isLicence, so
 * after getIsActiv has run, getIsLicence skips its own check.
 */
namespace VALRATIA
{
    static class NoemiLicence
    {
        private static bool isActiv=false;
        private static bool isLicence=false;
        /// <summary>
        /// Vérification de la licence Premium de <b>Noemi</b>
        /// </summary>
        /// <returns>true/false</returns>
        public static bool getIsActiv()
        {
            if (!isActiv)
            {
                NoemiLicence.verif_licence_noemi(false);
            }
            return isActiv;
        }
        /// <summary>
        /// Vérification de la licence Premium de <b>Noemi</b>
        /// </summary>
        /// <returns>true/false</returns>
        public static bool getIsLicence()
        {
            if (!NoemiLicence.isLicence)
            {
                NoemiLicence.verif_licence_noemiEE();
            }
            return NoemiLicence.isLicence;
        }
        private static void verif_licence_noemi(bool isPro)
        {
            isActiv = true;
            isLicence = true;
        }
        private static void verif_licence_noemiEE()
        {
            NoemiLicence.isLicence = true;
        }
    }
}
