/*
 * Exposes the installed version strings and two update-related flags. The constructor reads the
 * first line of two version files under Constante.noemiPath, then loads the pop-up flag from the
 * company registry key through S_WinReg. Both flags are stored as the text that bool.ToString
 * produces.
 */
using System;
using System.IO;

namespace Noemi.Utilitaires
{
    public class NoemiVersion
    {
        #region variables
        private const string RegNameMajDispo = "MajDispo";
        private const string RegNameBlocagePopUp = "isPopUpMajBloquee";
        public string VersionXls { get; private set; }
        public string Version3D { get; private set; }
        public bool isPopUpMajBloquee { get; private set; }
        S_WinReg winReg;
        #endregion

        #region constructeur
        public NoemiVersion()
        {
            winReg = S_WinReg.Instance;

            VersionXls = getVersionLocal(Constante.noemiPath + @"\version.txt");
            Version3D = getVersionLocal(Constante.noemiPath + @"\version3D.txt");
            isPopUpMajBloquee = false;
            if (winReg.getSocieteReg(RegNameBlocagePopUp) != null)
            {
                // Equals is case-sensitive against "True", so a missing value or any other text,
                // "true" included, leaves the flag false.
                isPopUpMajBloquee = winReg.getSocieteReg(RegNameBlocagePopUp).Equals(true.ToString());
            }
        }
        #endregion

        #region fonctions
        public void SetMajDispoReg(bool majDispo)
        {
            winReg.setSocieteReg(RegNameMajDispo, majDispo.ToString());
        }

        public bool GetMajDispoReg()
        {
            bool retour = false;
            if (winReg.getSocieteReg(RegNameMajDispo) != null)
            {
                retour = winReg.getSocieteReg(RegNameMajDispo).Equals(true.ToString());
            }
            return retour;
        }

        private string getVersionLocal(string path)
        {
            try
            {
                using (StreamReader lecteurTxt = new StreamReader(path))
                {
                    // Only the first line is kept; a missing or unreadable file gives null instead
                    // of an exception, and so does an empty file.
                    return lecteurTxt.ReadLine();
                }

            }
            catch { return null; }

        }

        public void majMessagePopUp(bool isPopUpBloquee)
        {
            isPopUpMajBloquee = isPopUpBloquee;
            winReg.setSocieteReg(RegNameBlocagePopUp, isPopUpMajBloquee.ToString());

        }

        #endregion
    }
}
