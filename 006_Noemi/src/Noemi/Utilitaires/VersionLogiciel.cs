using System.Collections.Generic;
using System.IO;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Versions of a CAD/BIM program that a NOEMI plug-in can be installed into: the versions known
    /// (ListeVersion), those found on this computer (ListeVersionUtilisateur) and those chosen for
    /// the copy (getListeVersionCible).
    /// </summary>
    public abstract class VersionLogiciel
    {
        #region variables
        public List<string> ListeVersion = new List<string>();
        public List<string> ListeVersionUtilisateur = new List<string>();
        public List<string> ListeversionCible = new List<string>();
        public int nbVersionInstalle;
        #endregion

        #region Constructeurs

        /// <summary>
        /// Fills the known versions, looks for the installed ones; with a single installed version,
        /// that version is the target without asking.
        /// </summary>
        protected VersionLogiciel()
        {
            remplirListeVersion();
            checkNbVersionInstalle();
            nbVersionInstalle = ListeVersionUtilisateur.Count;
            if (nbVersionInstalle == 1)
            {
                ListeversionCible.Add(ListeVersionUtilisateur[0]);
            }
        }

        #endregion
        #region Méthodes

        protected abstract void remplirListeVersion();

        protected abstract void checkNbVersionInstalle();

        public abstract string getPathFileInstallPlugin(string versionCible);

        public void addLisVersionCible(string version)
        {
            if (!ListeversionCible.Contains(version))
            {
                ListeversionCible.Add(version);
            }
        }

        public List<string> getListeVersionCible()
        {
            return ListeversionCible;
        }

        /// <summary>
        /// True when the plug-in is found in one of the installed versions.
        /// </summary>
        public bool isPluginsInstall()
        {
            foreach (string version in ListeVersionUtilisateur)
            {
                string path = getPathFileInstallPlugin(version);
                if (File.Exists(path) || Directory.Exists(path))
                {
                    return true;
                }
            }
            return false;
        }

        #endregion
    }
}
