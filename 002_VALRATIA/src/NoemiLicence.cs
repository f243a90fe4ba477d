/*
 * Holds two static licence flags for the session. Each getter runs its check only while its flag
 * is false, so a success is checked once, while a failure is checked again, with its messages
 * shown again, on every later call. Both checks use ActivationChecking in the same order: local
 * user first, then the local demo and licence checks unless isELMERODomain is true, then
 * verifWebAuto.
 */
using System;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    internal static class NoemiLicence
    {
        /// <summary>
        /// Only ever set to true; a later failed check never clears it.
        /// </summary>
        private static bool isActiv;
        /// <summary>
        /// Set by both checks; verif_licence_noemiEE may set it back to false.
        /// </summary>
        private static bool isLicence;

        public static bool getIsActiv()
        {
            // Passing false means this path can set isActiv only, never isLicence.
            if (!isActiv) verif_licence_noemi(false);
            return isActiv;
        }

        public static bool getIsLicence()
        {
            if (!isLicence) verif_licence_noemiEE();
            return isLicence;
        }

        private static void verif_licence_noemi(bool isPro)
        {
            var activ = new Noemi.Activation.ActivationChecking();
            activ.verifLocalUser();

            // Without a valid local user no other check runs.
            if (activ.isUser)
                try
                {
                    var a = Noemi.Utilitaires.S_NoemiProxy.Instance;

                    // The local checks are skipped when isELMERODomain is true, but verifWebAuto
                    // always runs.
                    if (!Noemi.Utilitaires.ToolBox.isELMERODomain())
                    {
                        // When societe equals "EE", the demo check runs before the licence check.
                        if (Noemi.Constante.societe == "EE")
                        {
                            activ.verifLocalDemo();
                            activ.verifLocalLicence();
                        }
                        else
                        {
                            activ.verifLocalLicence();
                        }
                    }

                    activ.verifWebAuto();

                    if (activ.isActiv())
                    {
                        isActiv = true;
                        // Only with isPro set does a volume licence also set isLicence.
                        if (isPro)
                        {
                            if (activ.isVolume())
                                isLicence = true;
                            else
                                TaskDialog.Show("Info licence", "Licence NOEMI BIM PRO invalide");
                        }
                    }
                    else
                    {
                        TaskDialog.Show("Info licence", "Activation NOEMI BIM invalide");
                    }
                }
                catch (Exception e1)
                {
                    // Any exception shows its message and leaves both flags as they were.
                    TaskDialog.Show("Erreur", e1.Message);
                }
            else
                TaskDialog.Show("Info licence", "Utilisateur NOEMI invalide");
        }

        private static void verif_licence_noemiEE()
        {
            // Starts false, so the invalid-user, failed-check and exception paths all end with
            // isLicence false.
            var licence = false;
            var activ = new Noemi.Activation.ActivationChecking();
            activ.verifLocalUser();

            if (activ.isUser)
                try
                {
                    var a = Noemi.Utilitaires.S_NoemiProxy.Instance;

                    if (!Noemi.Utilitaires.ToolBox.isELMERODomain())
                    {
                        if (Noemi.Constante.societe == "EE")
                        {
                            activ.verifLocalDemo();
                            activ.verifLocalLicence();
                        }
                        else
                        {
                            activ.verifLocalLicence();
                        }
                    }

                    activ.verifWebAuto();

                    // Both activation and volume must pass for the licence to be granted.
                    if (!activ.isActiv() || !activ.isVolume())
                        TaskDialog.Show("Info licence", "Licence NOEMI invalide");
                    else
                        licence = true;
                }
                catch (Exception e1)
                {
                    TaskDialog.Show("Erreur", e1.Message);
                }
            else
                TaskDialog.Show("Info licence", "Utilisateur NOEMI invalide");

            // Assigned on every path, so a failed check clears an earlier isLicence.
            isLicence = licence;
        }
    }
}
