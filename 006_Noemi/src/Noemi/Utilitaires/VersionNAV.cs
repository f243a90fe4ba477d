/*
 * Lists the candidate editions of a desktop application and keeps those whose install folder
 * exists under a fixed Program Files prefix. It then builds the plugin install and source paths
 * from the year at the end of an edition name.
 */
using System.IO;

namespace Noemi.Utilitaires
{
    public class VersionNAV : VersionLogiciel
    {
        #region variables
        private string path = @"C:\Program Files\Autodesk\Navisworks ";
        #endregion

        #region Constructeurs

        public VersionNAV()
        {
        }

        #endregion
        #region Méthodes

        protected override void remplirListeVersion()
        {
            ListeVersion.Add("Manage 2023");
            ListeVersion.Add("Simulate 2023");
            ListeVersion.Add("Manage 2024");
            ListeVersion.Add("Simulate 2024");
            ListeVersion.Add("Manage 2025");
            ListeVersion.Add("Simulate 2025");
            ListeVersion.Add("Manage 2026");
            ListeVersion.Add("Simulate 2026");
        }

        protected override void checkNbVersionInstalle()
        {
            // Reads ListeVersion, so it finds nothing unless remplirListeVersion has filled it
            // first; Directory.Exists returns false rather than an error when a folder cannot be
            // accessed.
            foreach (string VersionCourante in ListeVersion)
            {
                if (Directory.Exists(path + VersionCourante))
                {
                    ListeVersionUtilisateur.Add(VersionCourante);
                }
            }
        }
        public override string getPathFileInstallPlugin(string versionCible)
        {
           // The last four characters are taken as the year: "Manage 2024" gives its install
           // folder followed by "\Plugins\NOEMI_NAV_2024\", and a name shorter than four
           // characters throws ArgumentOutOfRangeException.
           return path + versionCible + @"\Plugins\NOEMI_NAV_" + versionCible.Substring(versionCible.Length - 4, 4) + @"\";
        }

        public string getPathFileSource(string versionCible)
        {
            return Constante.CheminBase + @"\NAV_NOEMI\Addins\NOEMI_NAV_" + versionCible.Substring(versionCible.Length - 4, 4) + @"\";
        }

        #endregion
    }
}
