/*
 * Builds the parts of a level's 2D view one create method at a time: posts, diagonals, moise,
 * beams, floor, guard rails, access, jack feet, console, anchoring and protection. Several have a
 * PassagePieton variant that takes a half-length and an inner-side flag. colorierNiv switches
 * colouring on or off, and one createProtectionCOuvreur overload works against another INiveau.
 */
using Noemi.Metier.TaldaNor;

namespace Noemi.Metier.Volume.ParamInterface
{
    public interface IParamNiveau2D
    {
        void createPoteaux();
        void createPoteauxPassagePieton(float demilongueurPP, bool isInt);
        void createDiag();
        void createDiagPassagePieton();
        void createMoise();
        void createPoutre();
        void createPlancher();
        void createPoutrePassagePieton(float demilongueurPP, bool isInt);
        void createGardeCorps(bool isGCMoise);
        void createGardeCorpsPassagePieton(bool isGCMoise);
        void createAcces(bool isAcces);
        void createVerinPieds();
        void createVerinPiedsPassagePieton(float demilongueurPP, bool isInt);
        void createConsole(bool isInverse);
        void createAmarrage(bool isGauche, bool isLong);
        void colorierNiv(bool isColor);
        void createProtectionCOuvreur(float hauteur);
        void createProtectionCOuvreur(INiveau nivTarget, float hauteur);
    }
}
