/*
 * Describes a clearance and builds its outer and inner posts. The post dimensions come from small
 * lookup tables indexed by the type, protection and finish ids. initPoteaut has to run after
 * hauteurDegagement and idTypeDegagement are set, because both feed the Poteau constructors.
 * copier duplicates the settings and deep-copies only the posts that have already been built.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class Degagement
    {
        public float hauteurDegagement { get; set; }
        public Int32 idTypeDegagement { get; set; }
        public bool precedent { get; set; }
        public bool suivant { get; set; }
        public Poteau poteauExt;
        public Poteau poteauInt;

        /// <summary>
        /// Each id indexes a fixed array. idTypeDegagement, idFinitionExt and idFinitionInt must be
        /// 0 or 1, and idProtecCouvreur must be 0 to 2; any other value throws
        /// IndexOutOfRangeException. For example, type 0 gives tenon spacing 0.085 and tenon height
        /// 0.25, and type 1 gives 0.25 for both.
        /// </summary>
        public void initPoteaut(float HauteurPlancher, Int32 idProtecCouvreur, Int32 idFinitionExt, Int32 idFinitionInt)
        {
            float[] TENON_POTEAU_ESPACEMENT_SPECIAL_DEGAGEMENT = { 0.085f, 0.25f };
            float[] TENON_POTEAU_DEGAGEMENT = { 0.25f, 0.25f };
            float[] PROTECTION_ALU_CM = { 0, 0.5f, 1 };
            float[] FINITION_EXT_CM = { 1, 0.5f };
            float[] FINITION_INT_CM = { 1, 0.5f };

            Single tenonEspacement = TENON_POTEAU_ESPACEMENT_SPECIAL_DEGAGEMENT[idTypeDegagement];
            Single tenonHauteur = TENON_POTEAU_DEGAGEMENT[idTypeDegagement];
            Single protecCouvreur = PROTECTION_ALU_CM[idProtecCouvreur];
            Single cotFinitionExt = FINITION_EXT_CM[idFinitionExt];
            Single cotFinitionInt = FINITION_INT_CM[idFinitionInt];

            poteauExt = new Poteau(HauteurPlancher, tenonEspacement, tenonHauteur, 0f, protecCouvreur, cotFinitionExt, this.hauteurDegagement);
            // The inner post is built one unit below the floor height and gets 0 for the
            // protection argument, which the outer post receives.
            poteauInt = new Poteau(HauteurPlancher - 1f, tenonEspacement, tenonHauteur, 0f, 0f, cotFinitionInt, this.hauteurDegagement);

            // Only type 0 overrides the base block of both posts; type 1 keeps whatever Poteau
            // sets by default.
            if (this.idTypeDegagement == 0)
            {
                poteauExt.BlocEmbase = "25df";
                poteauInt.BlocEmbase = "25df";
            }

            // Both posts share one configuration object, and each post's init runs only after it
            // is attached.
            ConfigurationPoteau configPoteau = new ConfigurationPoteau();
            configPoteau.initConfig(0, 0, 0, 0, 0, idFinitionExt, idFinitionInt);
            poteauExt.configPoteau = configPoteau;
            poteauInt.configPoteau = configPoteau;
            poteauExt.init();
            poteauInt.init();
        }

        /// <summary>
        /// Posts that are still null stay null in the copy, so calling copier before initPoteaut is
        /// allowed.
        /// </summary>
        public Degagement copier()
        {
            Degagement degagement = new Degagement();

            degagement.hauteurDegagement = this.hauteurDegagement;
            degagement.idTypeDegagement = this.idTypeDegagement;
            degagement.precedent = this.precedent;
            degagement.suivant = this.suivant;
            if (poteauExt != null) degagement.poteauExt = poteauExt.copier();
            if (poteauInt != null) degagement.poteauInt = poteauInt.copier();

            return degagement;
        }
    }
}
